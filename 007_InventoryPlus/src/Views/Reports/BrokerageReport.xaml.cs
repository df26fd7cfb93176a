/*
 * Builds brokerage reports for a date range on a page whose grids and print layout all read one
 * view model collection. The user's checkbox choices are turned into an InvoiceType filter, which
 * is passed to the reporting service together with the dates and the detail and all flags. The
 * result is stored in Vm.BrokerageRepoColl and shown in either the detail grid or the summary
 * grid. Export and print later use that same collection, picking the grid or layout from the
 * current detail checkbox. The print button is enabled only after a search has run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using Business.Data;
using DevExpress.Xpf.Grid;
using Microsoft.Win32;
using DevExpress.XtraReports.UI;
using System.IO;
namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for BrokerageReport.xaml
    /// </summary>
    public partial class BrokerageReport : System.Windows.Controls.Page
    {
        private GeneralLedgerViewModel _Vm;

        public GeneralLedgerViewModel Vm
        {
            get { return _Vm; }
            set { _Vm = value; }
        }

        public BrokerageReport()
        {
            InitializeComponent();
            // The same view model instance serves both as DataContext for XAML bindings and as Vm
            // for code here.
            DataContext = Vm = ViewModelFactory.GetGeneralLedgerViewModel();

            Loaded += new RoutedEventHandler(this_Loaded);
        }

        void this_Loaded(object sender, RoutedEventArgs e)
        {
            Language = System.Windows.Markup.XmlLanguage.GetLanguage(System.Globalization.CultureInfo.CurrentCulture.IetfLanguageTag);

            // The from date defaults to the first day of the login month, so a login date on the
            // 17th gives the 1st of that month.
            txtFromDate.EditValue = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);

            // Content is loaded only while BrokerColl is still null, so loading the page again
            // does not reload it.
            if (Vm.BrokerColl == null)
            {
                Vm.LoadContent();
            }
        }

        private void LoadRecords()
        {
            // The filter gathers InvoiceType clauses joined by "or"; if neither sales box is
            // ticked, an empty filter is sent.
            string aSql = "";

            if (chkSales_Ledger.IsChecked == true)
            {
                aSql = " InvoiceType in ('Sales Invoice')";
            }
          
            if (chkSales_Return.IsChecked == true)
            {
                if (chkDetailedReport.IsChecked == true || chkSales_Return.IsChecked == true || chkSummaryReport.IsChecked == true || chkSales_Ledger.IsChecked == true)
                {
                    // The " or " separator is added only when the sales invoice clause is already
                    // present, so ticking both boxes joins the two clauses.
                    if (!aSql.Equals(""))
                        aSql = aSql + " or ";

                    aSql = aSql + " InvoiceType in ('Sales Return' ) ";
                }
            }
            // A broker must be chosen only for a report that is neither detailed nor party-wise;
            // an Id of 0 counts as no selection. Returning here leaves the grids and print button
            // as they were.
            if (chkDetailedReport.IsChecked == false)
            {
                if (chkPartyWise.IsChecked == false)
                {
                    if (Vm.SelectedBrokerage == null || Vm.SelectedBrokerage.Id == 0)
                    {
                        MessageBox.Show("Invalid Broker", "", MessageBoxButton.OK, MessageBoxImage.Error);
                        return;
                    }
                }
            }

            UiHelper.BeginBusyCheck();
            // The .Value reads need the detail and all checkboxes to hold true or false, not null.
            Vm.BrokerageRepoColl = ReportingServiceClient.Instance.GetAllBrokerageReports(Convert.ToDateTime(txtFromDate.EditValue), Convert.ToDateTime(txtToDate.EditValue), aSql, chkDetailedReport.IsChecked.Value, chkAllReport.IsChecked.Value);


            // Only one grid is visible at a time, and it matches the report type just fetched.
            if (chkDetailedReport.IsChecked == true)
            {
                grdReportSummary.Visibility = Visibility.Hidden;
                grdReportDetails.Visibility = Visibility.Visible;

                RealoadDgrdReportDetails();
            }
            else
            {
                grdReportDetails.Visibility = Visibility.Hidden;
                grdReportSummary.Visibility = Visibility.Visible;

                RealoadDgrdReportSummary();
            }

            btnPrint.IsEnabled = true;
        }

        private void RealoadDgrdReportDetails()
        {
            grdReportDetails.ItemsSource = Vm.BrokerageRepoColl;
            // The detail grid groups by party and then broker, unless it is not detailed and is
            // party-wise, where it groups by broker alone.
            if (chkDetailedReport.IsChecked == true || chkPartyWise.IsChecked == false)
            {
                grdReportDetails.GroupBy("PartyName");
                grdReportDetails.GroupBy("BrokerName");
            }
            else
            {
                grdReportDetails.GroupBy("BrokerName");
            }
        }

        private void RealoadDgrdReportSummary()
        {
            grdReportSummary.ItemsSource = Vm.BrokerageRepoColl;
        }

        private void Execute_SearchAll_Button(object sender, RoutedEventArgs e)
        {
            LoadRecords();
        }

        private void ExportToExcel(object sender, RoutedEventArgs e)
        {
            // The grid exported follows the detail checkbox as it is now, which may differ from
            // when the data was loaded.
            if (chkDetailedReport.IsChecked == true)
            {
                UiHelper.PrintGrid(grdReportDetails, (Window)Window.GetWindow(this));
            }
            else
            {
                UiHelper.PrintGrid(grdReportSummary, (Window)Window.GetWindow(this));
            }
        }

        private void PrintReport(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            DevExpress.XtraReports.UI.XtraReport reportHeader = Utility.Instance.CreatePrintableReport();
            List<company_Info> result = new List<company_Info>();
            result.Add(Utility.Instance.GetCompanyInfo());

            // Company info is wrapped in a one-item list so it can be bound as a band DataSource,
            // and its print date is set to now.
            company_Info pr = result.FirstOrDefault();
            pr.PrintDate = DateTime.Now;
            // The layout stream id depends on the detail checkbox; both layouts must contain the
            // two bands named below.
            if (chkDetailedReport.IsChecked == true)
            {
                Stream SourceStream = Utility.Instance.GetReportStream(30);
                reportHeader.LoadLayout(SourceStream);
            }
            else
            {
                Stream SourceStream = Utility.Instance.GetReportStream(31);
                reportHeader.LoadLayout(SourceStream);
            }
            (reportHeader.Bands["DetailReport1"] as DevExpress.XtraReports.UI.DetailReportBand).DataSource = result;
            (reportHeader.Bands["DetailReport"] as DevExpress.XtraReports.UI.DetailReportBand).DataSource = Vm.BrokerageRepoColl;

            DxPreview Preview = DxPreview.GetInstance();
            // The document is generated before it is handed to the shared preview window, which is
            // then shown and brought to the front.
            reportHeader.CreateDocument();
            Preview.PreviewControl.DocumentSource = reportHeader;
            Preview.Visible = true;
            Preview.Activate();
        }
    }
}
