/*
 * Builds a material movement report page: the user picks a date range and optional direction and
 * party filters, the reporting service fills the grid, and the grid or a designed report can be
 * printed. The constructor obtains and binds the view model, and the Loaded handler sets up the
 * grid and default dates. Extract turns the checkbox and combo selections into a filter string,
 * loads the rows and enables printing. OnPrintClick reads the grid's current ItemsSource, so it
 * prints whatever the last Extract loaded.
 */
using Business.Data;
using DevExpress.Data;
using DevExpress.Xpf.Bars;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.Reports
{
    public partial class MaterialMovementReport : Page
    {
        private MaterialMovementViewModel _vm;

        /// <summary>
        /// Set once in the constructor through the private setter and used as the DataContext on
        /// load.
        /// </summary>
        public MaterialMovementViewModel ViewModel2
        {
            get { return _vm; }
            private set { _vm = value; }
        }

        //Constructor
        public MaterialMovementReport()

        {
            InitializeComponent();
            this.ViewModel2 = ViewModelFactory.GetMaterialMovementViewModel();
            ViewModelBinder.Bind(this, this.ViewModel2);

            //Loaded event handler
            this.Loaded += new RoutedEventHandler(OnLoadUserControl);
        }

        private void OnLoadUserControl(object sender, RoutedEventArgs e)
        {
            DataContext = ViewModel2;
            UiHelper.UpdateLabelLayout(this);
            // Adds a sum total to the grid's footer for the field named by the resource string.
            this.grdReportDetails.TotalSummary.Add(SummaryItemType.Sum, ResourceTable.GetString(24116));

            // Defaults the start date to the first day of the login month, so a login on the 17th
            // gives the 1st of that month.
            this.txtFromDate.EditValue = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);

            UiHelper.ApplyColumnSettings(this.grdReportDetails);
        }



        void Extract()
        {
            string sql = "";

            // The combined clause is tested first, so checking both boxes yields one joined
            // condition rather than either single one.
            if ((bool)chkTransferredFrom.IsChecked && (bool)chkTransferredTo.IsChecked)
                sql = string.Concat(sql, ResourceTable.GetString(24120), ConstantProvider.DecodeInt(9).ToString(), ResourceTable.GetString(24191), ConstantProvider.DecodeInt(10).ToString(), ResourceTable.GetString(24189));
            else if ((bool)chkTransferredFrom.IsChecked)
                sql = sql + ResourceTable.GetString(24131) + ConstantProvider.DecodeInt(9).ToString();
            else if ((bool)chkTransferredTo.IsChecked)
                sql = sql + ResourceTable.GetString(24235) + ConstantProvider.DecodeInt(9).ToString();

            if ((bool)chkParty.IsChecked)
            {
                // A checked party box with no selection adds no party condition.
                if (cmbParty.SelectedItem != null)
                {
                    // This appends, so a selected party is added to any direction
                    // filter built above and both filters are sent.
                    sql = sql + ResourceTable.GetString(24211) + Convert.ToInt64(cmbParty.SelectedItem);
                }
            }

            UiHelper.BeginBusyCheck();

            grdReportDetails.ItemsSource =
                ReportingServiceClient.Instance.GetMaterialMovementReports(this.txtFromDate.DateTime, this.txtToDate.DateTime, sql);
            // Runs after each load and hides the column named by the resource string.
            SingletonHolder475.SetColumnVisible(grdReportDetails, grdReportDetails.Columns[ResourceTable.GetString(24290)], false);
            btnPrint.IsEnabled = true;
        }

        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            Extract();
        }

        private void OnGridPrintClick(object sender, ItemClickEventArgs e)
        {
            UiHelper.PrintGrid(this.grdReportDetails, Window.GetWindow(this));
        }

        private void OnPrintClick(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            Stream layout = Utility.Instance.GetReportStream(ConstantProvider.DecodeInt(135));
            XtraReport report = Utility.Instance.CreatePrintableReport();
            report.LoadLayout(layout);

            // The report's first band receives this one-item list of company info, with the chosen
            // dates set on that item.
            var companies = new List<company_Info>();
            companies.Add(Utility.Instance.GetCompanyInfo());
            companies.FirstOrDefault().FromDate = this.txtFromDate.DateTime;
            companies.FirstOrDefault().ToDate = this.txtToDate.DateTime;

            (report.Bands[ResourceTable.GetString(24293)] as DetailReportBand).DataSource = companies;
            (report.Bands[ResourceTable.GetString(24314)] as DetailReportBand).DataSource = this.grdReportDetails.ItemsSource;

            var prev = DxPreview.GetInstance();
            // The document is generated before it is handed to the preview, and ShowDialog blocks
            // until the preview closes.
            report.CreateDocument();
            prev.PreviewControl.DocumentSource = report;
            prev.ShowMaximizeButton = true;
            prev.ShowDialog();
        }
    }
}
