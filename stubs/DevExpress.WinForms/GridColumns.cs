// Stand-in for DevExpress.XtraGrid columns and summaries (GridColumn, TileViewColumn,
// GridColumnSummaryItem, GridSummaryItem) and their option objects, written from SelvaVan's
// callers. A column names a field of the data source; a summary item computes its value over the
// view's rows.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Globalization;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Columns;

namespace DevExpress.XtraGrid
{
    public enum ColumnSortMode { Default = 0, Value = 1, DisplayText = 2, Custom = 3 }

    /// <summary>A summary (sum, count, average, min, max) of one field over the view's rows.</summary>
    public class GridSummaryItem
    {
        public GridSummaryItem() { }
        public GridSummaryItem(SummaryItemType summaryType, string fieldName, string displayFormat)
        {
            SummaryType = summaryType; FieldName = fieldName; DisplayFormat = displayFormat;
        }
        internal SummaryItemType SummaryType { get; set; }
        public string FieldName { get; set; } = "";
        public string DisplayFormat { get; set; } = "";
        public SummaryMode Mode { get; set; }
        public object Tag { get; set; }
        internal ColumnView View;
        internal GridColumn Column;

        /// <summary>The summary over the current rows of the view.</summary>
        public object SummaryValue => View == null ? null : View.CalcSummary(this);

        public string GetFormatDisplayText(string format, object value)
        {
            if (value == null) return "";
            try { return string.IsNullOrEmpty(format) ? Convert.ToString(value, CultureInfo.CurrentCulture) : string.Format(CultureInfo.CurrentCulture, format, value); }
            catch (FormatException) { return Convert.ToString(value, CultureInfo.CurrentCulture); }
        }

        /// <summary>The text shown in the footer.</summary>
        internal string GetDisplayText(object value) => GetFormatDisplayText(string.IsNullOrEmpty(DisplayFormat) ? "{0}" : DisplayFormat, value);
    }

    public class GridColumnSummaryItem : GridSummaryItem
    {
        public GridColumnSummaryItem() { }
        public GridColumnSummaryItem(SummaryItemType summaryType) { SummaryType = summaryType; }
        public GridColumnSummaryItem(SummaryItemType summaryType, string fieldName, string displayFormat) : base(summaryType, fieldName, displayFormat) { }
        public GridColumnSummaryItem(SummaryItemType summaryType, string fieldName, string displayFormat, object tag) : base(summaryType, fieldName, displayFormat) { Tag = tag; }
        public GridColumnSummaryItem(SummaryItemType summaryType, SummaryMode mode, string fieldName, string displayFormat) : base(summaryType, fieldName, displayFormat) { Mode = mode; }
    }

    public class GridColumnSummaryItemCollection : Collection<GridColumnSummaryItem>
    {
        readonly GridColumn column;
        internal GridColumnSummaryItemCollection(GridColumn column) { this.column = column; }
        public GridColumnSummaryItem Add(SummaryItemType summaryType, string fieldName, string displayFormat)
        {
            var item = new GridColumnSummaryItem(summaryType, fieldName, displayFormat);
            Add(item);
            return item;
        }
        public void AddRange(GridSummaryItem[] items) { foreach (var i in items) if (i is GridColumnSummaryItem c) Add(c); }
        protected override void InsertItem(int index, GridColumnSummaryItem item)
        {
            item.Column = column;
            item.View = column.View;
            if (string.IsNullOrEmpty(item.FieldName)) item.FieldName = column.FieldName;
            base.InsertItem(index, item);
            column.View?.OnColumnsChanged();
        }
    }
}

namespace DevExpress.XtraGrid.Columns
{

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool AllowShowHide { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool Printable { get; set; } = true;
        public bool ShowCaption { get; set; } = true;
        public bool TabStop { get; set; } = true;
    }


    /// <summary>A column of a view: a field of the data source with caption, visibility and format.</summary>
    public class GridColumn : Component
    {
        int visibleIndex = -1;
        string caption = "";
        public GridColumn()
        {
            Summary = new GridColumnSummaryItemCollection(this);
        }
        internal ColumnView View;
        public string Name { get; set; } = "";
        public string FieldName { get; set; } = "";
        public string Caption { get => caption; set { caption = value ?? ""; View?.OnColumnsChanged(); } }
        internal string GetCaption() => string.IsNullOrEmpty(caption) ? FieldName : caption;
        public int VisibleIndex
        {
            get => visibleIndex;
            set { visibleIndex = value; View?.OnColumnsChanged(); }
        }
        public bool Visible
        {
            get => visibleIndex >= 0;
            set
            {
                if (value == Visible) return;
                visibleIndex = value ? (View?.NextVisibleIndex() ?? 0) : -1;
                View?.OnColumnsChanged();
            }
        }
        public int Width { get; set; } = 75;
        public int MinWidth { get; set; }
        public RepositoryItem ColumnEdit { get; set; }
        public UnboundColumnType UnboundType { get; set; }
        public string UnboundExpression { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public DevExpress.XtraEditors.ImageOptions ImageOptions { get; } = new DevExpress.XtraEditors.ImageOptions();
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public GridColumnSummaryItemCollection Summary { get; }
        public GridColumnSummaryItem SummaryItem
        {
            get
            {
                if (Summary.Count == 0) Summary.Add(new GridColumnSummaryItem(SummaryItemType.None));
                return Summary[0];
            }
        }
        public ColumnSortMode SortMode { get; set; }
        public string ToolTip { get; set; }
        public object Tag { get; set; }
        internal bool IsUnbound => UnboundType != UnboundColumnType.Bound;
        public override string ToString() => GetCaption();
    }


    /// <summary>A tile view's column.</summary>
    public class TileViewColumn : GridColumn { }

    /// <summary>The columns of a view; the string indexer finds a column by field name (or name).</summary>
    public class GridColumnCollection : Collection<GridColumn>
    {
        readonly ColumnView view;
        public GridColumnCollection(ColumnView view) { this.view = view; }
        public ColumnView View => view;
        public GridColumn this[string fieldName] => ColumnByFieldName(fieldName) ?? ColumnByName(fieldName);
        public GridColumn ColumnByFieldName(string fieldName)
        {
            foreach (var c in this) if (string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)) return c;
            return null;
        }
        internal GridColumn ColumnByName(string name)
        {
            foreach (var c in this) if (c.Name == name) return c;
            return null;
        }
        public GridColumn AddField(string fieldName)
        {
            var c = view.CreateColumn();
            c.FieldName = fieldName;
            c.Name = "col" + fieldName;
            Add(c);
            return c;
        }
        public void AddRange(GridColumn[] columns) { foreach (var c in columns) Add(c); }
        protected override void InsertItem(int index, GridColumn item)
        {
            item.View = view;
            foreach (var s in item.Summary) s.View = view;
            base.InsertItem(index, item);
            view.OnColumnsChanged();
        }
        protected override void RemoveItem(int index) { this[index].View = null; base.RemoveItem(index); view.OnColumnsChanged(); }
        protected override void ClearItems() { foreach (var c in this) c.View = null; base.ClearItems(); view.OnColumnsChanged(); }
    }
}
