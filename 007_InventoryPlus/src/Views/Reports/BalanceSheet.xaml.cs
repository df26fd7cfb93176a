/*
 * Shows a balance sheet for a chosen date within the current financial year. Extract asks the view
 * model for the rows and regroups them into an asset list and a liability list, each with a
 * heading row per account. It shows both lists and pairs them into side-by-side rows kept in
 * ProfitLoss. Print relies on that extraction having run: it binds ProfitLoss and the company
 * details, stamped with the extracted date, to a report layout and opens a preview.
 */
using Business.Data;
using DevExpress.Data.Extensions;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Controls;

namespace InventoryPlus.Views.Reports {
    public partial class BalanceSheet : Page {
        public FinancialReportViewModel ViewModel { get; private set; }
        /// <summary>
        /// Holds the date of the last extraction, so the printed report matches the rows shown even
        /// if the date editor has changed since.
        /// </summary>
        DateTime extractedDate;
        public BalanceSheet() {
            InitializeComponent();
            ViewModel = ViewModelFactory.GetFinancialReportViewModel();
            DataContext = ViewModel;
            this.Loaded += (s, e) => {
                this.txtDate.EditValue = Utility.Instance.LoginDate;
                // The date editor only accepts dates between the current financial year's start
                // and end.
                this.txtDate.MinValue = FinancialYear.Current.StartDate;
                this.txtDate.MaxValue = FinancialYear.Current.EndDate;
                ViewModel.OnLoadRFinancialReportViewModel();
            };
        }

        private void btnExtract_Click(object sender, System.Windows.RoutedEventArgs e) {
            UiHelper.BeginBusyCheck();
            DateTime date = txtDate.DateTime;
            extractedDate = date;
            var src = ViewModel.Balance_sheet(date);
            List<Profit_Loss> assets = new List<Profit_Loss>();
            string oldName = "";
            foreach(Profit_Loss itm in src.Where(s => s.AccountName != null)) {
                // A new name that occurs more than once gets a heading row carrying the total of
                // all its amounts. A name that occurs once gets a heading with just the name. For
                // example, Cash 100, Cash 50, Stock 30 becomes Cash 150, 100, 50, Stock, 30.
                if (oldName != itm.AccountName && (src.Count(s => s.AccountName == itm.AccountName) > 1)) {
                    assets.Add(new Profit_Loss() {
                        AccountName = itm.AccountName,
                        Amount = src.Where(s => s.AccountName == itm.AccountName).Sum(s => s.Amount)
                    });
                    oldName = itm.AccountName;
                } else if (oldName != itm.AccountName) {
                    assets.Add(new Profit_Loss() {
                        AccountName = itm.AccountName
                    });
                }
                // Clearing the name on the source row leaves the name only on the heading row. The
                // total was summed before this step, so it still covers every row with that name.
                itm.AccountName = "";
                assets.Add(itm);
            }
            lstAssets.ItemsSource = assets;
            oldName = "";
            var liability = new List<Profit_Loss>();
            // Repeats the asset grouping on the credit fields. The asset loop cleared only debit
            // names, so the credit names are still intact here.
            foreach (Profit_Loss itm in src.Where(s => s.AccountNameCredit != null)) {
                if (oldName != itm.AccountNameCredit && (src.Count(s => s.AccountNameCredit == itm.AccountNameCredit) > 1)) {
                    liability.Add(new Profit_Loss() {
                        AccountNameCredit = itm.AccountNameCredit,
                        AmountCredit = src.Where(s => s.AccountNameCredit == itm.AccountNameCredit).Sum(s => s.AmountCredit)
                    });
                    oldName = itm.AccountNameCredit;
                } else if (oldName != itm.AccountNameCredit) {
                    liability.Add(new Profit_Loss() {
                        AccountNameCredit = itm.AccountNameCredit
                    });
                }
                itm.AccountNameCredit = "";
                liability.Add(itm);
            }
            lstLiabilities.ItemsSource = liability;
            this.ProfitLoss = new List<Profit_Loss>();
			// Pairs the two lists index by index up to the longer one's length. With 5 asset rows
			// and 3 liability rows, this gives 5 rows, and rows 3 and 4 keep a credit amount of 0.
			for (int i = 0; assets.Count > i || liability.Count > i; i++) {
				Profit_Loss row = new Profit_Loss();
				row.Amount = 0;
				row.AmountCredit = 0;
				if (i < assets.Count) {
					row.Nominal = assets[i].Nominal;
					row.AccountName = assets[i].AccountName;
					row.Description = assets[i].Description;
					row.Code = assets[i].Code;
					row.Amount = assets[i].Amount;
				}
				if (i < liability.Count) {
					row.NominalCredit = liability[i].NominalCredit;
					row.AccountNameCredit = liability[i].AccountNameCredit;
					row.DescriptionCredit = liability[i].DescriptionCredit;
					row.CodeCredit = liability[i].CodeCredit;
					row.AmountCredit = liability[i].AmountCredit;
				}
				this.ProfitLoss.Add(row);
			}
            // Printing reads ProfitLoss and the extracted date, so it is enabled only once both
            // are set.
            btnPrint.IsEnabled = true;
        }
        public IList<company_Info> CompanyInfo { get; set; }
        public List<Profit_Loss> ProfitLoss { get; set; }
        private void btnPrint_Click(object sender, System.Windows.RoutedEventArgs e) {
            UiHelper.BeginBusyCheck();
                CompanyInfo = new List<company_Info>();
                CompanyInfo.Add(Utility.Instance.GetCompanyInfo());
                CompanyInfo.FirstOrDefault().ReportDate = extractedDate;
                DevExpress.XtraReports.UI.XtraReport report = Utility.Instance.CreatePrintableReport();
                Stream stream = Utility.Instance.GetReportStream(ConstantProvider.DecodeInt(22));
                report.LoadLayout(stream);
                // The layout's DetailReport2 band shows the one-item company list, and
                // DetailReport1 shows the paired balance-sheet rows.
                var detailReport = report.Bands["DetailReport2"] as DevExpress.XtraReports.UI.DetailReportBand;
                detailReport.DataSource = CompanyInfo;
                detailReport = report.Bands["DetailReport1"] as DevExpress.XtraReports.UI.DetailReportBand;
                detailReport.DataSource = ProfitLoss;
                DxPreview docPreview = DxPreview.GetInstance();
                // Builds the pages after both bands have their data, before the report is handed
                // to the preview window.
                report.CreateDocument();
                docPreview.PreviewControl.DocumentSource = report;
                docPreview.Topmost = true;
                docPreview.Show();
        }
    }
}
