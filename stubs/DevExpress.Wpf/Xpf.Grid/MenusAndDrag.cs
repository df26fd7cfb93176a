// Stand-in for the DevExpress WPF grid's context-menu and record drag-and-drop arguments (GridMenuEventArgs, GridMenuType,
// StartRecordDragEventArgs, DragRecordOverEventArgs, DropRecordEventArgs, CompleteRecordDragDropEventArgs,
// RecordDragDropData) and TreeListControl, written from the handlers of 007_InventoryPlus (SalesEntry). The events are
// ShowGridMenu, StartRecordDrag, DragRecordOver, DropRecord and CompleteRecordDragDrop on the grid's view.
using System.Windows;
using DevExpress.Xpf.Bars;

namespace DevExpress.Xpf.Grid
{
    public enum GridMenuType { Column, RowCell, TotalSummary, GroupPanel, GroupSummary }

    public class GridMenuEventArgs : RoutedEventArgs
    {
        public GridMenuEventArgs(RoutedEvent routedEvent, object source, GridMenuType menuType) : base(routedEvent, source) { MenuType = menuType; }
        public GridMenuType MenuType { get; }

        /// <summary>Changes to make to the menu before it opens.</summary>
        public BarManagerActionCollection Customizations { get; } = new BarManagerActionCollection();
    }

    public delegate void GridMenuEventHandler(object sender, GridMenuEventArgs e);

    public class TreeListControl : DataControlBase
    {
        public GridColumnCollection Columns { get; } = new GridColumnCollection();
        internal override System.Collections.Generic.IEnumerable<ColumnBase> ColumnsCore => Columns;
        internal override DataViewBase ViewCore => null;
        internal override void AddColumnCore(string fieldName) => Columns.Add(new GridColumn(fieldName));
        internal override void ClearColumnsCore() => Columns.Clear();
    }
}

namespace DevExpress.Xpf.Core
{
    /// <summary>The records a drag carries (the data format of a record drag).</summary>
    public class RecordDragDropData
    {
        public RecordDragDropData(object[] records) { Records = records; }
        public object[] Records { get; }
    }

    public class StartRecordDragEventArgs : RoutedEventArgs
    {
        public StartRecordDragEventArgs(RoutedEvent routedEvent, object source, object[] records, IDataObject data) : base(routedEvent, source)
        {
            Records = records;
            Data = data;
        }
        public object[] Records { get; }
        public IDataObject Data { get; }
    }

    public delegate void StartRecordDragEventHandler(object sender, StartRecordDragEventArgs e);

    public class DragRecordOverEventArgs : RoutedEventArgs
    {
        public DragRecordOverEventArgs(RoutedEvent routedEvent, object source, IDataObject data) : base(routedEvent, source) { Data = data; }
        public IDataObject Data { get; }
        public DragDropEffects Effects { get; set; } = DragDropEffects.None;
    }

    public delegate void DragRecordOverEventHandler(object sender, DragRecordOverEventArgs e);

    public class DropRecordEventArgs : RoutedEventArgs
    {
        public DropRecordEventArgs(RoutedEvent routedEvent, object source, IDataObject data) : base(routedEvent, source) { Data = data; }
        public IDataObject Data { get; }
        public DragDropEffects Effects { get; set; }
    }

    public delegate void DropRecordEventHandler(object sender, DropRecordEventArgs e);

    public class CompleteRecordDragDropEventArgs : RoutedEventArgs
    {
        public CompleteRecordDragDropEventArgs(RoutedEvent routedEvent, object source, object[] records, DragDropEffects effects) : base(routedEvent, source)
        {
            Records = records;
            Effects = effects;
        }
        public object[] Records { get; }
        public DragDropEffects Effects { get; }
    }

    public delegate void CompleteRecordDragDropEventHandler(object sender, CompleteRecordDragDropEventArgs e);
}
