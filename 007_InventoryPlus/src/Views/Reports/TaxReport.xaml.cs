/*
 * A WPF page that fetches tax report rows for a date range and shows them either as a detailed
 * grid filtered by voucher source or as a summary grid of per-rate subtotals. On load it sets the
 * start date, loads tax information through the view model and hides grid columns for tax kinds
 * that no tax record flags. The extract button runs GenerateReport, which stores the fetched rows
 * in the view model's VarReportColl and then builds one of the two views. The print handlers read
 * those same view model collections, so a layout print reflects the last extract. Summary building
 * passes two running totals by reference between AddTaxRows and AddTotalRow.
 */
using Business.Data;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;

using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Editors;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for TaxReport.xaml
    /// </summary>
    public partial class TaxReport : Page
    {
        private GeneralLedgerViewModel viewModel;

        public GeneralLedgerViewModel ViewModel
        {
            get 
            {
                return this.viewModel;
            }
            set 
            {
                this.viewModel = value;
            }
        }
        
        /// <summary>
        /// The same view model instance serves as the DataContext for XAML bindings and as
        /// ViewModel for the code-behind, so both see the same collections. Loading is left to the
        /// Loaded handler.
        /// </summary>
        public TaxReport()
        {
            InitializeComponent();
            this.DataContext = this.ViewModel = ViewModelFactory.GetGeneralLedgerViewModel();
            this.Loaded += TaxReport_Loaded;
        }

        /// <summary>
        /// Runs on every Loaded event. The from-date becomes the 1st of the login date's month and
        /// year; a login on the 18th gives the 1st of that month. The to-date is not set here.
        /// LoadContent must come before DataLoad, because DataLoad reads TaxInformations.
        /// </summary>
        void TaxReport_Loaded(object sender, RoutedEventArgs e)
        {
            DateTime loginDate = InventoryPlus.Library.Utility.Instance.LoginDate;
            this.txtFromDate.EditValue = new DateTime(loginDate.Year, loginDate.Month, 1);
            this.ViewModel.LoadContent();
            this.DataLoad();
            UiHelper.ApplyColumnSettings(this.grdReportTax);
        }

        /// <summary>
        /// Adjusts the detailed grid's columns from the tax information list. Each check uses
        /// Exists, so a single matching record is enough to keep the related columns.
        /// </summary>
        void DataLoad()
        {
            var taxInformations = this.ViewModel.TaxInformations;

            // The header is renamed only when some ledger code matches one resource string after
            // ToLower. The new text comes from the first record matching a second resource string,
            // with "@" appended.
            if (taxInformations.Exists(s => !string.IsNullOrEmpty(s.AccountLedgerCode) && s.AccountLedgerCode.ToLower() == ResourceTable.GetString(27250)))
                this.grdReportTax.Columns["IGST"].Header = taxInformations.Where(s => !string.IsNullOrEmpty(s.AccountLedgerCode) && s.AccountLedgerCode.ToLower() == ResourceTable.GetString(27254)).FirstOrDefault().AccountLedgerCode + "@";

            // When no record is flagged CGST, two columns are hidden. The SGST block below hides
            // two columns and the cess block hides four, on the same pattern.
            if (!taxInformations.Exists(s => s.IsCGST))
            {
                this.HideColumn(ResourceTable.GetString(28068));
                this.HideColumn(ResourceTable.GetString(28080));
            }

            if (!taxInformations.Exists(s => s.IsSGST))
            {
                this.HideColumn(ResourceTable.GetString(28092));
                this.HideColumn(ResourceTable.GetString(28046));
            }

            if (!taxInformations.Exists(s => s.IsCess))
            {
                this.HideColumn(ResourceTable.GetString(28056));
                this.HideColumn(ResourceTable.GetString(28102));
                this.HideColumn(ResourceTable.GetString(28123));
                this.HideColumn(ResourceTable.GetString(28141));
            }
        }

        /// <summary>
        /// Looks the column up by field name and hides it. Removing it from the column chooser as
        /// well stops the user from turning it back on.
        /// </summary>
        void HideColumn(string fieldName)
        {
            this.grdReportTax.Columns[fieldName].Visible = false;
            this.grdReportTax.Columns[fieldName].ShowInColumnChooser = false;
        }

        /// <summary>
        /// Replaces VarReportColl with a fresh fetch, then shows exactly one of the summary or
        /// detailed grids according to the summary checkbox. Print is enabled on both paths.
        /// </summary>
        void GenerateReport()
        {
            UiHelper.BeginBusyCheck();
            // The "?? false" treats an indeterminate (null) checkbox as unchecked. The same
            // applies to every checkbox read in this class.
            this.ViewModel.VarReportColl = ReportingServiceClient.Instance.GetTaxReports(this.txtFromDate.DateTime, this.txtToDate.DateTime, this.chkGrpBYHSN.IsChecked ?? false);

            if ((chkSummaryReport.IsChecked ?? false) == true)
            {
                this.grdReportSummary.Visibility = System.Windows.Visibility.Visible;
                this.grdReportTax.Visibility = System.Windows.Visibility.Collapsed;
                this.SummaryReport();

                btnPrint.IsEnabled = true;
                this.grdCustomReports.Visibility = System.Windows.Visibility.Collapsed;
            }
            else
            {
                this.grdReportSummary.Visibility = System.Windows.Visibility.Collapsed;
                this.grdReportTax.Visibility = System.Windows.Visibility.Visible;
                this.DetailedReport();

                btnPrint.IsEnabled = true;

                // Uses report id 39, which is also btnPrint_Click's default layout. The chooser
                // grid is shown only when more than one entry comes back. With one entry or none
                // it stays collapsed, and printing uses the default id.
                List<ChoiceList> customReports = InventoryPlus.Library.Utility.Instance.GetCustomReports(39);
                this.grdCustomReports.Visibility = System.Windows.Visibility.Collapsed;

                if (customReports.Count <= 1)
                    return;

                this.grdCustomReports.ItemsSource = customReports;
                this.grdCustomReports.Visibility = System.Windows.Visibility.Visible;
            }
        }

        /// <summary>
        /// Builds the summary rows in a fixed order: a bold title row, then sections for purchase,
        /// purchase return, sales and sales return. Each section lists GST group, IGST, CGST, SGST
        /// and cess rates through AddTaxRows and ends with AddTotalRow.
        /// </summary>
        void SummaryReport()
        {
            // Set when any tax record's formula type matches a resource string after ToLower. The
            // flag marks the GST group rows and totals, and when true it also filters the final
            // list.
            bool isSalesTax = this.ViewModel.TaxInformations.Exists(s => !string.IsNullOrEmpty(s.FormulaType) && s.FormulaType.ToLower() == ResourceTable.GetString(27258));

            var SummReport = new List<Tax_Summary>();

            var Summary = new Tax_Summary();
            Summary.AccountLedgerCode = ResourceTable.GetString(27699);
            Summary.IsBold = true;
            SummReport.Add(Summary);

            // These running totals are shared by reference with AddTaxRows and AddTotalRow. A zero
            // item total also tells AddTaxRows to add a section header before its row, and
            // AddTotalRow resets both totals to zero after it writes a total.
            decimal? totalItemAmt = 0, totalVatAmt = 0;

            // Each list holds the distinct rates found across all fetched rows, in ascending
            // order. The same lists are reused in all four sections; a rate with no positive item
            // amount in a section produces no row there.
            var gst_group = this.ViewModel.VarReportColl.Select(s => s.GST_Group).Distinct().OrderBy(s => s).ToList();
            var igst_group = this.ViewModel.VarReportColl.Select(s => s.ITEM_GST_IGST_PC).Distinct().OrderBy(s => s).ToList();
            var cgst_group = this.ViewModel.VarReportColl.Select(s => s.ITEM_GST_CGST_PC).Distinct().OrderBy(s => s).ToList();
            var sgst_group = this.ViewModel.VarReportColl.Select(s => s.ITEM_GST_SGST_PC).Distinct().OrderBy(s => s).ToList();
            var cess_group = this.ViewModel.VarReportColl.Select(s => s.ITEM_CESS_PC).Distinct().OrderBy(s => s).ToList();

            // These predicates decide whether a rate's item amount adds to the running item total.
            // IGST counts only rates absent from the GST group. CGST counts rates missing from the
            // GST or the IGST list. SGST and cess count unless the rate appears in every earlier
            // list. All of them require a positive rate. Example: with GST {5, 12} and IGST {12,
            // 18}, igstCounted(12) is false and igstCounted(18) is true.
            Func<decimal, bool> gstCounted = itm => itm > 0;
            Func<decimal, bool> igstCounted = itm => itm > 0 && !gst_group.Contains(itm);
            Func<decimal, bool> cgstCounted = itm => itm > 0 && (!gst_group.Contains(itm) || !igst_group.Contains(itm));
            Func<decimal, bool> sgstCounted = itm => itm > 0 && !(gst_group.Contains(itm) && igst_group.Contains(itm) && cgst_group.Contains(itm));
            Func<decimal, bool> cessCounted = itm => itm > 0 && !(gst_group.Contains(itm) && igst_group.Contains(itm) && cgst_group.Contains(itm) && sgst_group.Contains(itm));

            // Compared as a string with each row's VoucherSource.
            string source = VoucherSource.PURCHASE_INVOICE.ToString();
            this.AddTaxRows(SummReport, gst_group, s => s.GST_Group, s => s.VatAmount, source, ResourceTable.GetString(27706), ResourceTable.GetString(27663), isSalesTax, gstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, igst_group, s => s.ITEM_GST_IGST_PC, s => s.IGST_Amount, source, ResourceTable.GetString(27764), ResourceTable.GetString(27721), null, igstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, cgst_group, s => s.ITEM_GST_CGST_PC, s => s.CGST_Amount, source, ResourceTable.GetString(27764), ResourceTable.GetString(27810), null, cgstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, sgst_group, s => s.ITEM_GST_SGST_PC, s => s.SGST_Amount, source, ResourceTable.GetString(27764), ResourceTable.GetString(27828), null, sgstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, cess_group, s => s.ITEM_CESS_PC, s => s.CESS_Amount, source, ResourceTable.GetString(27764), ResourceTable.GetString(27790), null, cessCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTotalRow(SummReport, ResourceTable.GetString(27883), isSalesTax, ref totalItemAmt, ref totalVatAmt);

            source = VoucherSource.PURCHASE_RETURN_INVOICE.ToString();
            this.AddTaxRows(SummReport, gst_group, s => s.GST_Group, s => s.VatAmount, source, ResourceTable.GetString(27840), ResourceTable.GetString(27663), isSalesTax, gstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, igst_group, s => s.ITEM_GST_IGST_PC, s => s.IGST_Amount, source, ResourceTable.GetString(27869), ResourceTable.GetString(27450), null, igstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, cgst_group, s => s.ITEM_GST_CGST_PC, s => s.CGST_Amount, source, ResourceTable.GetString(27869), ResourceTable.GetString(27810), null, cgstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, sgst_group, s => s.ITEM_GST_SGST_PC, s => s.SGST_Amount, source, ResourceTable.GetString(27869), ResourceTable.GetString(27828), null, sgstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, cess_group, s => s.ITEM_CESS_PC, s => s.CESS_Amount, source, ResourceTable.GetString(27869), ResourceTable.GetString(27404), null, cessCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTotalRow(SummReport, ResourceTable.GetString(27506), null, ref totalItemAmt, ref totalVatAmt);

            source = VoucherSource.SALES_INVOICE.ToString();
            // In the sales section the GST group predicate always returns true. Every rate,
            // including zero, therefore adds to the item total, unlike the other three sections.
            this.AddTaxRows(SummReport, gst_group, s => s.GST_Group, s => s.VatAmount, source, ResourceTable.GetString(27470), ResourceTable.GetString(27663), isSalesTax, itm => true, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, igst_group, s => s.ITEM_GST_IGST_PC, s => s.IGST_Amount, source, ResourceTable.GetString(27470), ResourceTable.GetString(27450), null, igstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, cgst_group, s => s.ITEM_GST_CGST_PC, s => s.CGST_Amount, source, ResourceTable.GetString(27470), ResourceTable.GetString(27810), null, cgstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, sgst_group, s => s.ITEM_GST_SGST_PC, s => s.SGST_Amount, source, ResourceTable.GetString(27470), ResourceTable.GetString(27828), null, sgstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, cess_group, s => s.ITEM_CESS_PC, s => s.CESS_Amount, source, ResourceTable.GetString(27470), ResourceTable.GetString(27485), null, cessCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTotalRow(SummReport, ResourceTable.GetString(27506), isSalesTax, ref totalItemAmt, ref totalVatAmt);

            source = VoucherSource.SALES_RETURN_INVOICE.ToString();
            this.AddTaxRows(SummReport, gst_group, s => s.GST_Group, s => s.VatAmount, source, ResourceTable.GetString(27573), ResourceTable.GetString(27663), isSalesTax, gstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, igst_group, s => s.ITEM_GST_IGST_PC, s => s.IGST_Amount, source, ResourceTable.GetString(27573), ResourceTable.GetString(27450), null, igstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, cgst_group, s => s.ITEM_GST_CGST_PC, s => s.CGST_Amount, source, ResourceTable.GetString(27573), ResourceTable.GetString(27810), null, cgstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, sgst_group, s => s.ITEM_GST_SGST_PC, s => s.SGST_Amount, source, ResourceTable.GetString(27573), ResourceTable.GetString(27828), null, sgstCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTaxRows(SummReport, cess_group, s => s.ITEM_CESS_PC, s => s.CESS_Amount, source, ResourceTable.GetString(27573), ResourceTable.GetString(27534), null, cessCounted, ref totalItemAmt, ref totalVatAmt);
            this.AddTotalRow(SummReport, ResourceTable.GetString(27883), isSalesTax, ref totalItemAmt, ref totalVatAmt);

            // When isSalesTax is true, only rows whose IsValid is true reach the grid. The rule
            // behind IsValid belongs to Tax_Summary.
            if (isSalesTax)
                SummReport = SummReport.Where(s => s.IsValid).ToList();

            this.grdReportSummary.ItemsSource = SummReport;
        }

        /// <summary>
        /// For each rate, sums ItemAmount and the chosen tax amount over the rows that have that
        /// rate and voucher source. A row is emitted only when the item sum is positive. A bold
        /// header is added whenever totalItemAmt is still zero, as it is at the start of each
        /// section after AddTotalRow resets it.
        /// </summary>
        void AddTaxRows(List<Tax_Summary> SummReport, List<decimal> rates, Func<clsTaxReport, decimal> rateSelector, Func<clsTaxReport, decimal?> vatSelector, string voucherSource, string header, string label, bool? salesTax, Func<decimal, bool> countInTotal, ref decimal? totalItemAmt, ref decimal? totalVatAmt)
        {
            foreach (var itm in rates)
            {
                // Sum over nullable decimals skips nulls and returns 0 when nothing matches, so
                // both sums are non-null in practice.
                decimal? gstitemAmt = this.ViewModel.VarReportColl.Where(s => rateSelector(s) == itm && s.VoucherSource == voucherSource).Sum(s => s.ItemAmount);
                decimal? gstvatAmt = this.ViewModel.VarReportColl.Where(s => rateSelector(s) == itm && s.VoucherSource == voucherSource).Sum(vatSelector);

                if (gstitemAmt > 0)
                {
                    Tax_Summary Summary;

                    if (totalItemAmt == 0)
                    {
                        Summary = new Tax_Summary();
                        if (salesTax.HasValue)
                            Summary.IsSalesTax = salesTax.Value;
                        Summary.AccountLedgerCode = header;
                        Summary.IsBold = true;
                        SummReport.Add(Summary);
                    }

                    Summary = new Tax_Summary();
                    if (salesTax.HasValue)
                        Summary.IsSalesTax = salesTax.Value;
                    // The label is followed by the rate in Utility.Currency format. When salesTax
                    // is true, a different resource prefix replaces the label.
                    Summary.AccountLedgerCode = label + itm.ToString(InventoryPlus.Library.Utility.Currency);

                    if (salesTax == true)
                    {
                        Summary.AccountLedgerCode = ResourceTable.GetString(27745) + itm.ToString(InventoryPlus.Library.Utility.Currency);
                    }

                    // Every tax kind writes its item amount into IGST and its tax amount into
                    // OutputIGSTAmount. The summary grid reuses these two fields for all rows.
                    Summary.IGST = gstitemAmt ?? 0;
                    Summary.OutputIGSTAmount = gstvatAmt ?? 0;
                    SummReport.Add(Summary);
                }

                // The item total grows only when countInTotal allows it. The tax total grows for
                // every rate, even one whose row was not emitted.
                if (countInTotal(itm))
                    totalItemAmt = totalItemAmt + gstitemAmt;

                totalVatAmt = totalVatAmt + gstvatAmt;
            }
        }

        /// <summary>
        /// Writes a bold total row, and resets both totals, only when the item total is positive.
        /// If a section counted no item amount, its tax total carries into the next section's
        /// total.
        /// </summary>
        void AddTotalRow(List<Tax_Summary> SummReport, string label, bool? salesTax, ref decimal? totalItemAmt, ref decimal? totalVatAmt)
        {
            if (totalItemAmt > 0)
            {
                var Summary = new Tax_Summary();
                if (salesTax.HasValue)
                    Summary.IsSalesTax = salesTax.Value;
                Summary.AccountLedgerCode = label;
                Summary.IGST = totalItemAmt ?? 0;
                Summary.OutputIGSTAmount = totalVatAmt ?? 0;
                Summary.IsBold = true;
                SummReport.Add(Summary);

                totalItemAmt = 0;
                totalVatAmt = 0;
            }
        }

        /// <summary>
        /// Rebuilds VarReportBindingColl from VarReportColl, appending rows in the order purchase,
        /// purchase return, sales, sales return for each checked box. With nothing checked the grid
        /// is empty.
        /// </summary>
        void DetailedReport()
        {
            this.ViewModel.VarReportBindingColl = new List<clsTaxReport>();

            if (chkPurchase.IsChecked ?? false)
                this.ViewModel.VarReportBindingColl.AddRange(this.ViewModel.VarReportColl.Where(s => s.VoucherSource == VoucherSource.PURCHASE_INVOICE.ToString()));

            if (chkPurchase_Return.IsChecked ?? false)
                this.ViewModel.VarReportBindingColl.AddRange(this.ViewModel.VarReportColl.Where(s => s.VoucherSource == VoucherSource.PURCHASE_RETURN_INVOICE.ToString()));

            if (chkSales_Ledger.IsChecked ?? false)
                this.ViewModel.VarReportBindingColl.AddRange(this.ViewModel.VarReportColl.Where(s => s.VoucherSource == VoucherSource.SALES_INVOICE.ToString()));

            if (chkSales_Return.IsChecked ?? false)
                this.ViewModel.VarReportBindingColl.AddRange(this.ViewModel.VarReportColl.Where(s => s.VoucherSource == VoucherSource.SALES_RETURN_INVOICE.ToString()));

            // When any cess amount (null counted as 0) is positive, two columns are made visible.
            // Nothing in this class hides them again, so they stay visible on later extracts.
            if (this.ViewModel.VarReportBindingColl.Sum(s => s.CESS_Amount ?? 0) > 0)
            {
                this.grdReportTax.Columns[ResourceTable.GetString(27624)].Visible = true;
                this.grdReportTax.Columns[ResourceTable.GetString(27584)].Visible = true;
            }

            // The list is assigned, and RefreshData then makes the grid re-read it.
            this.grdReportTax.ItemsSource = this.ViewModel.VarReportBindingColl;
            this.grdReportTax.RefreshData();
        }

        void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            this.GenerateReport();
        }

        /// <summary>
        /// In summary mode this prints the summary grid and returns. Otherwise it prints a report
        /// layout bound to the company info and to VarReportBindingColl from the last
        /// DetailedReport. The printed rows therefore follow the last extract, not the current
        /// checkbox states.
        /// </summary>
        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            if ((chkSummaryReport.IsChecked ?? false) == true)
            {
                UiHelper.PrintGrid(this.grdReportSummary, Window.GetWindow(this));
                return;
            }

            var companyInfo = new List<company_Info>();
            companyInfo.Add(InventoryPlus.Library.Utility.Instance.GetCompanyInfo());
            // The single company record gets the current time as its print date.
            companyInfo.FirstOrDefault().PrintDate = DateTime.Now;

            XtraReport report = InventoryPlus.Library.Utility.Instance.CreatePrintableReport();
            int reportId = 39;

            // A custom layout is used only when the chooser is visible and has a selection.
            // Otherwise id 39 stays.
            if (this.grdCustomReports.Visibility == System.Windows.Visibility.Visible && this.grdCustomReports.SelectedItem != null)
                reportId = ((ChoiceList)this.grdCustomReports.SelectedItem).Id;

            Stream reportStream = InventoryPlus.Library.Utility.Instance.GetReportStream(reportId);
            report.LoadLayout(reportStream);
            (report.Bands[ResourceTable.GetString(27609)] as DetailReportBand).DataSource = companyInfo;
            (report.Bands[ResourceTable.GetString(27182)] as DetailReportBand).DataSource = this.ViewModel.VarReportBindingColl;

            // The document is created before it is given to the preview. The preview window is
            // shown topmost.
            DxPreview preview = DxPreview.GetInstance();
            report.CreateDocument();
            preview.PreviewControl.DocumentSource = report;
            preview.Topmost = true;
            preview.Show();
        }

        /// <summary>
        /// Prints whichever grid matches the summary checkbox as it is now. If the box was toggled
        /// after the last extract, that grid may not be the one on screen.
        /// </summary>
        private void barPrint_ItemClick(object sender, ItemClickEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            if ((chkSummaryReport.IsChecked ?? false) == true)
            {
                UiHelper.PrintGrid(this.grdReportSummary, Window.GetWindow(this));
            }
            else
            {
                UiHelper.PrintGrid(this.grdReportTax, Window.GetWindow(this));
            }
        }
    }
}
