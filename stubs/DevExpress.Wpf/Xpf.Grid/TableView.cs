// Stand-in for DevExpress.Xpf.Grid.DataViewBase / GridViewBase / TableView and their event arguments (DevExpress WPF
// grid), written from the XAML and code of 007_InventoryPlus and 012_ObroBexWpf: the view keeps the focused row handle in
// step with the grid's current item (raising FocusedRowChanged), runs cell edits through ShowingEditor / ValidateCell /
// CellValueChanging / CellValueChanged, and exports the visible columns to an xlsx file.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using ClosedXML.Excel;
using DevExpress.Utils;
using DevExpress.Xpf.Editors;

namespace DevExpress.Xpf.Grid
{
    public enum GridViewNavigationStyle { Row, Cell, None }

    public enum NewItemRowPosition { None, Top, Bottom }

    public class RowEventArgs : RoutedEventArgs
    {
        public RowEventArgs(RoutedEvent routedEvent, object source, int rowHandle, object row) : base(routedEvent, source)
        {
            RowHandle = rowHandle;
            Row = row;
        }
        public int RowHandle { get; }
        public object Row { get; }
    }

    /// <summary>A cell: its row handle, row, column and value.</summary>
    public class CellValue
    {
        public CellValue(object row, int rowHandle, ColumnBase column, object value)
        {
            Row = row;
            RowHandle = rowHandle;
            Column = column;
            Value = value;
        }
        public object Row { get; }
        public int RowHandle { get; }
        public ColumnBase Column { get; }
        public object Value { get; }
    }

    public class CellValueEventArgs : RowEventArgs
    {
        public CellValueEventArgs(RoutedEvent routedEvent, object source, int rowHandle, object row, ColumnBase column, object value)
            : base(routedEvent, source, rowHandle, row)
        {
            Column = column;
            Value = value;
        }
        public ColumnBase Column { get; }
        public object Value { get; set; }

        /// <summary>The view that raised the event.</summary>
        public new GridViewBase Source => base.Source as GridViewBase;

        public CellValue Cell => new CellValue(Row, RowHandle, Column, Value);
    }

