// Stand-in for Microsoft.Office.Interop.Excel (Application, Workbooks, Workbook, Sheets, Worksheet, Range): Excel
// automation over real .xlsx files with ClosedXML, only the members SelvaVan calls (open a workbook, find a sheet,
// auto-fit columns, save, close, quit). CreateObject("Excel.Application") finds Application by its ProgId.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>The Excel application: holds the workbooks it has open.</summary>
    [ProgId("Excel.Application")]
    public class Application
    {
        public Application() { Workbooks = new Workbooks(); }

        public Workbooks Workbooks { get; }

        /// <summary>Whether Excel would ask before closing an unsaved workbook; it never asks here.</summary>
        public bool DisplayAlerts { get; set; } = true;

        /// <summary>Ends the application; workbooks still open are closed without saving.</summary>
        public void Quit()
        {
            foreach (var wb in Workbooks.Opened.ToList()) wb.Close(false);
        }
    }

    /// <summary>The open workbooks of an application.</summary>
    public class Workbooks
    {
        internal readonly List<Workbook> Opened = new List<Workbook>();

        /// <summary>Opens an .xlsx file.</summary>
        public Workbook Open(string Filename)
        {
            var wb = new Workbook(this, new XLWorkbook(Filename));
            Opened.Add(wb);
            return wb;
        }
    }

    public class Workbook
    {
        readonly Workbooks owner;
        internal XLWorkbook Book;

        internal Workbook(Workbooks owner, XLWorkbook book) { this.owner = owner; Book = book; }

        public Sheets Sheets => new Sheets(this);
        public Sheets Worksheets => new Sheets(this);

        /// <summary>Writes the workbook back to its file.</summary>
        public void Save() => Live().Save();

        /// <summary>Closes the workbook; with SaveChanges true it is saved first.</summary>
        public void Close(object SaveChanges = null)
        {
            if (Book == null) return;
            if (SaveChanges is bool save && save) Book.Save();
            Book.Dispose();
            Book = null;
            owner.Opened.Remove(this);
        }

        internal XLWorkbook Live() => Book ?? throw new InvalidOperationException("The workbook is closed.");
    }

    /// <summary>The sheets of a workbook, by name or by 1-based position.</summary>
    public class Sheets
    {
        readonly Workbook book;
        internal Sheets(Workbook book) { this.book = book; }

        public Worksheet this[object Index]
        {
            get
            {
                var sheets = book.Live().Worksheets;
                if (Index is string name) return new Worksheet(sheets.Worksheet(name));
                return new Worksheet(sheets.Worksheet(Convert.ToInt32(Index)));
            }
        }
    }

    public class Worksheet
    {
        internal readonly IXLWorksheet Sheet;
        internal Worksheet(IXLWorksheet sheet) { Sheet = sheet; }

        /// <summary>The cells of an A1-style address, e.g. "A1:XFD1".</summary>
        public Range Range(string Cell1) => new Range(Sheet.Range(Cell1), false);

        /// <summary>The same as Range(address).</summary>
        public Range this[string Cell1] => Range(Cell1);
    }

    public class Range
    {
        readonly IXLRange cells;
        readonly bool entireColumns;

        internal Range(IXLRange cells, bool entireColumns) { this.cells = cells; this.entireColumns = entireColumns; }

        /// <summary>The whole columns the range spans.</summary>
        public Range EntireColumn
        {
            get
            {
                var ws = cells.Worksheet;
                return new Range(ws.Range(1, cells.RangeAddress.FirstAddress.ColumnNumber, XLHelper.MaxRowNumber, cells.RangeAddress.LastAddress.ColumnNumber), true);
            }
        }

        /// <summary>Fits the widths of the range's columns to their contents (only columns that hold data).</summary>
        public void AutoFit()
        {
            var ws = cells.Worksheet;
            int first = cells.RangeAddress.FirstAddress.ColumnNumber;
            int last = Math.Min(cells.RangeAddress.LastAddress.ColumnNumber, ws.LastColumnUsed()?.ColumnNumber() ?? 0);
            for (int c = first; c <= last; c++)
            {
                if (entireColumns) ws.Column(c).AdjustToContents();
                else ws.Column(c).AdjustToContents(cells.RangeAddress.FirstAddress.RowNumber, cells.RangeAddress.LastAddress.RowNumber);
            }
        }
    }
}
