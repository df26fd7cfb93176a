// Stand-in for DevExpress.Xpf.Reports.UserDesigner (ReportDesigner, IReportStorage, IReportProvider, IReportSerializer,
// IReportDesignerUI) of DevExpress WPF, written from 007_InventoryPlus (ReportBuilder, InventoryPlusReportStorage): the
// designer shows the document of the report it opens (there is no layout editing in this stand-in) and hands the open
// report to its storage when asked for it by URL.
using System;
using System.Windows.Markup;
using DevExpress.Xpf.Printing;
using DevExpress.XtraReports.UI;

[assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/reports/userdesigner", "DevExpress.Xpf.Reports.UserDesigner")]

namespace DevExpress.Xpf.Reports.UserDesigner
{
    public interface IReportDesignerUI
    {
    }

    public interface IReportProvider
    {
        XtraReport GetReport(string url);
    }

    public interface IReportSerializer
    {
    }

    /// <summary>Where the designer's reports come from and go to.</summary>
    public interface IReportStorage
    {
        bool CanCreateNew();
        XtraReport CreateNew();
        XtraReport CreateNewSubreport();
        bool CanOpen();
        string Open(IReportDesignerUI reportDesignerUI);
        XtraReport Load(string url, IReportSerializer reportSerializer);
        string Save(string url, IReportProvider reportProvider, bool saveAs, string reportTitle, IReportDesignerUI reportDesignerUI);
        string GetErrorMessage(Exception exception);
    }

    public class PropertyGridOptions
    {
        public bool UseOfficeInspiredView { get; set; }
    }

    /// <summary>Shows the opened report's document; its storage saves the open report.</summary>
    public class ReportDesigner : DocumentPreviewControl, IReportDesignerUI, IReportProvider
    {
        public PropertyGridOptions PropertyGridOptions { get; } = new PropertyGridOptions();

        public IReportStorage ReportStorage { get; set; }

        public void OpenDocument(XtraReport report) => DocumentSource = report;

        XtraReport IReportProvider.GetReport(string url) => DocumentSource as XtraReport;
    }
}
