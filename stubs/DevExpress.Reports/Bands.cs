// Stand-in for the DevExpress.XtraReports.UI bands and reports (Band kinds, XtraReportBase, DetailReportBand,
// XtraReport): a report keeps its bands, data source, parameters and calculated fields; CreateDocument runs
// the plain renderer (ReportRenderer) and keeps the text it produced as the document's page.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using DevExpress.Drawing;
using DevExpress.Drawing.Printing;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.Native;
using DevExpress.XtraReports.Parameters;

namespace DevExpress.XtraReports.UI
{
    public enum BandKind { TopMargin, ReportHeader, PageHeader, Detail, DetailReport, ReportFooter, PageFooter, BottomMargin }

    public class HierarchyPrintOptions
    {
        public float Indent { get; set; }
    }

    public class Band : XRControl
    {
        float height;
        public override float HeightF { get => height; set => height = value; }
        public virtual BandKind BandKind => BandKind.Detail;
        public HierarchyPrintOptions HierarchyPrintOptions { get; } = new HierarchyPrintOptions();
    }

    public class TopMarginBand : Band { public override BandKind BandKind => BandKind.TopMargin; }
    public class BottomMarginBand : Band { public override BandKind BandKind => BandKind.BottomMargin; }
    public class PageHeaderBand : Band { public override BandKind BandKind => BandKind.PageHeader; }
    public class PageFooterBand : Band { public override BandKind BandKind => BandKind.PageFooter; }
    public class ReportHeaderBand : Band { public override BandKind BandKind => BandKind.ReportHeader; }
    public class ReportFooterBand : Band { public override BandKind BandKind => BandKind.ReportFooter; }

    public class DetailBand : Band
    {
        public override BandKind BandKind => BandKind.Detail;
        /// <summary>The band's multi-column settings (the plain renderer prints one column).</summary>
        public MultiColumn MultiColumn { get; } = new MultiColumn();
    }

    public class MultiColumn
    {
        /// <summary>The gap between columns, in report units.</summary>
        public float ColumnSpacing { get; set; }
    }

    public class BandCollection : IList<Band>, IList
    {
        readonly List<Band> items = new List<Band>();
        readonly XtraReportBase owner;
        internal BandCollection(XtraReportBase owner) { this.owner = owner; }
        public Band this[int index] { get => items[index]; set => items[index] = value; }
        object IList.this[int index] { get => items[index]; set => items[index] = (Band)value; }
        public Band this[string name] => items.FirstOrDefault(b => b.Name == name);
        public Band this[BandKind kind] => items.FirstOrDefault(b => b.BandKind == kind);
        public int Count => items.Count;
        public bool IsReadOnly => false;
        public bool IsFixedSize => false;
        public object SyncRoot => this;
        public bool IsSynchronized => false;
        public void Add(Band item)
        {
            if (item == null || items.Contains(item)) return;
            items.Add(item);
            owner.Controls.Add(item);
        }
        public void AddRange(Band[] bands) { foreach (var b in bands) Add(b); }
        public void Clear() { foreach (var b in items) owner.Controls.Remove(b); items.Clear(); }
        public bool Contains(Band item) => items.Contains(item);
        public void CopyTo(Band[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);
        public IEnumerator<Band> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
        public int IndexOf(Band item) => items.IndexOf(item);
        public void Insert(int index, Band item) { items.Insert(index, item); owner.Controls.Add(item); }
        public bool Remove(Band item) { owner.Controls.Remove(item); return items.Remove(item); }
        public void RemoveAt(int index) => Remove(items[index]);
        int IList.Add(object value) { Add((Band)value); return items.Count - 1; }
        bool IList.Contains(object value) => items.Contains(value as Band);
        int IList.IndexOf(object value) => items.IndexOf(value as Band);
        void IList.Insert(int index, object value) => Insert(index, (Band)value);
        void IList.Remove(object value) => Remove(value as Band);
        void ICollection.CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
    }

