/*
 * Shows a profit and loss statement for a chosen period and prints it. When the page loads, both
 * date pickers are limited to the session's financial year. Extracting asks the view model for the
 * period's rows, puts them into an expense list and an income list with account headings, and
 * binds both lists. It then pairs the two lists line by line into ProfitLoss. Printing needs a
 * prior extract: it fills a report layout from ProfitLoss and company details that carry the
 * extracted period.
 */
using DevExpress.Xpf.Grid;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.Models;
using InventoryPlus.ViewModel;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for Profit_loss_ac.xaml
    /// </summary>
    public partial class Profit_loss_ac : Page
    {
        public FinancialReportViewModel Vm { get; private set; }
        IList<Business.Data.company_Info> companyInfo;
        List<Business.Data.Profit_Loss> profitLoss;
        /// <summary>
        /// Period of the last extract, kept so the printed header matches the data even if the
        /// pickers change later.
        /// </summary>
        DateTime extractedFrom, extractedTo;
        public Profit_loss_ac()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetFinancialReportViewModel();
            this.DataContext = Vm;
            // From defaults to the year start and To to the login date; both pickers reject dates
            // outside the session year.
            this.Loaded += (object sender, RoutedEventArgs e) =>
            {
                txtFromDate.EditValue = SessionProvider.Current.YearFrom.Date;
                txtFromDate.MinValue = SessionProvider.Current.YearFrom;
                txtFromDate.MaxValue = SessionProvider.Current.YearTo;
                txtToDate.EditValue = Library.Utility.Instance.LoginDate;
                txtToDate.MinValue = SessionProvider.Current.YearFrom;
                txtToDate.MaxValue = SessionProvider.Current.YearTo;
                Vm.OnLoadRFinancialReportViewModel();
            };
        }
        public IList<Business.Data.company_Info> CompanyInfo { get => companyInfo; set => companyInfo = value; }

        public List<Business.Data.Profit_Loss> ProfitLoss { get => profitLoss; set => profitLoss = value; }

        private void ExtractData_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            List<Business.Data.Profit_Loss> result = Vm.profit_loss(txtFromDate.DateTime, txtToDate.DateTime);
            extractedFrom = txtFromDate.DateTime;
            extractedTo = txtToDate.DateTime;

            List<Business.Data.Profit_Loss> resExpenses = new List<Business.Data.Profit_Loss>();
            string id = "";
            // A heading line is added when an account first appears. If the account has several
            // rows, the heading carries their summed Expenses; otherwise it shows the name only.
            // Each row follows with its account blanked so the name is not repeated. Example: A
            // 10, A 5, B 7 gives heading A 15, 10, 5, heading B, 7.
            foreach (Business.Data.Profit_Loss itm in result.Where(s => s.account != null))
            {
                if (!id.Equals(itm.account) && result.Count(s => s.account == itm.account) > 1)
                {
                    resExpenses.Add(new Business.Data.Profit_Loss { account = itm.account, Expenses = result.Where(s => s.account == itm.account).Sum(s => s.Expenses) });
                    id = itm.account;
                }
                else
                {
                    if (!id.Equals(itm.account))
                        resExpenses.Add(new Business.Data.Profit_Loss { account = itm.account });
                }
                // This changes the row objects in result, so later Count lookups no longer match
                // rows already handled.
                itm.account = "";
                resExpenses.Add(itm);
            }
            lstExpenses.ItemsSource = resExpenses;

            List<Business.Data.Profit_Loss> resIncome = new List<Business.Data.Profit_Loss>();
            id = "";
            // Builds the same grouping for the income side from Sales_account and Sales_amount.
            foreach (Business.Data.Profit_Loss itm in result.Where(s => s.Sales_account != null))
            {
                if (!id.Equals(itm.Sales_account) && result.Count(s => s.Sales_account == itm.Sales_account) > 1)
                {
                    resIncome.Add(new Business.Data.Profit_Loss { Sales_account = itm.Sales_account, Sales_amount = result.Where(s => s.Sales_account == itm.Sales_account).Sum(s => s.Sales_amount) });
                    id = itm.Sales_account;
                }
                else
                {
                    if (!id.Equals(itm.Sales_account))
                        resIncome.Add(new Business.Data.Profit_Loss { Sales_account = itm.Sales_account });
                }
                itm.Sales_account = "";
                resIncome.Add(itm);
            }
            lstIncome.ItemsSource = resIncome;

            ProfitLoss = new List<Business.Data.Profit_Loss>();
            // Row i pairs line i of each list, so the statement has as many rows as the longer
            // list. With 3 expense lines and 5 income lines, rows 3 and 4 have no expense account
            // and zero Expenses.
            for (int i = 0; i < (resExpenses.Count > resIncome.Count ? resExpenses.Count : resIncome.Count); i++)
            {
                Business.Data.Profit_Loss pl = new Business.Data.Profit_Loss();
                // Both amounts start at zero so the side without a line at this index still has an
                // amount.
                pl.Expenses = 0;
                pl.Sales_amount = 0;
                if (resExpenses.Count > i)
                {
                    pl.account = resExpenses[i].account;
                    pl.Expenses = resExpenses[i].Expenses;
                    pl.Deleted = resExpenses[i].Deleted;
                }
                if (resIncome.Count > i)
                {
                    pl.Sales_account = resIncome[i].Sales_account;
                    pl.Sales_amount = resIncome[i].Sales_amount;
                    // When both lists have a line at this index, Deleted takes the income line's
                    // value.
                    pl.Deleted = resIncome[i].Deleted;
                }
                ProfitLoss.Add(pl);
            }
            // Printing is enabled only here because it depends on ProfitLoss being filled.
            btnPrint.IsEnabled = true;
        }

        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            // The company details go into a one-item list because the report band takes a list as
            // its source.
            CompanyInfo = new List<Business.Data.company_Info>();
            CompanyInfo.Add(Library.Utility.Instance.GetCompanyInfo());
            // The report takes the period used by the last extract.
            CompanyInfo.FirstOrDefault().DateFrom = extractedFrom;
            CompanyInfo.FirstOrDefault().DateTo = extractedTo;
            XtraReport report = Library.Utility.Instance.CreatePrintableReport();
            System.IO.Stream str = Library.Utility.Instance.GetReportStream(ConstantProvider.DecodeInt(21));
            // The layout must be loaded before its bands can be looked up by name and bound.
            report.LoadLayout(str);
            (report.Bands[ResourceTable.GetString(28671)] as DetailReportBand).DataSource = CompanyInfo;
            (report.Bands[ResourceTable.GetString(28620)] as DetailReportBand).DataSource = ProfitLoss;
            DxPreview frm = DxPreview.GetInstance();
            // The pages are built before the report goes to the preview window.
            report.CreateDocument();
            frm.PreviewControl.DocumentSource = report;
            frm.Show_PrintTab(true);
            frm.Show_DesignTab();
        }

    }
}