    public class CellValueChangedEventArgs : CellValueEventArgs
    {
        public CellValueChangedEventArgs(RoutedEvent routedEvent, object source, int rowHandle, object row, ColumnBase column, object value, object oldValue)
            : base(routedEvent, source, rowHandle, row, column, value)
        {
            OldValue = oldValue;
        }
        public object OldValue { get; }
    }

    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);

    public class CellValueChangingEventArgs : CellValueChangedEventArgs
    {
        public CellValueChangingEventArgs(RoutedEvent routedEvent, object source, int rowHandle, object row, ColumnBase column, object value, object oldValue)
            : base(routedEvent, source, rowHandle, row, column, value, oldValue) { }
    }

    public delegate void CellValueChangingEventHandler(object sender, CellValueChangingEventArgs e);

    public class FocusedRowChangedEventArgs : RoutedEventArgs
    {
        public FocusedRowChangedEventArgs(RoutedEvent routedEvent, object source, object newRow) : base(routedEvent, source)
        {
            NewRow = newRow;
        }
        public object NewRow { get; }
    }

    public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);

    public class InitNewRowEventArgs : RoutedEventArgs
    {
        public InitNewRowEventArgs(RoutedEvent routedEvent, object source, int rowHandle) : base(routedEvent, source) { RowHandle = rowHandle; }
        public int RowHandle { get; }
    }

    public delegate void InitNewRowEventHandler(object sender, InitNewRowEventArgs e);

    public class GridCellValidationEventArgs : CellValueEventArgs
    {
        public GridCellValidationEventArgs(RoutedEvent routedEvent, object source, int rowHandle, object row, ColumnBase column, object value)
            : base(routedEvent, source, rowHandle, row, column, value)
        {
            IsValid = true;
        }
        public bool IsValid { get; set; }
        public object ErrorContent { get; set; }

        public void SetError(object errorContent)
        {
            IsValid = false;
            ErrorContent = errorContent;
        }
    }

    public delegate void GridCellValidationEventHandler(object sender, GridCellValidationEventArgs e);

    public class ShowingEditorEventArgs : CellValueEventArgs
    {
        public ShowingEditorEventArgs(RoutedEvent routedEvent, object source, int rowHandle, object row, ColumnBase column, object value)
            : base(routedEvent, source, rowHandle, row, column, value) { }
        public bool Cancel { get; set; }
    }

    public delegate void ShowingEditorEventHandler(object sender, ShowingEditorEventArgs e);

    public class CustomCellAppearanceEventArgs : RoutedEventArgs
    {
        public CustomCellAppearanceEventArgs(RoutedEvent routedEvent, object source, int rowHandle, ColumnBase column, DependencyProperty property, object originalValue)
            : base(routedEvent, source)
        {
            RowHandle = rowHandle;
            Column = column;
            Property = property;
            Result = originalValue;
        }
        public int RowHandle { get; }
        public ColumnBase Column { get; }
        public DependencyProperty Property { get; }
        public object Result { get; set; }
    }

    public delegate void CustomCellAppearanceEventHandler(object sender, CustomCellAppearanceEventArgs e);

    public abstract class DataViewBase : Control
    {
        public static readonly DependencyProperty FocusedRowHandleProperty =
            DependencyProperty.Register(nameof(FocusedRowHandle), typeof(int), typeof(DataViewBase),
                new FrameworkPropertyMetadata(DataControlBase.InvalidRowHandle, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((DataViewBase)d).OnFocusedRowHandleChanged((int)e.NewValue)));

        public static readonly DependencyProperty AllowEditingProperty =
            DependencyProperty.Register(nameof(AllowEditing), typeof(bool), typeof(DataViewBase), new PropertyMetadata(true));

        public static readonly DependencyProperty SearchControlProperty =
            DependencyProperty.Register(nameof(SearchControl), typeof(SearchControl), typeof(DataViewBase));

        public static readonly DependencyProperty NavigationStyleProperty =
            DependencyProperty.Register(nameof(NavigationStyle), typeof(GridViewNavigationStyle), typeof(DataViewBase), new PropertyMetadata(GridViewNavigationStyle.Cell));

        public static readonly RoutedEvent FocusedRowChangedEvent =
            EventManager.RegisterRoutedEvent(nameof(FocusedRowChanged), RoutingStrategy.Direct, typeof(FocusedRowChangedEventHandler), typeof(DataViewBase));

        public static readonly RoutedEvent ShowGridMenuEvent =
            EventManager.RegisterRoutedEvent(nameof(ShowGridMenu), RoutingStrategy.Direct, typeof(GridMenuEventHandler), typeof(DataViewBase));
        public static readonly RoutedEvent StartRecordDragEvent =
            EventManager.RegisterRoutedEvent(nameof(StartRecordDrag), RoutingStrategy.Direct, typeof(Core.StartRecordDragEventHandler), typeof(DataViewBase));
        public static readonly RoutedEvent DragRecordOverEvent =
            EventManager.RegisterRoutedEvent(nameof(DragRecordOver), RoutingStrategy.Direct, typeof(Core.DragRecordOverEventHandler), typeof(DataViewBase));
        public static readonly RoutedEvent DropRecordEvent =
            EventManager.RegisterRoutedEvent(nameof(DropRecord), RoutingStrategy.Direct, typeof(Core.DropRecordEventHandler), typeof(DataViewBase));
        public static readonly RoutedEvent CompleteRecordDragDropEvent =
            EventManager.RegisterRoutedEvent(nameof(CompleteRecordDragDrop), RoutingStrategy.Direct, typeof(Core.CompleteRecordDragDropEventHandler), typeof(DataViewBase));

        public static readonly RoutedEvent ShowingEditorEvent =
            EventManager.RegisterRoutedEvent(nameof(ShowingEditor), RoutingStrategy.Direct, typeof(ShowingEditorEventHandler), typeof(DataViewBase));

        bool syncing;

        public DataControlBase DataControl { get; internal set; }

        public int FocusedRowHandle
        {
            get { return (int)GetValue(FocusedRowHandleProperty); }
            set { SetValue(FocusedRowHandleProperty, value); }
        }

        public ColumnBase FocusedColumn { get; set; }

        public bool AllowEditing
        {
            get { return (bool)GetValue(AllowEditingProperty); }
            set { SetValue(AllowEditingProperty, value); }
        }

        public SearchControl SearchControl
        {
            get { return (SearchControl)GetValue(SearchControlProperty); }
            set { SetValue(SearchControlProperty, value); }
        }

        public GridViewNavigationStyle NavigationStyle
        {
            get { return (GridViewNavigationStyle)GetValue(NavigationStyleProperty); }
            set { SetValue(NavigationStyleProperty, value); }
        }

        /// <summary>The in-place editor while a cell is edited, else null.</summary>
        public BaseEdit ActiveEditor { get; private set; }

        public event FocusedRowChangedEventHandler FocusedRowChanged
        {
            add { AddHandler(FocusedRowChangedEvent, value); }
            remove { RemoveHandler(FocusedRowChangedEvent, value); }
        }

        public event GridMenuEventHandler ShowGridMenu
        {
            add { AddHandler(ShowGridMenuEvent, value); }
            remove { RemoveHandler(ShowGridMenuEvent, value); }
        }

        public event Core.StartRecordDragEventHandler StartRecordDrag
        {
            add { AddHandler(StartRecordDragEvent, value); }
            remove { RemoveHandler(StartRecordDragEvent, value); }
        }

        public event Core.DragRecordOverEventHandler DragRecordOver
        {
            add { AddHandler(DragRecordOverEvent, value); }
            remove { RemoveHandler(DragRecordOverEvent, value); }
        }

        public event Core.DropRecordEventHandler DropRecord
        {
            add { AddHandler(DropRecordEvent, value); }
            remove { RemoveHandler(DropRecordEvent, value); }
        }

        public event Core.CompleteRecordDragDropEventHandler CompleteRecordDragDrop
        {
            add { AddHandler(CompleteRecordDragDropEvent, value); }
            remove { RemoveHandler(CompleteRecordDragDropEvent, value); }
        }

        public event ShowingEditorEventHandler ShowingEditor
        {
            add { AddHandler(ShowingEditorEvent, value); }
            remove { RemoveHandler(ShowingEditorEvent, value); }
        }

        public void ShowSearchPanel(bool moveFocus) { }

        /// <summary>Closes the column chooser (this stand-in shows none).</summary>
        public void DestroyCustomization() { }

        public bool ShowFocusedRectangle { get; set; }

        public object GetCellValue(int rowHandle, string fieldName) => DataControl?.GetCellValue(rowHandle, fieldName);
        public object GetCellValue(int rowHandle, ColumnBase column) => DataControl?.GetCellValue(rowHandle, column);
        public void SetCellValue(int rowHandle, string fieldName, object value) => DataControl?.SetCellValue(rowHandle, fieldName, value);
        public void SetCellValue(int rowHandle, ColumnBase column, object value) => DataControl?.SetCellValue(rowHandle, column, value);

        /// <summary>Brings the row into view (nothing to scroll in this stand-in, which draws no rows).</summary>
        public void ScrollIntoView(int rowHandle) { }

        public void MoveLastRow()
        {
            if (DataControl != null && DataControl.VisibleRowCount > 0) FocusedRowHandle = DataControl.VisibleRowCount - 1;
        }

        /// <summary>Opens an editor on the focused cell unless editing is off, the column is read-only, or a ShowingEditor handler cancels.</summary>
        public void ShowEditor()
        {
            ColumnBase column = FocusedColumn;
            if (DataControl == null || column == null || !AllowEditing || column.ReadOnly || column.AllowEditing == DefaultBoolean.False) return;
            int handle = FocusedRowHandle;
            var args = new ShowingEditorEventArgs(ShowingEditorEvent, this, handle, DataControl.GetRow(handle), column, DataControl.GetCellValue(handle, column));
            RaiseEvent(args);
            if (args.Cancel) return;
            ActiveEditor = new TextEdit { EditValue = args.Value };
        }

        /// <summary>Opens the editor as ShowEditor() does; selectAll selects its whole text.</summary>
        public void ShowEditor(bool selectAll)
        {
            ShowEditor();
            if (selectAll) (ActiveEditor as TextEdit)?.SelectAll();
        }

        /// <summary>Writes the open editor's value into the cell (through the view's validation) and keeps the editor open.</summary>
        public bool PostEditor()
        {
            if (ActiveEditor == null || DataControl == null || FocusedColumn == null) return true;
            return CommitCellValue(FocusedRowHandle, FocusedColumn, ActiveEditor.EditValue);
        }

        public void CloseEditor()
        {
            PostEditor();
            ActiveEditor = null;
        }

        public bool CommitEditing()
        {
            bool committed = PostEditor();
            if (committed) ActiveEditor = null;
            return committed;
        }

        /// <summary>As CommitEditing(); force closes the editor even where validation refuses the value.</summary>
        public bool CommitEditing(bool force)
        {
            bool committed = CommitEditing();
            if (force) ActiveEditor = null;
            return committed;
        }

        /// <summary>The edit of one cell: validation, then the value goes into the row. False where validation refuses it.</summary>
        internal virtual bool CommitCellValue(int rowHandle, ColumnBase column, object value) => true;

        internal virtual void OnRowsChanged()
        {
            if (DataControl == null) return;
            int handle = DataControl.FindRowHandle(DataControl.CurrentItem);
            syncing = true;
            try { FocusedRowHandle = handle; }
            finally { syncing = false; }
        }

        internal void OnCurrentItemChanged(object oldItem, object newItem)
        {
            if (!syncing)
            {
                syncing = true;
                try { FocusedRowHandle = DataControl.FindRowHandle(newItem); }
                finally { syncing = false; }
            }
            RaiseEvent(new FocusedRowChangedEventArgs(FocusedRowChangedEvent, this, newItem));
        }

        void OnFocusedRowHandleChanged(int rowHandle)
        {
            if (syncing || DataControl == null) return;
            DataControl.CurrentItem = DataControl.GetRow(rowHandle);
        }
    }

    public abstract class GridViewBase : DataViewBase
    {
        public static readonly DependencyProperty ShowGroupPanelProperty =
            DependencyProperty.Register(nameof(ShowGroupPanel), typeof(bool), typeof(GridViewBase), new PropertyMetadata(true));

        public static readonly DependencyProperty AllowGroupingProperty =
            DependencyProperty.Register(nameof(AllowGrouping), typeof(bool), typeof(GridViewBase), new PropertyMetadata(true));

        public static readonly DependencyProperty ShowTotalSummaryProperty =
            DependencyProperty.Register(nameof(ShowTotalSummary), typeof(bool), typeof(GridViewBase), new PropertyMetadata(false));

        public static readonly RoutedEvent CellValueChangedEvent =
            EventManager.RegisterRoutedEvent(nameof(CellValueChanged), RoutingStrategy.Direct, typeof(CellValueChangedEventHandler), typeof(GridViewBase));

        public static readonly RoutedEvent CellValueChangingEvent =
            EventManager.RegisterRoutedEvent(nameof(CellValueChanging), RoutingStrategy.Direct, typeof(CellValueChangingEventHandler), typeof(GridViewBase));

        public static readonly RoutedEvent ValidateCellEvent =
            EventManager.RegisterRoutedEvent(nameof(ValidateCell), RoutingStrategy.Direct, typeof(GridCellValidationEventHandler), typeof(GridViewBase));

        public static readonly RoutedEvent InitNewRowEvent =
            EventManager.RegisterRoutedEvent(nameof(InitNewRow), RoutingStrategy.Direct, typeof(InitNewRowEventHandler), typeof(GridViewBase));

        public bool ShowGroupPanel
        {
            get { return (bool)GetValue(ShowGroupPanelProperty); }
            set { SetValue(ShowGroupPanelProperty, value); }
        }

        public bool AllowGrouping
        {
            get { return (bool)GetValue(AllowGroupingProperty); }
            set { SetValue(AllowGroupingProperty, value); }
        }

        public bool ShowTotalSummary
        {
            get { return (bool)GetValue(ShowTotalSummaryProperty); }
            set { SetValue(ShowTotalSummaryProperty, value); }
        }

        public event CellValueChangedEventHandler CellValueChanged
        {
            add { AddHandler(CellValueChangedEvent, value); }
            remove { RemoveHandler(CellValueChangedEvent, value); }
        }

        public event CellValueChangingEventHandler CellValueChanging
        {
            add { AddHandler(CellValueChangingEvent, value); }
            remove { RemoveHandler(CellValueChangingEvent, value); }
        }

        public event GridCellValidationEventHandler ValidateCell
        {
            add { AddHandler(ValidateCellEvent, value); }
            remove { RemoveHandler(ValidateCellEvent, value); }
        }

        public event InitNewRowEventHandler InitNewRow
        {
            add { AddHandler(InitNewRowEvent, value); }
            remove { RemoveHandler(InitNewRowEvent, value); }
        }

        internal override bool CommitCellValue(int rowHandle, ColumnBase column, object value)
        {
            DataControlBase grid = DataControl;
            object row = grid.GetRow(rowHandle);
            object oldValue = grid.GetCellValue(rowHandle, column);
            var validation = new GridCellValidationEventArgs(ValidateCellEvent, this, rowHandle, row, column, value);
            RaiseEvent(validation);
            if (!validation.IsValid) return false;
            RaiseEvent(new CellValueChangingEventArgs(CellValueChangingEvent, this, rowHandle, row, column, validation.Value, oldValue));
            grid.SetCellValue(rowHandle, column, validation.Value);
            RaiseEvent(new CellValueChangedEventArgs(CellValueChangedEvent, this, rowHandle, row, column, grid.GetCellValue(rowHandle, column), oldValue));
            return true;
        }
    }

    public class TableView : GridViewBase
    {
        public static readonly DependencyProperty AutoWidthProperty =
            DependencyProperty.Register(nameof(AutoWidth), typeof(bool), typeof(TableView), new PropertyMetadata(false));

        public static readonly DependencyProperty ShowAutoFilterRowProperty =
            DependencyProperty.Register(nameof(ShowAutoFilterRow), typeof(bool), typeof(TableView), new PropertyMetadata(false));

        public static readonly DependencyProperty NewItemRowPositionProperty =
            DependencyProperty.Register(nameof(NewItemRowPosition), typeof(NewItemRowPosition), typeof(TableView), new PropertyMetadata(NewItemRowPosition.None));

        public static readonly DependencyProperty AllowPerPixelScrollingProperty =
            DependencyProperty.Register(nameof(AllowPerPixelScrolling), typeof(bool), typeof(TableView), new PropertyMetadata(false));

        public static readonly RoutedEvent CustomCellAppearanceEvent =
            EventManager.RegisterRoutedEvent(nameof(CustomCellAppearance), RoutingStrategy.Direct, typeof(CustomCellAppearanceEventHandler), typeof(TableView));

        public TableView()
        {
            RowCellMenuCustomizations = new ObservableCollection<object>();
            ColumnMenuCustomizations = new ObservableCollection<object>();
            FormatConditions = new FormatConditionCollection();
        }

        internal GridControl Grid
        {
            get { return DataControl as GridControl; }
            set { DataControl = value; }
        }

        public bool AutoWidth
        {
            get { return (bool)GetValue(AutoWidthProperty); }
            set { SetValue(AutoWidthProperty, value); }
        }

        public bool ShowAutoFilterRow
        {
            get { return (bool)GetValue(ShowAutoFilterRowProperty); }
            set { SetValue(ShowAutoFilterRowProperty, value); }
        }

        public NewItemRowPosition NewItemRowPosition
        {
            get { return (NewItemRowPosition)GetValue(NewItemRowPositionProperty); }
            set { SetValue(NewItemRowPositionProperty, value); }
        }

        /// <summary>Whether rows can be dragged (StartRecordDrag ... CompleteRecordDragDrop).</summary>
        public bool AllowDragDrop { get; set; }

        public bool AllowPerPixelScrolling
        {
            get { return (bool)GetValue(AllowPerPixelScrollingProperty); }
            set { SetValue(AllowPerPixelScrollingProperty, value); }
        }

        /// <summary>Items (bar buttons) added to the row cell context menu.</summary>
        public ObservableCollection<object> RowCellMenuCustomizations { get; }

        /// <summary>Items (bar buttons) added to the column header context menu.</summary>
        public ObservableCollection<object> ColumnMenuCustomizations { get; }

        public FormatConditionCollection FormatConditions { get; }

        public event CustomCellAppearanceEventHandler CustomCellAppearance
        {
            add { AddHandler(CustomCellAppearanceEvent, value); }
            remove { RemoveHandler(CustomCellAppearanceEvent, value); }
        }

        /// <summary>Writes the visible columns (in visible order, headers first) and every row to an xlsx workbook.</summary>
        public void ExportToXlsx(string filePath)
        {
            GridControl grid = Grid;
            var columns = grid == null ? new GridColumn[0] : grid.Columns.Where(c => c.Visible)
                .Select((c, i) => new { Column = c, Order = c.VisibleIndex < 0 ? int.MaxValue : c.VisibleIndex, Position = i })
                .OrderBy(x => x.Order).ThenBy(x => x.Position).Select(x => x.Column).ToArray();
            using (var workbook = new XLWorkbook())
            {
                IXLWorksheet sheet = workbook.Worksheets.Add("Sheet1");
                for (int c = 0; c < columns.Length; c++)
                    sheet.Cell(1, c + 1).Value = Convert.ToString(columns[c].Header ?? columns[c].FieldName, CultureInfo.CurrentCulture);
                for (int r = 0; grid != null && r < grid.VisibleRowCount; r++)
                    for (int c = 0; c < columns.Length; c++)
                        sheet.Cell(r + 2, c + 1).Value = XLCellValue.FromObject(grid.GetCellValue(r, columns[c]));
                workbook.SaveAs(filePath);
            }
        }
    }
}
