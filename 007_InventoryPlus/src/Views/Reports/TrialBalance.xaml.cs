/*
 * Shows a trial balance report page where the user picks a date and extracts rows from the
 * financial report view model into grdReport, then exports the grid or prints it through a loaded
 * report layout. Loading the page sets the date to the login date, runs the view model's load step
 * and disables export until an extract has run. Printing reads grdReport.ItemsSource, so it shows
 * the rows from the last extract, paired with company info stamped with the selected date.
 */
using System.Windows.Controls;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;
using Business.Data;
using DevExpress.Xpf.Bars;
using System.Linq;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for TrialBalance.xaml
    /// </summary>
    public partial class TrialBalance : Page
    {
        public FinancialReportViewModel Vm { get; private set; }

        private IList<company_Info> _companyInfo;

        public IList<company_Info> CompanyInfo
        {
            get { return _companyInfo; }
            set { _companyInfo = value; }
        }

        public TrialBalance()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetFinancialReportViewModel();
            DataContext = Vm;
            Loaded += TB_Loaded;
        }

        void TB_Loaded(object sender, RoutedEventArgs e)
        {
            // ReSharper disable once PossibleInvalidOperationException
            txtDate.EditValue = InventoryPlus.Library.Utility.Instance.LoginDate;
            Vm.OnLoadRFinancialReportViewModel();
            // Export starts disabled so the grid cannot be exported before any rows are extracted,
            // and BtnExtract_OnClick turns it back on.
            btnExport.IsEnabled = false;
        }

        void BtnExtract_OnClick(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var items = Vm.trial_balance(txtDate.DateTime);
            grdReport.ItemsSource = items;
            btnExport.IsEnabled = true;
            btnPrint.IsEnabled = true;
        }

        void BtnPrint_OnClick(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            // CompanyInfo is rebuilt as a one-item list on every print, replacing any list left
            // from an earlier print.
            CompanyInfo = new List<company_Info>();
            CompanyInfo.Add(InventoryPlus.Library.Utility.Instance.GetCompanyInfo());
            CompanyInfoDateSetter.SetDate(CompanyInfo.FirstOrDefault(), txtDate.DateTime);

            System.IO.Stream stream = InventoryPlus.Library.Utility.Instance.GetReportStream(ConstantProvider.DecodeInt(6));
            var report = Library.Utility.Instance.CreatePrintableReport();
            report.LoadLayout(stream);

            (report.Bands[ResourceTable.GetString(26201)] as DevExpress.XtraReports.UI.DetailReportBand).DataSource = CompanyInfo;
            (report.Bands[ResourceTable.GetString(26286)] as DevExpress.XtraReports.UI.DetailReportBand).DataSource = grdReport.ItemsSource;

            DxPreview preview = DxPreview.GetInstance();

            // CreateDocument runs only after both band data sources are set, so the generated
            // pages hold the company info and the grid rows.
            report.CreateDocument();
            preview.PreviewControl.DocumentSource = report;

            preview.BringToFront();
            preview.ShowPreview();
        }

        private void BtnExport_ItemClick(object sender, ItemClickEventArgs e)
        {
            UiHelper.PrintGrid(grdReport, Window.GetWindow(this));
        }

        private void gv_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            
        }
        
        private void gv_OnPreviewKeyDown(object sender, KeyEventArgs e)
        {
           
        }
    }
}
