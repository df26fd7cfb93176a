// Stand-in for the DevExpress.XtraGrid view bases (BaseView, ColumnView; GridView, BandedGridView,
// CardView and TileView are in GridBandedCardTileViews.cs), their option objects and event arguments,
// written from SelvaVan's callers.
// A view reads the rows of its data source; a row handle is the row's position in the view (the
// grid's display order). Values are read from and written to the data source rows.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ShowFilterPanelMode { Default = 0, ShowAlways = 1, Never = 2 }
    public enum ScrollVisibility { Never = 0, Always = 1, Auto = 2 }
    public enum ShowButtonModeEnum { Default = 0, ShowAlways = 1, ShowForFocusedRow = 2, ShowForFocusedCell = 3, ShowOnlyInEditor = 4 }

    public class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(int prevFocusedRowHandle, int focusedRowHandle) { FocusedRowHandle = focusedRowHandle; }
        public int FocusedRowHandle { get; }
    }
    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);

    public class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(int rowHandle, GridColumn column, object value) { RowHandle = rowHandle; Column = column; Value = value; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object Value { get; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);

    public class CustomColumnDataEventArgs : EventArgs
    {
        public CustomColumnDataEventArgs(GridColumn column, int listSourceRowIndex, object row, object value, bool isGetData)
        { Column = column; ListSourceRowIndex = listSourceRowIndex; Row = row; Value = value; IsGetData = isGetData; }
        public GridColumn Column { get; }
        public int ListSourceRowIndex { get; }
        public object Row { get; }
        public object Value { get; set; }
        public bool IsGetData { get; }
    }
    public delegate void CustomColumnDataEventHandler(object sender, CustomColumnDataEventArgs e);

    public class CustomColumnDisplayTextEventArgs : EventArgs
    {
        public CustomColumnDisplayTextEventArgs(GridColumn column, object value, string displayText, int listSourceRowIndex)
        { Column = column; Value = value; DisplayText = displayText; ListSourceRowIndex = listSourceRowIndex; }
        public GridColumn Column { get; }
        public object Value { get; }
        public string DisplayText { get; set; }
        public int ListSourceRowIndex { get; }
    }
    public delegate void CustomColumnDisplayTextEventHandler(object sender, CustomColumnDisplayTextEventArgs e);

    public class RowCellCustomDrawEventArgs : EventArgs
    {
        public RowCellCustomDrawEventArgs(int rowHandle, GridColumn column, object cellValue, string displayText, AppearanceObject appearance)
        { RowHandle = rowHandle; Column = column; CellValue = cellValue; DisplayText = displayText; Appearance = appearance; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public string DisplayText { get; set; }
        public AppearanceObject Appearance { get; }
        public bool Handled { get; set; }
        public Graphics Graphics { get; set; }
    }
    public delegate void RowCellCustomDrawEventHandler(object sender, RowCellCustomDrawEventArgs e);

    /// <summary>The base of views: name, grid control, appearance; events shared by all views.</summary>
    public class BaseView : Component, ISupportInitialize
    {
        GridControl gridControl;
        public BaseView() { }
        public string Name { get; set; } = "";
        public string ViewCaption { get; set; } = "";
        public object Tag { get; set; }
        public virtual GridControl GridControl
        {
            get => gridControl;
            set { gridControl = value; }
        }
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();
        public event EventHandler Click;
        public event EventHandler DoubleClick;
        public event KeyEventHandler KeyDown;
        public event KeyPressEventHandler KeyPress;
        public event MouseEventHandler MouseDown;
        public event MouseEventHandler MouseUp;
        public event EventHandler MouseEnter;
        public event EventHandler GotFocus;
        public event EventHandler LostFocus;
        internal void RaiseClick(EventArgs e) => Click?.Invoke(this, e);
        internal void RaiseDoubleClick(EventArgs e) => DoubleClick?.Invoke(this, e);
        internal void RaiseKeyDown(KeyEventArgs e) => KeyDown?.Invoke(this, e);
        internal void RaiseKeyPress(KeyPressEventArgs e) => KeyPress?.Invoke(this, e);
        internal void RaiseMouseDown(MouseEventArgs e) => MouseDown?.Invoke(this, e);
        internal void RaiseMouseUp(MouseEventArgs e) => MouseUp?.Invoke(this, e);
        internal void RaiseMouseEnter(EventArgs e) => MouseEnter?.Invoke(this, e);
        internal void RaiseGotFocus(EventArgs e) => GotFocus?.Invoke(this, e);
        internal void RaiseLostFocus(EventArgs e) => LostFocus?.Invoke(this, e);
        public virtual void BeginInit() { }
        public virtual void EndInit() { }
        public void BeginUpdate() { updateLevel++; }
        public void EndUpdate() { if (updateLevel > 0 && --updateLevel == 0) LayoutChanged(); }
        protected int updateLevel;
        internal virtual void LayoutChanged() { }
        public virtual void RefreshData() { }
        public virtual bool PostEditor() => true;
        public virtual bool UpdateCurrentRow() => true;
        public virtual void CopyToClipboard() { }
    }

    /// <summary>A view with columns over data source rows.</summary>
    public class ColumnView : BaseView
    {
        object dataSource;
        string dataMember;
        IList sourceList;
        IBindingList watched;
        internal List<object> Rows = new List<object>();
        bool dirty;
        int focusedRowHandle = GridControl.InvalidRowHandle;

        public ColumnView() { Columns = new GridColumnCollection(this); }
        public ColumnView(GridControl grid) : this() { GridControl = grid; }

        public GridColumnCollection Columns { get; }
        public ColumnViewOptionsBehavior OptionsBehavior { get; } = new ColumnViewOptionsBehavior();
        public ColumnViewOptionsSelection OptionsSelection { get; } = new ColumnViewOptionsSelection();
        public ColumnViewOptionsFind OptionsFind { get; } = new ColumnViewOptionsFind();
        public ColumnViewOptionsFilter OptionsFilter { get; } = new ColumnViewOptionsFilter();
        public ViewPrintOptions OptionsPrint { get; } = new ViewPrintOptions();
        public ClipboardOptions OptionsClipboard { get; } = new ClipboardOptions();
        public GridFormatRuleCollection FormatRules { get; } = new GridFormatRuleCollection();

        internal virtual GridColumn CreateColumn() => new GridColumn();
        internal int NextVisibleIndex() => Columns.Count(c => c.Visible);

        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event CellValueChangedEventHandler CellValueChanged;
        public event CustomColumnDataEventHandler CustomUnboundColumnData;
        public event CustomColumnDisplayTextEventHandler CustomColumnDisplayText;

        // ---- data ----

        /// <summary>Gives the view its rows (the grid control's DataSource, or a lookup's).</summary>
        internal void SetDataSource(object source, string member = null)
        {
            if (watched != null) watched.ListChanged -= OnListChanged;
            dataSource = source; dataMember = member;
            sourceList = DataHelper.GetList(source, member);
            watched = sourceList as IBindingList;
            if (watched != null) watched.ListChanged += OnListChanged;
            if (Columns.Count == 0 && OptionsBehavior.AutoPopulateColumns && !(source is string) && source != null) PopulateColumnsCore(source, member);
            Reload(true);
        }

        public object DataSource => dataSource;

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (suspendListChanged > 0) return;
            if (e.ListChangedType == ListChangedType.ItemChanged && e.NewIndex >= 0 && e.NewIndex < sourceList.Count)
            {
                var row = sourceList[e.NewIndex];
                int h = Rows.IndexOf(row);
                if (h >= 0) { GridControl?.RefreshRow(this, h); GridControl?.UpdateFooter(this); return; }
            }
            dirty = true;
            GridControl?.ScheduleReload(this);
        }
        int suspendListChanged;

        internal void EnsureRows() { if (dirty) Reload(false); }

        /// <summary>Reads the rows again from the data source and shows them.</summary>
        internal void Reload(bool resetFocus)
        {
            dirty = false;
            var previous = focusedRowHandle >= 0 && focusedRowHandle < Rows.Count ? Rows[focusedRowHandle] : null;
            Rows = new List<object>();
            if (sourceList != null) foreach (var r in sourceList) Rows.Add(r);
            GridControl?.RenderView(this);
            int newFocus = Rows.Count == 0 ? GridControl.InvalidRowHandle : 0;
            if (!resetFocus && previous != null) { int i = Rows.IndexOf(previous); if (i >= 0) newFocus = i; else newFocus = Math.Min(Math.Max(focusedRowHandle, 0), Rows.Count - 1); }
            SetFocusedRowCore(newFocus, true);
        }

        /// <summary>The grid re-ordered its rows (a sort by header click).</summary>
        internal void SetRowOrder(List<object> order)
        {
            var focusedRow = GetRow(focusedRowHandle);
            Rows = order;
            focusedRowHandle = focusedRow == null ? focusedRowHandle : Rows.IndexOf(focusedRow);
        }

        public override void RefreshData() { Reload(false); }
        internal override void LayoutChanged() { if (updateLevel == 0) GridControl?.RenderView(this); }
        internal void OnColumnsChanged() { if (updateLevel == 0 && GridControl != null && GridControl.MainView == this && !GridControl.Initializing) GridControl.ScheduleRender(this); }

        public int RowCount { get { EnsureRows(); return Rows.Count; } }
        public int DataRowCount => RowCount;
        internal bool IsValidRowHandle(int rowHandle) { EnsureRows(); return rowHandle >= 0 && rowHandle < Rows.Count; }

        public int GetVisibleRowHandle(int visibleIndex) => visibleIndex;
        public object GetRow(int rowHandle) => IsValidRowHandle(rowHandle) ? Rows[rowHandle] : null;
        public DataRow GetDataRow(int rowHandle)
        {
            var r = GetRow(rowHandle);
            return r is DataRowView drv ? drv.Row : r as DataRow;
        }

        /// <summary>The value of a field of a row: a data field, or an unbound column's value.</summary>
        internal object GetRowValue(object row, GridColumn column, string fieldName)
        {
            if (row == null) return null;
            column = column ?? Columns.ColumnByFieldName(fieldName);
            fieldName = column?.FieldName ?? fieldName;
            if (column != null && column.IsUnbound && !DataHelper.HasField(row, fieldName))
            {
                object value = null;
                if (!string.IsNullOrEmpty(column.UnboundExpression)) value = UnboundExpression.Evaluate(column.UnboundExpression, f => GetRowValue(row, null, f));
                var e = new CustomColumnDataEventArgs(column, sourceList?.IndexOf(row) ?? -1, row, value, true);
                CustomUnboundColumnData?.Invoke(this, e);
                return e.Value;
            }
            return DataHelper.GetValue(row, fieldName);
        }

        public object GetRowCellValue(int rowHandle, GridColumn column) => column == null ? null : GetRowValue(GetRow(rowHandle), column, column.FieldName);
        public object GetRowCellValue(int rowHandle, string fieldName) => GetRowValue(GetRow(rowHandle), null, fieldName);
        public object GetFocusedRowCellValue(GridColumn column) => GetRowCellValue(FocusedRowHandle, column);
        public object GetFocusedRowCellValue(string fieldName) => GetRowCellValue(FocusedRowHandle, fieldName);
        public object GetListSourceRowCellValue(int listSourceRowIndex, string fieldName)
        {
            if (sourceList == null || listSourceRowIndex < 0 || listSourceRowIndex >= sourceList.Count) return null;
            return GetRowValue(sourceList[listSourceRowIndex], null, fieldName);
        }
        public object GetListSourceRowCellValue(int listSourceRowIndex, GridColumn column) => column == null ? null : GetListSourceRowCellValue(listSourceRowIndex, column.FieldName);

        /// <summary>The text a cell shows: display format, lookup text, CustomColumnDisplayText.</summary>
        public string GetRowCellDisplayText(int rowHandle, GridColumn column) => column == null ? "" : GetDisplayText(GetRow(rowHandle), column);
        public string GetRowCellDisplayText(int rowHandle, string fieldName) => GetRowCellDisplayText(rowHandle, Columns.ColumnByFieldName(fieldName));
        public string GetFocusedDisplayText() => GetRowCellDisplayText(FocusedRowHandle, FocusedColumn);

        internal string GetDisplayText(object row, GridColumn column)
        {
            if (row == null) return "";
            var value = GetRowValue(row, column, column.FieldName);
            return FormatValue(column, value, sourceList?.IndexOf(row) ?? -1);
        }

        internal string FormatValue(GridColumn column, object value, int listIndex)
        {
            string text;
            if (value == null || value is DBNull) text = "";
            else if (!column.DisplayFormat.IsEmpty) text = column.DisplayFormat.GetDisplayText(value);
            else if (column.ColumnEdit != null && !(column.ColumnEdit is RepositoryItemCheckEdit)) text = column.ColumnEdit.GetDisplayText(value);
            else if (value is DateTime d) text = d.TimeOfDay == TimeSpan.Zero ? d.ToString("d", CultureInfo.CurrentCulture) : d.ToString("g", CultureInfo.CurrentCulture);
            else if (value is byte[]) text = "";
            else text = Convert.ToString(value, CultureInfo.CurrentCulture);
            if (CustomColumnDisplayText != null)
            {
                var e = new CustomColumnDisplayTextEventArgs(column, value, text, listIndex);
                CustomColumnDisplayText(this, e);
                text = e.DisplayText;
            }
            return text ?? "";
        }

        /// <summary>Writes a value into the row's field and raises CellValueChanged.</summary>
        public void SetRowCellValue(int rowHandle, GridColumn column, object value)
        {
            var row = GetRow(rowHandle);
            if (row == null || column == null) return;
            if (column.IsUnbound && !DataHelper.HasField(row, column.FieldName))
            {
                var e = new CustomColumnDataEventArgs(column, sourceList?.IndexOf(row) ?? -1, row, value, false);
                CustomUnboundColumnData?.Invoke(this, e);
            }
            else
            {
                suspendListChanged++;
                try { DataHelper.SetValue(row, column.FieldName, value); } finally { suspendListChanged--; }
            }
            GridControl?.RefreshRow(this, rowHandle);
            GridControl?.UpdateFooter(this);
            CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(rowHandle, column, value));
        }
        public void SetRowCellValue(int rowHandle, string fieldName, object value)
        {
            var col = Columns.ColumnByFieldName(fieldName);
            if (col == null)
            {
                var row = GetRow(rowHandle);
                if (row == null) return;
                DataHelper.SetValue(row, fieldName, value);
                return;
            }
            SetRowCellValue(rowHandle, col, value);
        }
        internal void RaiseCellValueChanged(int rowHandle, GridColumn column, object value) => CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(rowHandle, column, value));

        /// <summary>Deletes a row from the data source.</summary>
        public void DeleteRow(int rowHandle)
        {
            var row = GetRow(rowHandle);
            if (row == null) return;
            if (row is DataRowView drv) drv.Row.Delete();
            else if (row is DataRow dr) dr.Delete();
            else if (sourceList != null && !sourceList.IsReadOnly && !sourceList.IsFixedSize) sourceList.Remove(row);
            if (!(sourceList is IBindingList)) { dirty = true; }
            Reload(false);
        }

        // ---- focus and selection ----

        public int FocusedRowHandle
        {
            get { EnsureRows(); return focusedRowHandle; }
            set { EnsureRows(); SetFocusedRowCore(value, false); }
        }

        void SetFocusedRowCore(int handle, bool force)
        {
            if (handle != GridControl.InvalidRowHandle && (handle < 0 || handle >= Rows.Count)) handle = Rows.Count == 0 ? GridControl.InvalidRowHandle : Math.Max(0, Math.Min(handle, Rows.Count - 1));
            int prev = focusedRowHandle;
            focusedRowHandle = handle;
            GridControl?.ShowFocusedRow(this, handle);
            if (prev != handle) FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(prev, handle));
        }

        /// <summary>The grid moved its current row.</summary>
        internal void OnGridFocusedRow(int handle) { if (handle != focusedRowHandle) SetFocusedRowCore(handle, false); }

        GridColumn focusedColumn;
        public GridColumn FocusedColumn
        {
            get => focusedColumn ?? Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).FirstOrDefault();
            set { if (focusedColumn == value) return; focusedColumn = value; GridControl?.ShowFocusedRow(this, focusedRowHandle); }
        }
        internal void OnGridFocusedColumn(GridColumn column) { if (column != null) focusedColumn = column; }

        public int[] GetSelectedRows()
        {
            EnsureRows();
            var grid = GridControl?.GetSelectedHandles(this);
            if (grid != null) return grid;
            return focusedRowHandle >= 0 ? new[] { focusedRowHandle } : new int[0];
        }


        // ---- editing ----

        public DevExpress.XtraEditors.BaseEdit ActiveEditor => null;
        public void ShowEditor()
        {
            GridControl?.BeginEdit(this);
        }
        public override bool PostEditor() { GridControl?.EndEdit(this); return true; }
        public override bool UpdateCurrentRow() { GridControl?.EndEdit(this); return true; }

        // ---- columns ----

        public void PopulateColumns() => PopulateColumnsCore(dataSource, dataMember);
        public void PopulateColumns(object dataSource) => PopulateColumnsCore(dataSource, null);

        void PopulateColumnsCore(object source, string member)
        {
            updateLevel++;
            try
            {
                Columns.Clear();
                int i = 0;
                foreach (var name in DataHelper.GetFieldNames(source, member))
                {
                    var c = CreateColumn();
                    c.FieldName = name; c.Name = "col" + name; c.Caption = name;
                    Columns.Add(c);
                    c.VisibleIndex = i++;
                }
            }
            finally { updateLevel--; }
            OnColumnsChanged();
        }

        internal IEnumerable<GridColumn> VisibleColumnsInOrder => Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex);

        // ---- summaries ----

        /// <summary>The value of a summary over the view's rows (only selected rows in Selection mode).</summary>
        internal object CalcSummary(GridSummaryItem item)
        {
            EnsureRows();
            IEnumerable<object> rows = Rows;
            if (item.Mode == SummaryMode.Selection) { var sel = GetSelectedRows(); rows = sel.Select(h => Rows[h]); }
            var column = item.Column ?? Columns.ColumnByFieldName(item.FieldName);
            var values = rows.Select(r => GetRowValue(r, column, item.FieldName)).ToList();
            switch (item.SummaryType)
            {
                case SummaryItemType.Count: return values.Count;
                case SummaryItemType.Sum: return values.Select(DataHelper.ToDecimal).Where(v => v.HasValue).Sum(v => v.Value);
                case SummaryItemType.Average:
                    var nums = values.Select(DataHelper.ToDecimal).Where(v => v.HasValue).Select(v => v.Value).ToList();
                    return nums.Count == 0 ? (object)null : nums.Average();
                case SummaryItemType.Min: return values.Where(v => v != null && !(v is DBNull)).OrderBy(v => v, Comparer<object>.Create(CompareValues)).FirstOrDefault();
                case SummaryItemType.Max: return values.Where(v => v != null && !(v is DBNull)).OrderByDescending(v => v, Comparer<object>.Create(CompareValues)).FirstOrDefault();
                default: return null;
            }
        }

        internal static int CompareValues(object a, object b)
        {
            bool an = a == null || a is DBNull, bn = b == null || b is DBNull;
            if (an || bn) return an == bn ? 0 : an ? -1 : 1;
            var da = DataHelper.ToDecimal(a); var db = DataHelper.ToDecimal(b);
            if (da.HasValue && db.HasValue && !(a is string) && !(b is string)) return da.Value.CompareTo(db.Value);
            if (a is IComparable ca && a.GetType() == b.GetType()) return ca.CompareTo(b);
            return string.Compare(Convert.ToString(a, CultureInfo.CurrentCulture), Convert.ToString(b, CultureInfo.CurrentCulture), StringComparison.CurrentCulture);
        }

        public void UpdateTotalSummary() => GridControl?.UpdateFooter(this);

        // ---- export ----

        /// <summary>The visible columns and the rows as display texts (header first).</summary>
        internal List<string[]> GetTextTable()
        {
            EnsureRows();
            var cols = VisibleColumnsInOrder.ToList();
            var table = new List<string[]> { cols.Select(c => c.GetCaption()).ToArray() };
            foreach (var r in Rows) table.Add(cols.Select(c => GetDisplayText(r, c)).ToArray());
            return table;
        }

        public void ExportToXlsx(string filePath)
        {
            EnsureRows();
            var cols = VisibleColumnsInOrder.ToList();
            using (var wb = new ClosedXML.Excel.XLWorkbook())
            {
                // The program's Excel code opens the exported sheet by the name "Sheet".
                var ws = wb.Worksheets.Add("Sheet");
                for (int c = 0; c < cols.Count; c++) { ws.Cell(1, c + 1).Value = cols[c].GetCaption(); ws.Cell(1, c + 1).Style.Font.Bold = true; }
                for (int r = 0; r < Rows.Count; r++)
                    for (int c = 0; c < cols.Count; c++)
                    {
                        var v = GetRowValue(Rows[r], cols[c], cols[c].FieldName);
                        var cell = ws.Cell(r + 2, c + 1);
                        switch (v)
                        {
                            case null: case DBNull _: break;
                            case DateTime d: cell.Value = d; break;
                            case bool b: cell.Value = b; break;
                            case string s: cell.Value = s; break;
                            case byte[] _: break;
                            default:
                                var num = DataHelper.ToDecimal(v);
                                if (num.HasValue) cell.Value = num.Value; else cell.Value = Convert.ToString(v, CultureInfo.CurrentCulture);
                                break;
                        }
                    }
                ws.Columns().AdjustToContents();
                wb.SaveAs(filePath);
            }
        }

        internal void ExportToCsv(string filePath)
        {
            var sb = new StringBuilder();
            foreach (var row in GetTextTable()) sb.AppendLine(string.Join(",", row.Select(Csv)));
            File.WriteAllText(filePath, sb.ToString(), Encoding.UTF8);
        }
        static string Csv(string s) => s.IndexOfAny(new[] { ',', '"', '\n', '\r' }) >= 0 ? "\"" + s.Replace("\"", "\"\"") + "\"" : s;

        /// <summary>Plain-text export (tab-separated lines), used for PDF, XLS, text and HTML.</summary>
        internal void ExportToText(string filePath) => File.WriteAllText(filePath, GetPlainText(), Encoding.UTF8);
        public void ExportToPdf(string filePath) => ExportToText(filePath);
        internal string GetPlainText()
        {
            var sb = new StringBuilder();
            if (!string.IsNullOrEmpty(ViewCaption)) sb.AppendLine(ViewCaption);
            foreach (var row in GetTextTable()) sb.AppendLine(string.Join("\t", row));
            return sb.ToString();
        }

        public void ShowPrintPreview() => GridControl?.ShowPrintPreview();
        public void Print() { }
        public override void CopyToClipboard()
        {
            var sb = new StringBuilder();
            var cols = VisibleColumnsInOrder.ToList();
            foreach (var h in GetSelectedRows()) sb.AppendLine(string.Join("\t", cols.Select(c => GetRowCellDisplayText(h, c))));
            if (sb.Length > 0) Clipboard.SetText(sb.ToString());
        }
    }

    /// <summary>Evaluates the grid's unbound-column expressions: [field], numbers, + - * /, parentheses, Iif, IsNull, IsNullOrEmpty, comparisons.</summary>
    internal static class UnboundExpression
    {
        public static object Evaluate(string expression, Func<string, object> field)
        {
            try { var p = new Parser(expression, field); var v = p.ParseComparison(); return v; }
            catch (Exception) { return null; }
        }

        class Parser
        {
            readonly string s; int pos; readonly Func<string, object> field;
            public Parser(string s, Func<string, object> field) { this.s = s; this.field = field; }
            void Skip() { while (pos < s.Length && char.IsWhiteSpace(s[pos])) pos++; }
            bool Eat(string t) { Skip(); if (string.Compare(s, pos, t, 0, t.Length, StringComparison.OrdinalIgnoreCase) == 0) { pos += t.Length; return true; } return false; }

            public object ParseComparison()
            {
                var left = ParseSum();
                foreach (var op in new[] { ">=", "<=", "<>", "!=", "==", "=", ">", "<" })
                    if (Eat(op))
                    {
                        var right = ParseSum();
                        int c = ColumnView.CompareValues(left, right);
                        switch (op) { case ">=": return c >= 0; case "<=": return c <= 0; case ">": return c > 0; case "<": return c < 0; case "<>": case "!=": return c != 0; default: return c == 0; }
                    }
                return left;
            }
            object ParseSum()
            {
                var v = ParseProduct();
                while (true)
                {
                    if (Eat("+")) v = Arith(v, ParseProduct(), '+');
                    else if (Eat("-")) v = Arith(v, ParseProduct(), '-');
                    else return v;
                }
            }
            object ParseProduct()
            {
                var v = ParseUnary();
                while (true)
                {
                    if (Eat("*")) v = Arith(v, ParseUnary(), '*');
                    else if (Eat("/")) v = Arith(v, ParseUnary(), '/');
                    else return v;
                }
            }
            object ParseUnary() { if (Eat("-")) return Arith(0m, ParseUnary(), '-'); return ParseAtom(); }
            object ParseAtom()
            {
                Skip();
                if (Eat("(")) { var v = ParseComparison(); Eat(")"); return v; }
                if (Eat("[")) { int end = s.IndexOf(']', pos); var name = s.Substring(pos, end - pos); pos = end + 1; return field(name); }
                if (Eat("'")) { int end = s.IndexOf('\'', pos); var str = s.Substring(pos, end - pos); pos = end + 1; return str; }
                if (pos < s.Length && (char.IsDigit(s[pos]) || s[pos] == '.'))
                {
                    int start = pos; while (pos < s.Length && (char.IsDigit(s[pos]) || s[pos] == '.')) pos++;
                    return decimal.Parse(s.Substring(start, pos - start), CultureInfo.InvariantCulture);
                }
                int nameStart = pos; while (pos < s.Length && char.IsLetter(s[pos])) pos++;
                var fn = s.Substring(nameStart, pos - nameStart).ToLowerInvariant();
                var args = new List<object>();
                if (Eat("(")) { if (!Eat(")")) { do args.Add(ParseComparison()); while (Eat(",")); Eat(")"); } }
                switch (fn)
                {
                    case "iif": for (int i = 0; i + 1 < args.Count; i += 2) if (Truthy(args[i])) return args[i + 1]; return args.Count % 2 == 1 ? args[args.Count - 1] : null;
                    case "isnull": return args.Count == 1 ? (object)(args[0] == null || args[0] is DBNull) : (args[0] == null || args[0] is DBNull ? args[1] : args[0]);
                    case "isnullorempty": return args[0] == null || args[0] is DBNull || Convert.ToString(args[0]).Length == 0;
                    case "true": return true;
                    case "false": return false;
                    default: throw new FormatException(fn);
                }
            }
            static bool Truthy(object o) => o is bool b ? b : DataHelper.ToDecimal(o).GetValueOrDefault() != 0;
            static object Arith(object a, object b, char op)
            {
                var x = DataHelper.ToDecimal(a); var y = DataHelper.ToDecimal(b);
                if (!x.HasValue || !y.HasValue) return op == '+' && (a is string || b is string) ? (object)(Convert.ToString(a) + Convert.ToString(b)) : null;
                switch (op) { case '+': return x + y; case '-': return x - y; case '*': return x * y; default: return y.Value == 0 ? (object)null : x / y; }
            }
        }
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ColumnViewOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool ReadOnly { get; set; }
        internal bool AutoPopulateColumns => true;
        public EditorShowMode EditorShowMode { get; set; }
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ColumnViewOptionsSelection
    {
        public bool MultiSelect { get; set; }
        public GridMultiSelectMode MultiSelectMode { get; set; }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ColumnViewOptionsFind
    {
        public bool AlwaysVisible { get; set; }
        public string FindNullPrompt { get; set; }
        public DevExpress.XtraEditors.FindMode FindMode { get; set; }
        public bool ShowSearchNavButtons { get; set; } = true;
        public bool ShowFindButton { get; set; } = true;
        public bool ShowClearButton { get; set; } = true;
        public bool SearchInPreview { get; set; }
        public DevExpress.Data.Filtering.FilterCondition Condition { get; set; }
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ColumnViewOptionsFilter
    {
        public GridInHeaderSearchMode InHeaderSearchMode { get; set; }
        public ShowInHeaderSearchResultsMode ShowInHeaderSearchResults { get; set; }
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ViewPrintOptions
    {
        public bool EnableAppearanceOddRow { get; set; }
        public bool EnableAppearanceEvenRow { get; set; }
        public bool PrintPreview { get; set; }
        public bool PrintDetails { get; set; }
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class ClipboardOptions
    {
        public DefaultBoolean AllowCopy { get; set; }
        public DefaultBoolean AllowHtmlFormat { get; set; }
        public DefaultBoolean AllowExcelFormat { get; set; }
    }

    /// <summary>The view's conditional-formatting rules (held; not applied).</summary>
    public class GridFormatRuleCollection : Collection<object>
    {
        public void AddRange(object[] rules) { foreach (var r in rules) Add(r); }
    }
}

namespace DevExpress.XtraEditors
{
    public enum FindMode { Default = 0, Always = 1, FindClick = 2 }
}
