/*
 * Lets a user pick a date range and material options, fetch stock journal rows from the reporting
 * service, view them in a grid and print them. The constructor attaches the view model; the Loaded
 * handler sets default dates and the grid summary. The extract button builds a criteria string,
 * stores the query result on the view model and binds it to the grid, which also enables the print
 * button. Printing loads a report layout and fills one band with company details and another with
 * the grid's current data.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Business.Data;
using DevExpress.Data;
using DevExpress.Xpf.Grid;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;

namespace InventoryPlus.Views.Reports;

/// <summary>
///     Interaction logic for StockJournalReport.xaml
/// </summary>
public partial class StockJournalReport : Page
{
    public StockJournalReport()
    {
        InitializeComponent();
        Vm = ViewModelFactory.GetGeneralLedgerViewModel();
        DataContext = Vm;
        Loaded += StockJournalReport_Loaded;
    }

    public GeneralLedgerViewModel Vm { get; set; }

    private void StockJournalReport_Loaded(object sender, RoutedEventArgs e)
    {
        DataContext = Vm;
        UiHelper.ApplyColumnSettings(grdReportDetails);
        // The from date defaults to the first day of the login date's month, so a login date of 17
        // March gives 1 March.
        txtFromDate.EditValue = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
        grdReportDetails.TotalSummary.Add(SummaryItemType.Sum, ResourceTable.GetString(22330));
        Vm.LoadContent();
        UiHelper.UpdateLabelLayout(this);
    }

    private void SearchDataByCriteria()
    {
        string? t = ResourceTable.GetString(22334) + 1;
        // If both boxes are checked, one combined criterion is appended; if only one is checked,
        // that box's own criterion is appended; if neither is checked, the string keeps only its
        // prefix.
        if ((chkSourceMaterial.IsChecked == true) && (chkTargetMaterial.IsChecked == true))
        {
            t += ResourceTable.GetString(22284);
        }
        else
        {
            if (chkSourceMaterial.IsChecked == true)
            {
                t += ResourceTable.GetString(22389);
            }
            else if (chkTargetMaterial.IsChecked == true)
            {
                t += ResourceTable.GetString(22346);
            }
        }
        UiHelper.BeginBusyCheck();
        // The result replaces the view model's collection, and the grid shows it only after
        // BindingDataToReport rebinds it.
        Vm.StockRegisterColl = ReportingServiceClient.Instance.GetStockJournalReports(txtFromDate.DateTime,
             txtToDate.DateTime,
              t);
        BindingDataToReport();
        // Printing stays disabled until a search has filled the grid.
        btnPrint.IsEnabled = true;
        return;
    }

    private void BindingDataToReport()
    {
        dsInvoiceReport.ItemsSource = Vm.StockRegisterColl;
        SingletonHolder475.Apply(grdReportDetails, grdReportDetails.Columns[ResourceTable.GetString(22367)], false);
    }

    private void BtnExtract_OnClick(object sender, RoutedEventArgs e)
    {
        SearchDataByCriteria();
    }

    private void BtnPrint_OnClick(object sender, RoutedEventArgs e)
    {
        CreateDocument();
    }

    private void CreateDocument()
    {
        UiHelper.BeginBusyCheck();
        // The single company record is wrapped in a list so it can serve as a band data source.
        List<company_Info> companyinfo = new List<company_Info>();
        companyinfo.Add(Utility.Instance.GetCompanyInfo());
        CompanyInfoDateSetter.Set(companyinfo.FirstOrDefault(), txtFromDate.DateTime);
        CompanyInfoToDateSetter.Set(companyinfo.FirstOrDefault(), txtToDate.DateTime);
        XtraReport stockJournalReport = Utility.Instance.CreatePrintableReport();
        System.IO.Stream layout = Utility.Instance.GetReportStream(ConstantProvider.DecodeInt(90));
        stockJournalReport.LoadLayoutFromXml(layout);
        // Bands are looked up by name in the layout loaded above, so the layout must be loaded
        // before these lookups.
        DetailReportBand band1 = stockJournalReport.Bands[ResourceTable.GetString(22434)] as DetailReportBand;
        band1.DataSource = companyinfo;
        DetailReportBand band2 = stockJournalReport.Bands[ResourceTable.GetString(22455)] as DetailReportBand;
        // The detail band takes the grid's current data, so the report shows the last extracted
        // rows.
        band2.DataSource = dsInvoiceReport.Data;
        DxPreview frmPreview = DxPreview.GetInstance();
        // The document is built before it is handed to the preview window.
        stockJournalReport.CreateDocument();
        frmPreview.PreviewControl.DocumentSource = stockJournalReport;
        frmPreview.RunDesigner = true;
        frmPreview.ShowDialog();
    }

    private void BarButtonItem_ItemClick(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
    {
        UiHelper.PrintGrid(grdReportDetails, Window.GetWindow(this));
    }
}
