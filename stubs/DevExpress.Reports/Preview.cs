// Stand-in for the DevExpress print preview (DocumentView.Controls.DocumentViewerBase, XtraPrinting.Control
// PrintControl, XtraPrinting.Preview DocumentViewer and PrintPreviewFormEx) and the report tools
// (ReportPrintTool, ReportDesignTool): plain Windows Forms controls showing a document's rendered text in a
// read-only text box.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;

namespace DevExpress.DocumentView.Controls
{
    /// <summary>The base of the document viewers: how many pages it shows side by side.</summary>
    public class DocumentViewerBase : UserControl
    {
        public PageViewMode PageViewMode { get; private set; } = PageViewMode.SinglePage;
        public int PageColumns { get; private set; } = 1;
        public int PageRows { get; private set; } = 1;

        public void SetPageView(int columns, int rows) { PageColumns = columns; PageRows = rows; }
        public void SetPageView(PageViewMode mode) { PageViewMode = mode; }
        public void SetPageView(PageViewMode mode, int value) { PageViewMode = mode; PageColumns = value; }
    }
}

// PrintControl sits in DevExpress.XtraPrinting.Preview here, not in a namespace DevExpress.XtraPrinting.Control: such
// a namespace would take the name "Control" from System.Windows.Forms.Control in every VB file that imports
// DevExpress.XtraPrinting (SelvaVan's GuardForm declares "For Each ctrl As Control" there). No caller names it.
namespace DevExpress.XtraPrinting.Preview
{
    using DevExpress.DocumentView.Controls;

    /// <summary>Shows the text of a printing system's document.</summary>
    public class PrintControl : DocumentViewerBase
    {
        readonly TextBox box;
        PrintingSystemBase printingSystem;

        public PrintControl()
        {
            box = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill, Font = new Font(FontFamily.GenericMonospace, 9f) };
            Controls.Add(box);
        }

        public PrintingSystemBase PrintingSystem
        {
            get => printingSystem;
            set { printingSystem = value; RefreshText(); }
        }

        public float Zoom { get; set; } = 1f;

        /// <summary>The text the control shows.</summary>
        public string DocumentText => box.Text;

        internal void RefreshText()
        {
            var text = printingSystem?.Document.Text ?? "";
            box.Text = text.Replace("\r\n", "\n").Replace("\n", Environment.NewLine);
        }
    }
}

namespace DevExpress.XtraPrinting.Preview
{
    /// <summary>A print control with a document source: a report (rendered on demand) or a printing system.</summary>
    public class DocumentViewer : PrintControl
    {
        object documentSource;

        [DefaultValue(null)]
        public object DocumentSource
        {
            get => documentSource;
            set
            {
                documentSource = value;
                switch (value)
                {
                    case XtraReport report:
                        if (report.PrintingSystem.Pages.Count == 0) report.CreateDocument();
                        PrintingSystem = report.PrintingSystem;
                        break;
                    case PrintingSystemBase ps:
                        PrintingSystem = ps;
                        break;
                    default:
                        PrintingSystem = null;
                        break;
                }
            }
        }

    }

    /// <summary>The preview window: a form with a print control.</summary>
    public class PrintPreviewFormEx : Form
    {
        public PrintPreviewFormEx()
        {
            Text = "Preview";
            Size = new Size(900, 700);
            PrintControl = new PrintControl { Dock = DockStyle.Fill };
            Controls.Add(PrintControl);
        }
        public PrintControl PrintControl { get; }
        public PrintingSystemBase PrintingSystem
        {
            get => PrintControl.PrintingSystem;
            set => PrintControl.PrintingSystem = value;
        }
        protected override void OnShown(EventArgs e) { PrintControl.RefreshText(); base.OnShown(e); }
    }
}

namespace DevExpress.XtraReports.UI
{
    using DevExpress.XtraPrinting.Preview;

    public class ReportPrintTool : IDisposable
    {
        public ReportPrintTool(XtraReport report) : this(report, true) { }
        public ReportPrintTool(XtraReport report, bool createDocumentIfEmpty)
        {
            Report = report;
            PreviewForm = new PrintPreviewFormEx { PrintingSystem = report.PrintingSystem };
        }
        public XtraReport Report { get; }
        public PrintPreviewFormEx PreviewForm { get; }
        public PrintingSystemBase PrintingSystem => Report.PrintingSystem;

        void Ensure()
        {
            if (PrintingSystem.Pages.Count == 0) Report.CreateDocument();
            PreviewForm.PrintingSystem = Report.PrintingSystem;
        }

        public void ShowPreview() { Ensure(); PreviewForm.Show(); }
        public void ShowPreviewDialog() { Ensure(); PreviewForm.ShowDialog(); }
        public void Print() { Ensure(); Report.Print(); }
        public void Print(string printerName) { Ensure(); Report.Print(printerName); }
        public void ClosePreview() => PreviewForm.Close();
        public void Dispose() => PreviewForm.Dispose();
    }

    /// <summary>The report designer cannot be had here; the design tool shows the report's preview.</summary>
    public class ReportDesignTool : IDisposable
    {
        public ReportDesignTool(XtraReport report) { Report = report; }
        public XtraReport Report { get; }
        public void ShowDesignerDialog() => Report.ShowPreviewDialog();
        public void Dispose() { }
    }
}
