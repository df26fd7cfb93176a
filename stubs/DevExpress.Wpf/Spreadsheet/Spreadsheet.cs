// Stand-in for DevExpress.Spreadsheet (IWorkbook, Worksheet, Cell, CellRange, CellValue, formatting) and
// DevExpress.Xpf.Spreadsheet.SpreadsheetControl, written from the calls in 007_InventoryPlus (GST extract, item/sales/
// purchase import templates, worksheet import): a workbook held in ClosedXML, loaded from and saved to xlsx files.
using System;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Controls;
using ClosedXML.Excel;

namespace DevExpress.Spreadsheet
{
    public enum DocumentFormat { Undefined, Xlsx }

    public enum SpreadsheetHorizontalAlignment { General, Left, Center, Right, Fill, Justify, CenterContinuous, Distributed }

    public enum SpreadsheetVerticalAlignment { Top, Center, Bottom, Justify, Distributed }

    public enum BorderLineStyle { None, Thin, Medium, Dashed, Dotted, Thick, Double }

    /// <summary>The value of a cell: empty, text, number, date or boolean. ToString gives its text (empty for an empty cell).</summary>
    public class CellValue
    {
        readonly object value;

        CellValue(object value) { this.value = value; }

        public static readonly CellValue Empty = new CellValue(null);

        internal static CellValue FromObject(object value)
        {
            if (value == null || value is DBNull) return Empty;
            if (value is CellValue cell) return cell;
            if (value is string || value is DateTime || value is bool || value is double) return new CellValue(value);
            if (value is IConvertible && IsNumber(value)) return new CellValue(Convert.ToDouble(value, CultureInfo.InvariantCulture));
            return new CellValue(Convert.ToString(value, CultureInfo.CurrentCulture));
        }

        static bool IsNumber(object value)
        {
            switch (Type.GetTypeCode(value.GetType()))
            {
                case TypeCode.Byte: case TypeCode.SByte: case TypeCode.Int16: case TypeCode.UInt16: case TypeCode.Int32:
                case TypeCode.UInt32: case TypeCode.Int64: case TypeCode.UInt64: case TypeCode.Single: case TypeCode.Decimal:
                    return true;
            }
            return false;
        }

        public static implicit operator CellValue(string value) => FromObject(value);
        public static implicit operator CellValue(double value) => FromObject(value);
        public static implicit operator CellValue(decimal value) => FromObject(value);
        public static implicit operator CellValue(int value) => FromObject(value);
        public static implicit operator CellValue(long value) => FromObject(value);
        public static implicit operator CellValue(DateTime value) => FromObject(value);
        public static implicit operator CellValue(bool value) => FromObject(value);


        internal object Raw => value;

        public override string ToString() => value == null ? string.Empty : Convert.ToString(value, CultureInfo.CurrentCulture);
    }

    public class SpreadsheetFont
    {
        readonly IXLStyle style;
        internal SpreadsheetFont(IXLStyle style) { this.style = style; }
        public bool Bold { get => style.Font.Bold; set => style.Font.Bold = value; }
        public string Name { get => style.Font.FontName; set => style.Font.FontName = value; }
        public double Size { get => style.Font.FontSize; set => style.Font.FontSize = value; }
    }

    public class Fill
    {
        readonly IXLStyle style;
        internal Fill(IXLStyle style) { this.style = style; }
        public Color BackgroundColor
        {
            get => style.Fill.BackgroundColor.Color;
            set => style.Fill.BackgroundColor = XLColor.FromColor(value);
        }
    }

    public class Alignment
    {
        readonly IXLStyle style;
        internal Alignment(IXLStyle style) { this.style = style; }

        public SpreadsheetHorizontalAlignment Horizontal
        {
            get => (SpreadsheetHorizontalAlignment)Enum.Parse(typeof(SpreadsheetHorizontalAlignment), style.Alignment.Horizontal.ToString());
            set => style.Alignment.Horizontal = (XLAlignmentHorizontalValues)Enum.Parse(typeof(XLAlignmentHorizontalValues), value.ToString());
        }

        public SpreadsheetVerticalAlignment Vertical
        {
            get => (SpreadsheetVerticalAlignment)Enum.Parse(typeof(SpreadsheetVerticalAlignment), style.Alignment.Vertical.ToString());
            set => style.Alignment.Vertical = (XLAlignmentVerticalValues)Enum.Parse(typeof(XLAlignmentVerticalValues), value.ToString());
        }
    }

    public class Borders
    {
        readonly IXLRange range;
        internal Borders(IXLRange range) { this.range = range; }

        static XLBorderStyleValues Style(BorderLineStyle style) =>
            style == BorderLineStyle.None ? XLBorderStyleValues.None : (XLBorderStyleValues)Enum.Parse(typeof(XLBorderStyleValues), style.ToString());

        public void SetOutsideBorders(Color color, BorderLineStyle style)
        {
            range.Style.Border.OutsideBorder = Style(style);
            range.Style.Border.OutsideBorderColor = XLColor.FromColor(color);
        }

        public void SetAllBorders(Color color, BorderLineStyle style)
        {
            SetOutsideBorders(color, style);
            range.Style.Border.InsideBorder = Style(style);
            range.Style.Border.InsideBorderColor = XLColor.FromColor(color);
        }
    }

    /// <summary>A block of cells; row and column numbers count from 0.</summary>
    public class CellRange
    {
        internal CellRange(IXLRange range) { Range = range; }

        internal IXLRange Range { get; }

        public int RowCount => Range.RowCount();
        public int ColumnCount => Range.ColumnCount();

        public Cell this[int rowOffset, int columnOffset] => new Cell(Range.Cell(rowOffset + 1, columnOffset + 1));