    /// <summary>A report or a detail report band: bands over a data source.</summary>
    public class XtraReportBase : Band
    {
        public XtraReportBase() { Bands = new BandCollection(this); }
        public BandCollection Bands { get; }
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public object DataAdapter { get; set; }
        public string FilterString { get; set; }
    }

    public class DetailReportBand : XtraReportBase
    {
        public override BandKind BandKind => BandKind.DetailReport;
    }

    /// <summary>Page margins of a report; designer code gives them as DXMargins or System.Drawing.Printing.Margins.</summary>
    public class ReportMargins
    {
        public ReportMargins(float left, float right, float top, float bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public float Left { get; set; }
        public float Right { get; set; }
        public float Top { get; set; }
        public float Bottom { get; set; }
        public static implicit operator ReportMargins(DXMargins m) => m == null ? null : new ReportMargins(m.Left, m.Right, m.Top, m.Bottom);
        public static implicit operator ReportMargins(System.Drawing.Printing.Margins m) => m == null ? null : new ReportMargins(m.Left, m.Right, m.Top, m.Bottom);
        public static implicit operator DXMargins(ReportMargins m) => m == null ? null : new DXMargins(m.Left, m.Right, m.Top, m.Bottom);
        public static implicit operator System.Drawing.Printing.Margins(ReportMargins m) => m == null ? null : new System.Drawing.Printing.Margins((int)m.Left, (int)m.Right, (int)m.Top, (int)m.Bottom);
    }

    public class ComponentStorage : List<IComponent>
    {
        public void AddRange(IComponent[] components) => base.AddRange(components);
    }

    public class WatermarkCollection : List<DevExpress.XtraPrinting.Drawing.Watermark>
    {
        public void AddRange(DevExpress.XtraPrinting.Drawing.Watermark[] marks) => base.AddRange(marks);
    }

    public partial class XtraReport : XtraReportBase, ISupportInitialize
    {
        public XtraReport() { }

        public ParameterCollection Parameters { get; } = new ParameterCollection();
        public CalculatedFieldCollection CalculatedFields { get; } = new CalculatedFieldCollection();
        public XRControlStyleSheet StyleSheet { get; } = new XRControlStyleSheet();
        public ComponentStorage ComponentStorage { get; } = new ComponentStorage();
        public ParameterPanelLayoutItemCollection ParameterPanelLayoutItems { get; } = new ParameterPanelLayoutItemCollection();
        public WatermarkCollection Watermarks { get; } = new WatermarkCollection();
        public DevExpress.XtraPrinting.Drawing.Watermark Watermark => PrintingSystem.Watermark;

        public ReportMargins Margins { get; set; } = new ReportMargins(100, 100, 100, 100);
        public DXPaperKind PaperKind { get; set; } = DXPaperKind.Letter;
        public int PageWidth { get; set; } = 850;
        public int PageHeight { get; set; } = 1100;
        public bool Landscape { get; set; }
        public ReportUnit ReportUnit { get; set; }
        public RightToLeftLayout RightToLeftLayout { get; set; }
        public string Version { get; set; }
        public bool ShowPrintMarginsWarning { get; set; } = true;
        public bool ShowPrintStatusDialog { get; set; } = true;
        public float SnapGridSize { get; set; }
        public bool RequestParameters { get; set; } = true;
        public string PrinterName { get; set; }
        public string DisplayName { get; set; }
        public PrintingSystemBase PrintingSystem { get; } = new PrintingSystem();
        public PageList Pages => PrintingSystem.Pages;

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>Renders the report: fills each bound control from the data rows and parameters.</summary>
        public void CreateDocument()
        {
            var lines = ReportRenderer.Render(this);
            PrintingSystem.Pages.Clear();
            PrintingSystem.Pages.Add(new Page(lines));
        }
        public void CreateDocument(bool buildPagesInBackground) => CreateDocument();

