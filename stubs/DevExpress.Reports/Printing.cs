// Stand-in for DevExpress.XtraPrinting: the printing system, its document and pages, export options and
// the layout value types reports use. A document here is plain text: one Page holds the lines a report
// rendered; exports write that text as a plain PDF, a worksheet, a Word document or CSV.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;

namespace DevExpress.XtraPrinting
{
    public enum TextAlignment
    {
        TopLeft = 1, TopCenter = 2, TopRight = 4, MiddleLeft = 16, MiddleCenter = 32, MiddleRight = 64,
        BottomLeft = 256, BottomCenter = 512, BottomRight = 1024, TopJustify = 2048, MiddleJustify = 4096, BottomJustify = 8192
    }

    [Flags]
    public enum BorderSide { None = 0, Left = 1, Top = 2, Right = 4, Bottom = 8, All = 15 }

    public enum ImageSizeMode { Normal, StretchImage, AutoSize, CenterImage, ZoomImage, Squeeze, Cover, Tile }

    public enum PageViewMode { SinglePage, PageWidth, Wide, Columns, TwoPages }

    public struct PaddingInfo
    {
        public PaddingInfo(int all) : this(all, all, all, all) { }
        public PaddingInfo(int left, int right, int top, int bottom) : this(left, right, top, bottom, 100f) { }
        public PaddingInfo(int left, int right, int top, int bottom, float dpi)
        { Left = left; Right = right; Top = top; Bottom = bottom; Dpi = dpi; }
        public PaddingInfo(int all, float dpi) : this(all, all, all, all, dpi) { }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
        public float Dpi { get; set; }
        public int All { get => Left; set { Left = Right = Top = Bottom = value; } }
        public static readonly PaddingInfo Empty = new PaddingInfo(0, 0, 0, 0);
    }

    /// <summary>One page of a rendered document: the plain text lines the report produced.</summary>
    public class Page
    {
        public Page(IEnumerable<string> lines) { Lines = new List<string>(lines); }
        public IList<string> Lines { get; }
        public string Text => string.Join(Environment.NewLine, Lines);
        public int Index { get; internal set; }
    }

    public class PageList : IList<Page>
    {
        readonly List<Page> items = new List<Page>();
        public Page this[int index] { get => items[index]; set => items[index] = value; }
        public int Count => items.Count;
        public bool IsReadOnly => false;
        public void Add(Page item) { items.Add(item); Renumber(); }
        public void AddRange(IEnumerable pages) { foreach (Page p in pages.Cast<Page>().ToList()) items.Add(p); Renumber(); }
        public void Insert(int index, Page item) { items.Insert(index, item); Renumber(); }
        public bool Remove(Page item) { var r = items.Remove(item); Renumber(); return r; }
        public void RemoveAt(int index) { items.RemoveAt(index); Renumber(); }
        public void Clear() => items.Clear();
        public bool Contains(Page item) => items.Contains(item);
        public int IndexOf(Page item) => items.IndexOf(item);
        public void CopyTo(Page[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);
        public IEnumerator<Page> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
        public Page First => items.FirstOrDefault();
        public Page Last => items.LastOrDefault();
        void Renumber() { for (int i = 0; i < items.Count; i++) items[i].Index = i; }
    }

    /// <summary>The document a printing system holds: its pages and the print settings callers set.</summary>
    public class Document
    {
        readonly PrintingSystemBase owner;
        internal Document(PrintingSystemBase owner) { this.owner = owner; }
        public float ScaleFactor { get; set; } = 1f;
        public int AutoFitToPagesWidth { get; set; }
        public string Name { get; set; }
        public bool IsEmpty => owner.Pages.Count == 0;
        /// <summary>The whole rendered text (all pages, one after another).</summary>
        public string Text => string.Join(Environment.NewLine, owner.Pages.Select(p => p.Text));
    }

    public class PrintingSystemBase : Component
    {
        public PrintingSystemBase() { Document = new Document(this); }
        public PrintingSystemBase(IContainer container) : this() { container?.Add(this); }
        public PageList Pages { get; } = new PageList();
        public Document Document { get; }
        public bool ShowMarginsWarning { get; set; } = true;
        public bool ShowPrintStatusDialog { get; set; } = true;
        public bool ContinuousPageNumbering { get; set; }
        public DevExpress.XtraPrinting.Drawing.PageWatermark Watermark { get; } = new DevExpress.XtraPrinting.Drawing.PageWatermark();

        /// <summary>Raised when printing starts; handlers may change the print document's settings (printer, copies).</summary>
        public event PrintDocumentEventHandler StartPrint;
        internal System.Drawing.Printing.PrintDocument RaiseStartPrint(string printerName)
        {
            var doc = new System.Drawing.Printing.PrintDocument { DocumentName = Document.Name ?? "Document" };
            // Under Mono, naming a printer the print system does not know throws; the spool keeps the name anyway.
            if (!string.IsNullOrEmpty(printerName)) { try { doc.PrinterSettings.PrinterName = printerName; } catch (Exception) { } }
            StartPrint?.Invoke(this, new PrintDocumentEventArgs(doc));
            return doc;
        }

