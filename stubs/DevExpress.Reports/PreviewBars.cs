// Stand-in for the DevExpress print-preview ribbon parts (XtraPrinting.Preview PrintPreviewRibbonPageGroup,
// PrintPreviewBarItem) that SelvaVan's report screens declare: plain ribbon groups and bar buttons carrying
// the preview command they stand for; their clicks reach the program's own handlers.
using DevExpress.XtraBars;
using DevExpress.XtraBars.Ribbon;

namespace DevExpress.XtraPrinting
{
    public enum PrintingSystemCommand
    {
        None, Print, PrintDirect, PageSetup, Scale, Zoom, ZoomIn, ZoomOut, ViewWholePage, ShowFirstPage, ShowPrevPage,
        ShowNextPage, ShowLastPage, ExportPdf, ExportXlsx, ExportFile, SendFile, ClosePreview, Parameters, Find
    }
}

namespace DevExpress.XtraPrinting.Preview
{
    public enum PrintPreviewRibbonPageGroupKind { Print, PageSetup, Navigation, Zoom, Background, Export, Document, Close }

    public class PrintPreviewRibbonPageGroup : RibbonPageGroup
    {
        public PrintPreviewRibbonPageGroup() { }
        public PrintPreviewRibbonPageGroup(string text) : base(text) { }
        public PrintPreviewRibbonPageGroupKind Kind { get; set; }
    }

    public class PrintPreviewBarItem : BarButtonItem
    {
        public PrintPreviewBarItem() { }
        public PrintingSystemCommand Command { get; set; }
    }
}