        public SpreadsheetFont Font => new SpreadsheetFont(Range.Style);
        public Fill Fill => new Fill(Range.Style);
        public Alignment Alignment => new Alignment(Range.Style);
        public Borders Borders => new Borders(Range);

        public string NumberFormat
        {
            get => Range.Style.NumberFormat.Format;
            set => Range.Style.NumberFormat.Format = value;
        }
    }

    public class Cell : CellRange
    {
        readonly IXLCell cell;

        internal Cell(IXLCell cell) : base(cell.AsRange()) { this.cell = cell; }

        public CellValue Value
        {
            get
            {
                XLCellValue v = cell.Value;
                switch (v.Type)
                {
                    case XLDataType.Blank: return CellValue.Empty;
                    case XLDataType.Boolean: return v.GetBoolean();
                    case XLDataType.Number: return v.GetNumber();
                    case XLDataType.DateTime: return v.GetDateTime();
                    case XLDataType.TimeSpan: return CellValue.FromObject(v.GetTimeSpan().ToString());
                    default: return v.ToString();
                }
            }
            set => SetValue(value);
        }

        public void SetValue(object value)
        {
            object raw = value is CellValue cellValue ? cellValue.Raw : CellValue.FromObject(value).Raw;
            cell.Value = XLCellValue.FromObject(raw);
        }
    }

    public class CellCollection
    {
        readonly IXLWorksheet sheet;
        internal CellCollection(IXLWorksheet sheet) { this.sheet = sheet; }

        public Cell this[int rowIndex, int columnIndex] => new Cell(sheet.Cell(rowIndex + 1, columnIndex + 1));
        public Cell this[string reference] => new Cell(sheet.Cell(reference));
    }

    public class Column
    {
        readonly IXLColumn column;
        internal Column(IXLColumn column) { this.column = column; }

        /// <summary>The width, in pixels (about 7 to a character).</summary>
        public double Width
        {
            get => column.Width * 7;
            set => column.Width = value / 7;
        }

        /// <summary>The width, in characters.</summary>
        public double WidthInCharacters
        {
            get => column.Width;
            set => column.Width = value;
        }

        public string NumberFormat
        {
            get => column.Style.NumberFormat.Format;
            set => column.Style.NumberFormat.Format = value;
        }

        public void AutoFit() => column.AdjustToContents();
    }

    public class ColumnCollection
    {
        readonly IXLWorksheet sheet;
        internal ColumnCollection(IXLWorksheet sheet) { this.sheet = sheet; }
        public Column this[int index] => new Column(sheet.Column(index + 1));
    }

    public class Worksheet
    {
        internal Worksheet(IXLWorksheet sheet) { Sheet = sheet; }

        internal IXLWorksheet Sheet { get; }

        public string Name
        {
            get => Sheet.Name;
            set => Sheet.Name = value;
        }

        public CellCollection Cells => new CellCollection(Sheet);
        public ColumnCollection Columns => new ColumnCollection(Sheet);

        /// <summary>The block from the first to the last used cell; null on an empty sheet.</summary>
        public CellRange GetUsedRange()
        {
            IXLRange used = Sheet.RangeUsed();
            return used == null ? null : new CellRange(used);
        }

        /// <summary>The block from A1 to the last used cell (an empty A1 block on an empty sheet).</summary>
        public CellRange GetDataRange()
        {
            IXLRange used = Sheet.RangeUsed();
            return used == null
                ? new CellRange(Sheet.Range(1, 1, 1, 1))
                : new CellRange(Sheet.Range(1, 1, used.LastRow().RowNumber(), used.LastColumn().ColumnNumber()));
        }
    }

    public class WorksheetCollection
    {
        readonly XLWorkbook book;
        internal WorksheetCollection(XLWorkbook book) { this.book = book; }

        public int Count => book.Worksheets.Count;
        public Worksheet this[int index] => new Worksheet(book.Worksheet(index + 1));
        public Worksheet this[string name] => new Worksheet(book.Worksheet(name));
        public Worksheet Add(string name) => new Worksheet(book.Worksheets.Add(name));
    }

    public interface IWorkbook
    {
        WorksheetCollection Worksheets { get; }
    }

    internal sealed class Workbook : IWorkbook, IDisposable
    {
        internal Workbook(XLWorkbook book) { Book = book; }
        internal XLWorkbook Book { get; }
        public WorksheetCollection Worksheets => new WorksheetCollection(Book);
        public void Dispose() => Book.Dispose();
    }
}

namespace DevExpress.Xpf.Spreadsheet
{
    using DevExpress.Spreadsheet;

    /// <summary>Holds one workbook: a new one (with Sheet1), or one loaded from an xlsx file; saves it as xlsx.</summary>
    public class SpreadsheetControl : Control, IDisposable
    {
        Workbook workbook;

        public IWorkbook Document => workbook ?? (workbook = NewWorkbook());

        static Workbook NewWorkbook()
        {
            var book = new XLWorkbook();
            book.Worksheets.Add("Sheet1");
            return new Workbook(book);
        }

        public void CreateNewDocument()
        {
            workbook?.Dispose();
            workbook = NewWorkbook();
        }

        public bool LoadDocument(string fileName)
        {
            workbook?.Dispose();
            workbook = new Workbook(new XLWorkbook(fileName));
            return true;
        }

        public void SaveDocument(string fileName, DocumentFormat format)
        {
            if (format != DocumentFormat.Xlsx) throw new NotSupportedException("Only xlsx documents are written by this stand-in.");
            ((Workbook)Document).Book.SaveAs(fileName);
        }

        public void Dispose()
        {
            workbook?.Dispose();
            workbook = null;
        }
    }
}