        /// <summary>The printed lines: a line naming the watermark text, if any, then the pages.</summary>
        internal string[] AllLines
        {
            get
            {
                var lines = Pages.SelectMany(p => p.Lines);
                if (!string.IsNullOrEmpty(Watermark.Text)) lines = new[] { "*** " + Watermark.Text + " ***" }.Concat(lines);
                return lines.ToArray();
            }
        }

        public void ExportToPdf(string path) => PlainExport.Pdf(AllLines, path, null);
        public void ExportToPdf(Stream stream) => PlainExport.Pdf(AllLines, stream, null);
        public void ExportToPdf(string path, PdfExportOptions options) => PlainExport.Pdf(AllLines, path, options);
        public void ExportToPdf(Stream stream, PdfExportOptions options) => PlainExport.Pdf(AllLines, stream, options);
        public void ExportToDocx(string path) => PlainExport.Docx(AllLines, path);
        public void ExportToDocx(Stream stream) => PlainExport.Docx(AllLines, stream);
        public void ExportToXlsx(string path) => PlainExport.Xlsx(AllLines, path);
        public void ExportToXlsx(Stream stream) => PlainExport.Xlsx(AllLines, stream);
        public void ExportToXlsx(string path, XlsxExportOptions options) => PlainExport.Xlsx(AllLines, path);
        public void ExportToXlsx(Stream stream, XlsxExportOptions options) => PlainExport.Xlsx(AllLines, stream);
        public void ExportToXls(string path) => PlainExport.Xlsx(AllLines, path);
        public void ExportToXls(Stream stream) => PlainExport.Xlsx(AllLines, stream);
        public void ExportToCsv(string path) => PlainExport.Csv(AllLines, path);
        public void ExportToCsv(Stream stream) => PlainExport.Csv(AllLines, stream);
    }

    public class PrintingSystem : PrintingSystemBase
    {
        public PrintingSystem() { }
        public PrintingSystem(IContainer container) : base(container) { }
    }

    public class ExportOptionsBase { }
    public enum PdfJpegImageQuality { Lowest, Low, Medium, High, Highest }
    public class PdfDocumentOptions
    {
        public string Application { get; set; }
    }
    public class PdfExportOptions : ExportOptionsBase
    {
        public PdfJpegImageQuality ImageQuality { get; set; } = PdfJpegImageQuality.Highest;
        public PdfDocumentOptions DocumentOptions { get; } = new PdfDocumentOptions();
    }

    public class PrintDocumentEventArgs : EventArgs
    {
        public PrintDocumentEventArgs(System.Drawing.Printing.PrintDocument printDocument) { PrintDocument = printDocument; }
        public System.Drawing.Printing.PrintDocument PrintDocument { get; }
    }
    public delegate void PrintDocumentEventHandler(object sender, PrintDocumentEventArgs e);
    public class XlsxExportOptions : ExportOptionsBase
    {
        public bool ShowGridLines { get; set; }
        public bool RawDataMode { get; set; }
    }
    public class DocxExportOptions : ExportOptionsBase
    {
    }

    /// <summary>Writes rendered lines in the plain formats the exports offer.</summary>
    internal static class PlainExport
    {
        static void ToFile(string path, Action<Stream> write)
        {
            var dir = Path.GetDirectoryName(Path.GetFullPath(path));
            if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
            using (var fs = File.Create(path)) write(fs);
        }

        public static void Csv(string[] lines, string path) => ToFile(path, s => Csv(lines, s));
        public static void Csv(string[] lines, Stream stream)
        {
            var sb = new StringBuilder();
            foreach (var line in lines)
                sb.AppendLine(string.Join(",", line.Split('\t').Select(c => "\"" + c.Replace("\"", "\"\"") + "\"")));
            var bytes = new UTF8Encoding(true).GetBytes(sb.ToString());
            stream.Write(bytes, 0, bytes.Length);
        }

        public static void Xlsx(string[] lines, string path) => ToFile(path, s => Xlsx(lines, s));
        public static void Xlsx(string[] lines, Stream stream)
        {
            using (var wb = new ClosedXML.Excel.XLWorkbook())
            {
                var ws = wb.Worksheets.Add("Sheet1");
                for (int r = 0; r < lines.Length; r++)
                {
                    var cells = lines[r].Split('\t');
                    for (int c = 0; c < cells.Length; c++) ws.Cell(r + 1, c + 1).Value = cells[c];
                }
                wb.SaveAs(stream);
            }
        }

        public static void Docx(string[] lines, string path) => ToFile(path, s => Docx(lines, s));
        public static void Docx(string[] lines, Stream stream)
        {
            var ms = new MemoryStream();
            using (var doc = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Create(ms, DocumentFormat.OpenXml.WordprocessingDocumentType.Document))
            {
                var main = doc.AddMainDocumentPart();
                var body = new DocumentFormat.OpenXml.Wordprocessing.Body();
                foreach (var line in lines)
                    body.AppendChild(new DocumentFormat.OpenXml.Wordprocessing.Paragraph(new DocumentFormat.OpenXml.Wordprocessing.Run(
                        new DocumentFormat.OpenXml.Wordprocessing.Text(line) { Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve })));
                main.Document = new DocumentFormat.OpenXml.Wordprocessing.Document(body);
            }
            ms.Position = 0;
            ms.CopyTo(stream);
        }