        void EnsureDocument() { if (PrintingSystem.Pages.Count == 0) CreateDocument(); }

        public void ShowPreview() { EnsureDocument(); new DevExpress.XtraPrinting.Preview.PrintPreviewFormEx { PrintingSystem = PrintingSystem }.Show(); }
        public void ShowPreviewDialog() { EnsureDocument(); using (var f = new DevExpress.XtraPrinting.Preview.PrintPreviewFormEx { PrintingSystem = PrintingSystem }) f.ShowDialog(); }

        /// <summary>Sends the document to the printer stand-in (see PrinterSpool).</summary>
        public void Print() => Print(PrinterName);
        public void Print(string printerName) { EnsureDocument(); PrinterSpool.Print(PrintingSystem, string.IsNullOrEmpty(printerName) ? PrinterName : printerName); }

        public void ExportToPdf(string path) { EnsureDocument(); PrintingSystem.ExportToPdf(path); }
        public void ExportToPdf(Stream stream) { EnsureDocument(); PrintingSystem.ExportToPdf(stream); }
        public void ExportToPdf(string path, PdfExportOptions options) => ExportToPdf(path);
        public void ExportToPdf(Stream stream, PdfExportOptions options) => ExportToPdf(stream);
        public void ExportToXlsx(string path) { EnsureDocument(); PrintingSystem.ExportToXlsx(path); }
        public void ExportToXlsx(Stream stream) { EnsureDocument(); PrintingSystem.ExportToXlsx(stream); }
        public void ExportToXlsx(string path, XlsxExportOptions options) { EnsureDocument(); PrintingSystem.ExportToXlsx(path, options); }
        public void ExportToXlsx(Stream stream, XlsxExportOptions options) { EnsureDocument(); PrintingSystem.ExportToXlsx(stream, options); }
        public void ExportToXls(string path) { EnsureDocument(); PrintingSystem.ExportToXls(path); }
        public void ExportToXls(Stream stream) { EnsureDocument(); PrintingSystem.ExportToXls(stream); }
        public void ExportToDocx(string path) { EnsureDocument(); PrintingSystem.ExportToDocx(path); }
        public void ExportToDocx(Stream stream) { EnsureDocument(); PrintingSystem.ExportToDocx(stream); }
        public void ExportToDocx(Stream stream, DocxExportOptions options) => ExportToDocx(stream);
        public void ExportToCsv(string path) { EnsureDocument(); PrintingSystem.ExportToCsv(path); }
        public void ExportToCsv(Stream stream) { EnsureDocument(); PrintingSystem.ExportToCsv(stream); }
    }

    /// <summary>The printer stand-in: a printed document is written as a text file into the spool folder
    /// (DEVEXPRESS_PRINT_SPOOL, or dxreports-spool in the temp folder), named after the printer.</summary>
    internal static class PrinterSpool
    {
        static int counter;
        public static string Print(PrintingSystemBase ps, string printerName)
        {
            var dir = Environment.GetEnvironmentVariable("DEVEXPRESS_PRINT_SPOOL");
            if (string.IsNullOrEmpty(dir)) dir = Path.Combine(Path.GetTempPath(), "dxreports-spool");
            Directory.CreateDirectory(dir);
            var name = string.IsNullOrEmpty(printerName) ? "default" : string.Concat(printerName.Select(c => Path.GetInvalidFileNameChars().Contains(c) ? '_' : c));
            var path = Path.Combine(dir, name + "-" + DateTime.Now.ToString("yyyyMMddHHmmssfff") + "-" + System.Threading.Interlocked.Increment(ref counter) + ".txt");
            var doc = ps.RaiseStartPrint(printerName);
            int copies = Math.Max((int)doc.PrinterSettings.Copies, 1);
            var lines = Enumerable.Repeat(ps.AllLines, copies).SelectMany(l => l).ToArray();
            File.WriteAllLines(path, lines, new System.Text.UTF8Encoding(false));
            return path;
        }
    }
}
