/*
 * Shows a stock report for one item, grouped by month or by a longer period, in a grid that can be
 * printed or drilled into. The view model is created once and used as the page's DataContext, so
 * bindings and the handlers read the same item list, selected item and report rows. FindReport
 * asks the view model for the rows, relabels each row with its period, and then binds the grid.
 * Double-click or Enter on a row opens the invoice details for that row's transaction type and
 * date range. Printing loads a report layout and feeds it company info and the same rows.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using Business.Data;
using Common.Utilities;
using DevExpress.XtraReports.UI;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for StockMonthlyReport.xaml
    /// </summary>
    public partial class StockMonthlyReport
    {
        /// <summary>
        /// Holds the item list, the selected item id and the report rows that FindReport, the grid
        /// and printing all read.
        /// </summary>
        public StockbookViewModel Vm { get; private set; }

        public StockMonthlyReport()
        {
            InitializeComponent();
            this.DataContext = this.Vm = ViewModelFactory.GetStockbookViewModel();
            this.Loaded += SalesSummaryReport_Loaded;
        }
        /// <summary>
        /// Setting SelectedItemId before Loaded fires makes the Loaded handler build the report
        /// right away.
        /// </summary>
        public StockMonthlyReport(Int64 Item_Id)
        {
            InitializeComponent();
            this.DataContext = this.Vm = ViewModelFactory.GetStockbookViewModel();
            Vm.SelectedItemId = Item_Id;
            this.Loaded += SalesSummaryReport_Loaded;
        }

        private void SalesSummaryReport_Loaded(object sender, RoutedEventArgs e)
        {
            // Uses the current culture for the page, so bound dates and numbers follow the user's
            // regional format.
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);

            // A null id compares as false here, so only a real positive id triggers the report.
            if (Vm.SelectedItemId > 0)
            {
                FindReport();
            }
            else if ((Vm.ItemsColl != null) && (Vm.ItemsColl?.Count() > 0))
            {
                // Only preselects the first item; no report is built until the extract button
                // calls FindReport.
                Vm.SelectedItemId = Vm.ItemsColl?.FirstOrDefault().Item_Id;
            }
            if (Utility.MultipleLocations == false)
            {
                cmbLocations.Visibility = Visibility.Collapsed;
                seperatorLocations.Visibility = Visibility.Collapsed;
            }

        }

        /// <summary>
        /// Rebuilds the report rows for the selected item, relabels them by period and rebinds the
        /// grid.
        /// </summary>
        private void FindReport()
        {
            Int64? Item_Id = Vm.SelectedItemId;
            if (Item_Id == null)
            {
                // With no item selected, the grid is cleared through an empty row list instead of
                // a query.
                Vm.Items_StockReportsColl = new List<Items_StockReports>();
                return;
            }
            Items ItemSelected = Vm.ItemsColl
               .Where(s => s.Item_Id == Vm.SelectedItemId).FirstOrDefault();
            bool IsMonthlyChecked = rbtnMonthly.IsChecked ?? false;
            // Fills Vm.Items_StockReportsColl, which the lines below rewrite in place.
            Vm.GetMonthlyStock(ItemSelected, IsMonthlyChecked);

            // Invoice_No is reused as the period label: in an English culture a March 2024 row
            // becomes "March-2024", and a January–March 2024 range becomes
            // "January-2024_March-2024".
            if (rbtnMonthly.IsChecked ?? false)
            {
                Vm.Items_StockReportsColl.ForEach(s =>
                    s.Invoice_No = CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(s.Invoice_Date.Value.Month) + "-"
                        + s.Invoice_Date.Value.Year.ToString());
            }
            else
            {
                Vm.Items_StockReportsColl.ForEach(s =>
                    s.Invoice_No = CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(s.Invoice_Date.Value.Month) + "-"
                    + s.Invoice_Date.Value.Year.ToString()
                    + "_" + CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(s.EndDate.Value.Month) + "-" + s.EndDate.Value.Year.ToString());
            }

            // The grid gets a copy as an observable collection, while printing binds
            // Vm.Items_StockReportsColl itself.
            grdStockBook.ItemsSource = Vm.Items_StockReportsColl.ToObservableCollection<Items_StockReports>();
            // Print stays enabled only while rows exist.
            if (Vm.Items_StockReportsColl?.Count() > 0)
                btnPrint.IsEnabled = true;
            else
                btnPrint.IsEnabled = false;

        }

        private void grd_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {

            // Drills into the invoices behind the row, passing its transaction type and the start
            // and end dates of its period.
            if (grdStockBook.CurrentItem != null && grdStockBook.CurrentItem is Items_StockReports)
                this.NavigationService.Navigate(new InvoiceDetailsReport((grdStockBook.CurrentItem as Items_StockReports).TransTypeCaption,
                    (grdStockBook.CurrentItem as Items_StockReports).Invoice_Date, (grdStockBook.CurrentItem as Items_StockReports).EndDate));

        }

        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            FindReport();
        }

        private void grd_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            Key k = e.Key;
            // Enter does the same drill-down as a double-click, for keyboard users.
            if (k == Key.Enter && grdStockBook.CurrentItem != null && grdStockBook.CurrentItem is Items_StockReports)
                this.NavigationService.Navigate(new InvoiceDetailsReport((grdStockBook.CurrentItem as Items_StockReports).TransTypeCaption,
                    (grdStockBook.CurrentItem as Items_StockReports).Invoice_Date, (grdStockBook.CurrentItem as Items_StockReports).EndDate));
        }

        private void btnPrintGrid_ItemClick(object sender, RoutedEventArgs e)
        {
            UiHelper.PrintGrid(grdStockBook, Window.GetWindow(this));
        }

        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            List<company_Info> company_Infos = new List<company_Info>();
            company_Infos.Add(Utility.Instance.GetCompanyInfo());
            XtraReport report = Utility.Instance.CreatePrintableReport();
            Stream imagestream = Utility.Instance.GetReportStream(ConstantProvider.DecodeInt(27));
            report.LoadLayout(imagestream);

            // The loaded layout must define detail bands with these two names; company info and
            // the stock rows are bound separately.
            var detailBand2 = (report.Bands["CompanyDetailBand"] as DetailReportBand);
            detailBand2.DataSource = company_Infos;
            var detailBand = (report.Bands["SalesSummaryBandDetail"] as DetailReportBand);
            detailBand.DataSource = Vm.Items_StockReportsColl;

            DxPreview preview = DxPreview.GetInstance();
            report.CreateDocument();
            preview.PreviewControl.DocumentSource = report;
            preview.ShowPrintStatusDialog = true;
            preview.ShowPreview();
        }
    }
}
