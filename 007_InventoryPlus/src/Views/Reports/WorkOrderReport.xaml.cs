/*
 * Runs a work-order report page. When the page loads, it sets the page culture, defaults the
 * from-date to the login month's first day and adds a Quantity sum to the grid. Extracting builds
 * a status/order-type filter and a party/processor filter from the checkboxes, passes them with
 * the date range to the view model, binds the rows, and shows a custom-layout picker when more
 * than one layout choice exists. Printing loads the chosen layout, binds company info and the
 * grid's current rows to named bands, and opens a preview, so it depends on an earlier extract.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Markup;
using System.Globalization;
using System.IO;
using Business.Data;
using DevExpress.Data;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for WorkOrderReport.xaml
    /// </summary>
    public partial class WorkOrderReport : Page
    {
        /// <summary>
        /// Backing field for Vm, assigned once in the constructor from the factory.
        /// </summary>
        private WorkOrderViewModel _vm;
        public WorkOrderViewModel Vm
        {
            get { return _vm; }
            private set { _vm = value; }
        }

        public WorkOrderReport()
        {
            InitializeComponent();
            Loaded += (sender, e) =>
            {
                this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
                // A login date on the 15th of a month gives the 1st of that same month; the
                // to-date is left as bound.
                this.txtFromDate.EditValue = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
                grdReportDetails.TotalSummary.Add(SummaryItemType.Sum, "Quantity");
                UiHelper.UpdateLabelLayout(this);
                UiHelper.ApplyColumnSettings(grdReportDetails);
            };


            Vm = ViewModelFactory.GetWorkOrderViewModel();
            // Vm is created before it becomes the DataContext, so XAML bindings resolve against
            // it.
            DataContext = Vm;
        }

        private void ExtractReport()
        {
            string reportFilter = "";
            // The status is fixed at 1, so every order-type filter begins with "so.Status = 1".
            int orderStatus = 1;
            string orderTypeFilter = string.Concat("so.Status = ", orderStatus.ToString());
            List<ChoiceList> customReports = null;
            // With both material boxes checked the filter takes OrderType 0 or 1; with neither
            // checked no OrderType condition is added and only Status = 1 applies.
            if (chkSourceMaterial.IsChecked == true && chkTargetMaterial.IsChecked == true)
            {
                orderTypeFilter = string.Concat(orderTypeFilter, " And (so.OrderType = 0 Or so.OrderType = 1) ");
            }
            else
            {
                if (chkSourceMaterial.IsChecked == true)
                {
                    orderTypeFilter = string.Concat(orderTypeFilter, " And (so.OrderType = 0) ");
                }
                else if (chkTargetMaterial.IsChecked == true)
                {
                    orderTypeFilter = string.Concat(orderTypeFilter, " And (so.OrderType = 1) ");
                }
            }
            if (chkProcessed_By.IsChecked == true)
            {
                if (cmbProcessed_By.EditValue != null)
                {
                    // Single quotes in the selected value are doubled before it is placed into the
                    // filter text.
                    reportFilter = string.Concat("so.Processed_By = ", Convert.ToString(cmbProcessed_By.EditValue).Replace("'", "''"));
                }
            }
            if (chkParty.IsChecked == true)
            {
                if (cmbParty.EditValue != null)
                {
                    // A checked Party with a value is joined to any Processed_By filter set above,
                    // so both can reach the query.
                    reportFilter = string.Concat(reportFilter, reportFilter.Length > 0 ? " And " : "", "so.PartyID = ", Convert.ToString(cmbParty.EditValue).Replace("'", "''"));
                }
            }
            // An empty filter stays "" and is passed to the view model unchanged.
            if (reportFilter.Length > 0)
            {
                reportFilter = string.Concat(" (", reportFilter);
            }

            UiHelper.BeginBusyCheck();

            grdReportDetails.ItemsSource = this.Vm.GetWorkOrderReports(txtFromDate.DateTime, txtToDate.DateTime, orderTypeFilter, reportFilter);
            SingletonHolder475.Apply(grdReportDetails, grdReportDetails.Columns["OrderType"], false);
            btnPrint.IsEnabled = true;

            customReports = new List<ChoiceList>();
            customReports = Utility.Instance.GetChoiceValues(10);
            // The picker is collapsed first so it stays hidden with zero or one choice; with two
            // or more it is bound and shown.
            grdCustomReports.Visibility = Visibility.Collapsed;
            if (customReports.Count <= 1)
            {
                return;
            }
            grdCustomReports.ItemsSource = customReports;
            grdCustomReports.Visibility = Visibility.Visible;
        }

        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            ExtractReport();
        }

        private void btnExport_Click(object sender, RoutedEventArgs e)
        {
            // Export hands the grid and its owning window to the shared print helper.
            UiHelper.PrintGrid(grdReportDetails, Window.GetWindow(this));
        }

        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            List<company_Info> companyInfo = new List<company_Info>();
            companyInfo.Add(Utility.Instance.GetCompanyInfo());
            // FirstOrDefault returns the single item added above, so the date range is stamped on
            // the company record the header band shows.
            companyInfo.FirstOrDefault<company_Info>().PrintDateFrom = txtFromDate.DateTime;
            companyInfo.FirstOrDefault<company_Info>().PrintDateTo = txtToDate.DateTime;
            XtraReport masterReport = Utility.Instance.CreatePrintableReport();
            // 10 is the same choice list that extraction queries; it is replaced only when the
            // picker is visible and has a selected row.
            int choiceID = 10;
            if (grdCustomReports.Visibility == Visibility.Visible)
            {
                if (grdCustomReports.SelectedItem != null)
                {
                    choiceID = ((ChoiceList)grdCustomReports.SelectedItem).ChoiceListId;
                }
            }

            Stream reportLayout = Utility.Instance.GetReportStream(choiceID);
            // The layout must be loaded before the bands are looked up, since the named bands come
            // from it.
            masterReport.LoadLayout(reportLayout);

            (masterReport.Bands["subReportCompanyInfo"] as DetailReportBand).DataSource = companyInfo;
            (masterReport.Bands["subReportCompanySummary"] as DetailReportBand).DataSource = grdReportDetails.ItemsSource;

            DxPreview preview = DxPreview.GetInstance();
            // Pages are generated before the report is handed to the preview control.
            masterReport.CreateDocument();
            preview.PreviewControl.DocumentSource = masterReport;
            preview.IsContentLoaded = true;
            preview.Show();
        }
    }
}
