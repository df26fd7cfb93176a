// Stand-in for DevExpress.Xpf.Printing.DocumentPreviewControl / PrintableControlLink (DevExpress WPF printing), written
// from the XAML and code of 007_InventoryPlus and 012_ObroBexWpf: the preview shows its DocumentSource (a report of the
// XtraReports stand-in, or a link that prints a grid view) as the plain text of its document.
using System;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using DevExpress.Xpf.Grid;
using DevExpress.XtraReports.UI;

[assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/printing", "DevExpress.Xpf.Printing")]

namespace DevExpress.Xpf.Printing
{
    /// <summary>Something that can be shown by the preview: it makes its document text.</summary>
    public abstract class LinkBase
    {
        public bool Landscape { get; set; }
        public System.Drawing.Printing.Margins Margins { get; set; } = new System.Drawing.Printing.Margins(100, 100, 100, 100);

        /// <summary>The text of the document the link prints.</summary>
        public abstract string CreateDocumentText();

        /// <summary>The document as last built (null before CreateDocument).</summary>
        internal string DocumentText { get; private set; }

        internal event EventHandler DocumentCreated;

        /// <summary>Builds the document (at once; there is no background building here).</summary>
        public void CreateDocument(bool buildPagesInBackground = false)
        {
            DocumentText = CreateDocumentText();
            DocumentCreated?.Invoke(this, EventArgs.Empty);
        }
    }

    /// <summary>Prints a grid view: its visible columns as a header line, then one line per row.</summary>
    public class PrintableControlLink : LinkBase
    {
        public PrintableControlLink(TableView view) { View = view; }

        public TableView View { get; }

        public override string CreateDocumentText()
        {
            GridControl grid = View?.DataControl as GridControl;
            if (grid == null) return string.Empty;
            var columns = grid.Columns.Where(c => c.Visible)
                .Select((c, i) => new { Column = c, Order = c.VisibleIndex < 0 ? int.MaxValue : c.VisibleIndex, Position = i })
                .OrderBy(x => x.Order).ThenBy(x => x.Position).Select(x => x.Column).ToList();
            var text = new StringBuilder();
            text.AppendLine(string.Join("\t", columns.Select(c => Convert.ToString(c.Header ?? c.FieldName, CultureInfo.CurrentCulture))));
            for (int row = 0; row < grid.VisibleRowCount; row++)
                text.AppendLine(string.Join("\t", columns.Select(c => Convert.ToString(grid.GetCellValue(row, c), CultureInfo.CurrentCulture))));
            return text.ToString();
        }
    }

    /// <summary>Shows the document of its DocumentSource (an XtraReport or a link) as text.</summary>
    public class DocumentPreviewControl : Control
    {
        public static readonly DependencyProperty DocumentSourceProperty =
            DependencyProperty.Register(nameof(DocumentSource), typeof(object), typeof(DocumentPreviewControl),
                new PropertyMetadata(null, (d, e) => ((DocumentPreviewControl)d).UpdateDocument()));

        readonly TextBox view = new TextBox { IsReadOnly = true, FontFamily = new System.Windows.Media.FontFamily("Consolas"), HorizontalScrollBarVisibility = ScrollBarVisibility.Auto, VerticalScrollBarVisibility = ScrollBarVisibility.Auto };

        public DocumentPreviewControl()
        {
            AddVisualChild(view);
        }

        public object DocumentSource
        {
            get { return GetValue(DocumentSourceProperty); }
            set { SetValue(DocumentSourceProperty, value); }
        }

        /// <summary>Prints the document: a report through its own Print (the printer stand-in of the reports stand-in), a link's
        /// text through the WPF print dialog.</summary>
        public void Print()
        {
            switch (DocumentSource)
            {
                case XtraReport report:
                    report.Print();
                    break;
                case LinkBase link:
                    var dialog = new PrintDialog();
                    if (dialog.ShowDialog() != true) return;
                    var document = new System.Windows.Documents.FlowDocument(new System.Windows.Documents.Paragraph(new System.Windows.Documents.Run(view.Text)))
                    {
                        FontFamily = view.FontFamily,
                        PageWidth = dialog.PrintableAreaWidth,
                    };
                    dialog.PrintDocument(((System.Windows.Documents.IDocumentPaginatorSource)document).DocumentPaginator, "Document");
                    break;
            }
        }

        void OnLinkDocumentCreated(object sender, EventArgs e) => view.Text = ((LinkBase)sender).DocumentText;

        protected override int VisualChildrenCount => 1;
        protected override System.Windows.Media.Visual GetVisualChild(int index) => view;

        protected override Size MeasureOverride(Size constraint)
        {
            view.Measure(constraint);
            return view.DesiredSize;
        }

        protected override Size ArrangeOverride(Size arrangeBounds)
        {
            view.Arrange(new Rect(arrangeBounds));
            return arrangeBounds;
        }

        LinkBase shownLink;

        void UpdateDocument()
        {
            if (shownLink != null) shownLink.DocumentCreated -= OnLinkDocumentCreated;
            shownLink = DocumentSource as LinkBase;
            if (shownLink != null) shownLink.DocumentCreated += OnLinkDocumentCreated;
            switch (DocumentSource)
            {
                case XtraReport report:
                    if (report.PrintingSystem.Pages.Count == 0) report.CreateDocument();
                    view.Text = report.PrintingSystem.Document.Text;
                    break;
                case LinkBase link:
                    if (link.DocumentText == null) link.CreateDocument();
                    view.Text = link.DocumentText;
                    break;
                default:
                    view.Text = string.Empty;
                    break;
            }
        }
    }
}
