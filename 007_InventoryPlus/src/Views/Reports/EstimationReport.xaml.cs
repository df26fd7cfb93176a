/*
 * Shows estimation records either as detail lines or totalled by party, and prints them through a
 * DevExpress report. The constructor binds the page to a stockbook view model and sets the
 * from-date to the first day of the login month. The Loaded handler then fills the grids and
 * applies the saved column settings. Extract builds a filter from the item and party checkboxes,
 * asks the reporting service for detail or summary data, and shows only the grid for that mode.
 * Print chooses the report layout from the same summary checkbox and binds it to the collection
 * shown on screen.
 */
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using NLog;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for EstimationReport.xaml
    /// </summary>
    public partial class EstimationReport : Page
    {
        /// <summary>
        /// Shared view model that supplies the preselected item, the custom-field definitions and
        /// the summary collection; it is assigned in the constructor before the Loaded handler
        /// reads it.
        /// </summary>
        public StockbookViewModel Vm { get; private set; }
        private static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Starts the detail list empty so ItemsTotalRefresh can read Count before any extract; for
        /// a login date of 15 March, the from-date becomes 1 March.
        /// </summary>
        public EstimationReport()
        {
            InitializeComponent();
            Loaded += EstimationReport_Loaded;
            Vm = ViewModelFactory.GetStockbookViewModel();
            DataContext = Vm;
            lstEstimationsCOll = new List<Business.Data.Estimation_details>();
            txtFromDate.EditValue = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
        }
        /// <summary>
        /// Presets the item id so that the Loaded handler ticks the selected-item checkbox, and
        /// sets the from-date, using the current time when fromDate is null.
        /// </summary>
        public void EstimationReport_Loaded(long arg, DateTime? fromDate, DateTime? toDate)
        {
            InitializeComponent();
            Loaded += EstimationReport_Loaded;
            Vm.SelectedItemId = arg;
            txtFromDate.EditValue = fromDate ?? DateTime.Now;
        }

        /// <summary>
        /// Runs once the page is shown, so IsLoaded is true here and ItemsTotalRefresh binds the
        /// grid instead of returning early.
        /// </summary>
        private void EstimationReport_Loaded(object sender, RoutedEventArgs e)
        {
            DataContext = Vm;
            if (Vm.SelectedItemId > 0)
                chkSelectedItem.IsChecked = true;
            Vm.loadCustomFields();
            ItemsTotalRefresh();
            UiHelper.ApplyColumnSettings(grdInvoiceSummary);
        }

        /// <summary>
        /// estimation collection
        /// </summary>
        public List<Business.Data.Estimation_details> lstEstimationsCOll { get; set; }
        private void ItemsTotalRefresh()
        {
            // Before the page has loaded, the grid controls are not ready, so binding is skipped.
            if (IsLoaded == false) return;
            grdInvoiceReport.ItemsSource = lstEstimationsCOll;
            grdInvoiceReport.RefreshData();
            // Print is enabled only when the extract returned rows.
            if (lstEstimationsCOll.Count > 0)
                btnPrint.IsEnabled = true;
            else
                btnPrint.IsEnabled = false;
        }

        /// <summary>
        /// change the view
        /// </summary>
        private void RefreshView()
        {
            grdInvoiceSummary.ItemsSource = Vm.InvoiceSummaryColl;
            grdInvoiceSummary.RefreshData();
            if (Vm.InvoiceSummaryColl.Count > 0)
                btnPrint.IsEnabled = true;
            else
                btnPrint.IsEnabled = false;
            // Hides all five custom columns first, so that only the fields defined in the current
            // custom-field collection end up visible.
            grdInvoiceSummary.Columns.GetColumnByName("customfield1").Visible = false;
            grdInvoiceSummary.Columns.GetColumnByName("customfield4").Visible = false;
            grdInvoiceSummary.Columns.GetColumnByName("customfield7").Visible = false;
            grdInvoiceSummary.Columns.GetColumnByName("customfield8").Visible = false;
            grdInvoiceSummary.Columns.GetColumnByName("customfield9").Visible = false;
            // Maps custom field numbers 1 to 5 onto the columns customfield1, 4, 7, 8 and 9. For
            // example, a definition with customfield 3 renames column customfield7 to its
            // fieldname and shows it.
            foreach (Business.Data.Custom_field_master cfmitem in Vm.CustomfieldPurchaseHeaderColl)
            {
                if (cfmitem.customfield == 1)
                {
                    grdInvoiceSummary.Columns.GetColumnByName("customfield1").Header = cfmitem.fieldname;
                    grdInvoiceSummary.Columns.GetColumnByName("customfield1").Visible = true;
                }
                if (cfmitem.customfield == 2)
                {
                    grdInvoiceSummary.Columns.GetColumnByName("customfield4").Header = cfmitem.fieldname;
                    grdInvoiceSummary.Columns.GetColumnByName("customfield4").Visible = true;
                }
                if (cfmitem.customfield == 3)
                {
                    grdInvoiceSummary.Columns.GetColumnByName("customfield7").Header = cfmitem.fieldname;
                    grdInvoiceSummary.Columns.GetColumnByName("customfield7").Visible = true;
                }
                if (cfmitem.customfield == 4)
                {
                    grdInvoiceSummary.Columns.GetColumnByName("customfield8").Header = cfmitem.fieldname;
                    grdInvoiceSummary.Columns.GetColumnByName("customfield8").Visible = true;
                }
                if (cfmitem.customfield == 5)
                {
                    grdInvoiceSummary.Columns.GetColumnByName("customfield9").Header = cfmitem.fieldname;
                    grdInvoiceSummary.Columns.GetColumnByName("customfield9").Visible = true;
                }
            }
        }

        /// <summary>
        /// extract button event
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            LoadEstimations();
        }

        private void LoadEstimations()
        {
            UiHelper.BeginBusyCheck();
            // Clauses are joined with "and". With item 5 and party 9 chosen, the filter becomes
            // "estimation_details.item_Id = 5 and estimation_header.party_Id = 9". With neither
            // box ticked, it stays empty.
            string whereCondition = "";
            if ((bool)chkSelectedItem.IsChecked)
            {
                if (cmbItems.SelectedItem != null)
                {
                    if (whereCondition.Length > 0) whereCondition += " and ";
                    whereCondition += "estimation_details.item_Id" + " = " + ((Business.Data.Items)cmbItems.SelectedItem).id;
                }
            }
            if ((bool)chkParty.IsChecked)
            {
                if (cmbParty.SelectedItem != null)
                {
                    if (whereCondition.Length > 0) whereCondition += " and ";
                    whereCondition = whereCondition + "estimation_header.party_Id" + " = " + ((Business.Data.Heads)cmbParty.SelectedItem).id;
                }
            }
            // Summary mode stores its result on the view model, and RefreshView relabels its
            // columns; detail mode stores its result on the page. Only the matching grid is left
            // visible.
            if (chkSummaryByParty.IsChecked ?? false)
            {
                Vm.InvoiceSummaryColl = ReportingServiceClient.Instance.GetAllEstimationSummary(whereCondition);
                RefreshView();
                grdInvoiceReport.Visibility = Visibility.Collapsed;
                grdInvoiceSummary.Visibility = Visibility.Visible;
            }
            else
            {
                lstEstimationsCOll = ReportingServiceClient.Instance.GetAllEstimation(whereCondition);
                ItemsTotalRefresh();
                grdInvoiceReport.Visibility = Visibility.Visible;
                grdInvoiceSummary.Visibility = Visibility.Collapsed;
            }
        }

        /// <summary>
        /// print estimation report event
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            // Because the layout and data source follow the summary checkbox at print time,
            // toggling the box without extracting again prints the other mode's last loaded
            // collection.
            XtraReport doc = Library.Utility.Instance.CreatePrintableReport();
            if (chkSummaryByParty.IsChecked ?? false)
            {
                // The loaded layout must contain a detail band named grdPrint, which receives the
                // data.
                doc.LoadLayout(Library.Utility.Instance.GetReportStream(71));
                (doc.Bands["grdPrint"] as DetailReportBand).DataSource = Vm.InvoiceSummaryColl;
            }
            else
            {
                doc.LoadLayout(Library.Utility.Instance.GetReportStream(60));
                (doc.Bands["grdPrint"] as DetailReportBand).DataSource = lstEstimationsCOll;
            }
            DxPreview preview = DxPreview.GetInstance();
            // Generates the pages before the preview is given the document.
            doc.CreateDocument();
            preview.PreviewControl.DocumentSource = doc;
            preview.Topmost = true;
            preview.Show();
        }

        /// <summary>
        /// Prints the summary grid to the window that hosts this page.
        /// </summary>
        private void gridSaveLayout_Click(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
        {
            UiHelper.PrintGrid(grdInvoiceSummary, Window.GetWindow(this));
        }

        /// <summary>
        /// Prints the detail grid to the window that hosts this page.
        /// </summary>
        private void gridSaveLayout_ItemClick(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
        {
            UiHelper.PrintGrid(grdInvoiceReport, Window.GetWindow(this));
        }
    }
}