        /// <summary>A plain PDF: A4 pages of text lines in Helvetica (characters outside Latin-1 become '?').</summary>
        public static void Pdf(string[] lines, string path, PdfExportOptions options) => ToFile(path, s => Pdf(lines, s, options));
        public static void Pdf(string[] lines, Stream stream, PdfExportOptions options)
        {
            const int perPage = 60;
            var pages = new List<string[]>();
            for (int i = 0; i < Math.Max(1, lines.Length); i += perPage) pages.Add(lines.Skip(i).Take(perPage).ToArray());
            var enc = Encoding.GetEncoding(28591);
            var objects = new List<string>();
            // 1 catalog, 2 pages, 3 font, then (page, content) pairs
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>");
            var kids = string.Join(" ", pages.Select((p, i) => (4 + 2 * i) + " 0 R"));
            objects.Add("<< /Type /Pages /Kids [" + kids + "] /Count " + pages.Count + " >>");
            objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>");
            var creator = options?.DocumentOptions.Application;
            int infoObject = 0;
            if (!string.IsNullOrEmpty(creator)) { objects.Add("<< /Creator (" + PdfEscape(creator) + ") >>"); infoObject = objects.Count; }
            int firstPage = objects.Count + 1;
            kids = string.Join(" ", pages.Select((p, i) => (firstPage + 2 * i) + " 0 R"));
            objects[1] = "<< /Type /Pages /Kids [" + kids + "] /Count " + pages.Count + " >>";
            for (int i = 0; i < pages.Count; i++)
            {
                var content = new StringBuilder("BT /F1 10 Tf 40 800 Td 12 TL\n");
                foreach (var l in pages[i]) content.Append("(").Append(PdfEscape(l)).Append(") Tj T*\n");
                content.Append("ET");
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (firstPage + 1 + 2 * i) + " 0 R >>");
                objects.Add("<< /Length " + enc.GetByteCount(content.ToString()) + " >>\nstream\n" + content + "\nendstream");
            }
            var output = new MemoryStream();
            void W(string text) { var b = enc.GetBytes(text); output.Write(b, 0, b.Length); }
            W("%PDF-1.4\n");
            var offsets = new List<long>();
            for (int i = 0; i < objects.Count; i++) { offsets.Add(output.Length); W((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n"); }
            long xref = output.Length;
            W("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
            foreach (var o in offsets) W(o.ToString("D10") + " 00000 n \n");
            W("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R" + (infoObject > 0 ? " /Info " + infoObject + " 0 R" : "") + " >>\nstartxref\n" + xref + "\n%%EOF\n");
            output.Position = 0;
            output.CopyTo(stream);
        }
        static string PdfEscape(string s)
        {
            var sb = new StringBuilder();
            foreach (var ch in s ?? "")
            {
                if (ch == '(' || ch == ')' || ch == '\\') sb.Append('\\').Append(ch);
                else if (ch == '\t') sb.Append("    ");
                else if (ch < 32) continue;
                else sb.Append(ch <= 255 ? ch : '?');
            }
            return sb.ToString();
        }
    }
}

namespace DevExpress.XtraPrinting.Drawing
{
    public enum DirectionMode { Horizontal, ForwardDiagonal, BackwardDiagonal, Vertical }

    public class Watermark
    {
        public string Id { get; set; }
        public string Text { get; set; }
        public Image Image { get; set; }
        public ImageSource ImageSource { get; set; }
        public Color ForeColor { get; set; } = Color.Red;
        public DirectionMode TextDirection { get; set; } = DirectionMode.ForwardDiagonal;
        public int TextTransparency { get; set; } = 50;
        public bool ShowBehind { get; set; } = true;
        public Font Font { get; set; } = new Font(FontFamily.GenericSansSerif, 36f);
    }

    public class PageWatermark : Watermark { }

    /// <summary>An image given as an Image, or as a kind ("img", "svg") and base64 text.</summary>
    public class ImageSource
    {
        public ImageSource(Image image) { Image = image; }
        public ImageSource(string kind, string base64) { Kind = kind; Data = base64; }
        public string Kind { get; }
        public string Data { get; }
        Image image;
        public Image Image
        {
            get
            {
                if (image == null && Kind != "svg")
                {
                    var bytes = string.IsNullOrEmpty(Data) ? null : Convert.FromBase64String(Data);
                    if (bytes != null) image = System.Drawing.Image.FromStream(new MemoryStream(bytes));
                }
                return image;
            }
            private set => image = value;
        }
    }
}

namespace DevExpress.XtraPrinting
{
    /// <summary>A link that prints a component (a grid) through a printing system.</summary>
    public class PrintableComponentLink : Component
    {
        public PrintableComponentLink() { }
        public PrintableComponentLink(PrintingSystemBase printingSystem) { PrintingSystemBase = printingSystem; }
        public object Component { get; set; }
        public PrintingSystemBase PrintingSystemBase { get; set; }
    }
}
