// Stand-in for DevExpress.Xpf.Grid.GridControl / DataControlBase (DevExpress WPF grid), written from the XAML and code
// of 007_InventoryPlus and 012_ObroBexWpf: the grid lists the rows of its ItemsSource (sorted by its sorted columns);
// a row handle is the row's position in that list; it answers rows and cell values by handle, keeps the current and
// selected items, raises SelectedItemChanged, and saves/restores its column layout.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Xml.Linq;
using DevExpress.Data;

namespace DevExpress.Xpf.Grid
{
    public enum AutoGenerateColumnsMode { None, AddNew, KeepOld, RemoveOld }

    public enum MultiSelectMode { None, Row, Cell, MultipleRow }

    public class SelectedItemChangedEventArgs : RoutedEventArgs
    {
        public SelectedItemChangedEventArgs(RoutedEvent routedEvent, object source, object newItem) : base(routedEvent, source)
        {
            NewItem = newItem;
        }
        public object NewItem { get; }
    }

    public delegate void SelectedItemChangedEventHandler(object sender, SelectedItemChangedEventArgs e);

    public class GridSelectionChangedEventArgs : RoutedEventArgs
    {
        public GridSelectionChangedEventArgs(RoutedEvent routedEvent, object source, CollectionChangeAction action) : base(routedEvent, source)
        {
            Action = action;
        }
        public CollectionChangeAction Action { get; }
    }

    public delegate void GridSelectionChangedEventHandler(object sender, GridSelectionChangedEventArgs e);

    /// <summary>The grid's rows as the grid lists them.</summary>
    public class GridDataController
    {
        readonly DataControlBase owner;
        internal GridDataController(DataControlBase owner) { this.owner = owner; }

        /// <summary>The rows in the grid's order (sorted; this stand-in does not filter).</summary>
        public IList GetAllFilteredAndSortedRows() => owner.Rows.ToList();
    }

    public abstract class DataControlBase : Control
    {
        public const int InvalidRowHandle = int.MinValue;

        public static readonly DependencyProperty ItemsSourceProperty =
            DependencyProperty.Register(nameof(ItemsSource), typeof(object), typeof(DataControlBase),
                new PropertyMetadata(null, (d, e) => ((DataControlBase)d).OnItemsSourceChanged(e.OldValue, e.NewValue)));

        public static readonly DependencyProperty CurrentItemProperty =
            DependencyProperty.Register(nameof(CurrentItem), typeof(object), typeof(DataControlBase),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((DataControlBase)d).OnCurrentItemChanged(e.OldValue, e.NewValue)));

        public static readonly DependencyProperty SelectedItemProperty =
            DependencyProperty.Register(nameof(SelectedItem), typeof(object), typeof(DataControlBase),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((DataControlBase)d).OnSelectedItemChanged(e.OldValue, e.NewValue)));

        public static readonly DependencyProperty SelectionModeProperty =
            DependencyProperty.Register(nameof(SelectionMode), typeof(MultiSelectMode), typeof(DataControlBase), new PropertyMetadata(MultiSelectMode.None));

        public static readonly DependencyProperty AutoGenerateColumnsProperty =
            DependencyProperty.Register(nameof(AutoGenerateColumns), typeof(AutoGenerateColumnsMode), typeof(DataControlBase),
                new PropertyMetadata(AutoGenerateColumnsMode.None, (d, e) => ((DataControlBase)d).GenerateColumns()));

        public static readonly RoutedEvent SelectedItemChangedEvent =
            EventManager.RegisterRoutedEvent(nameof(SelectedItemChanged), RoutingStrategy.Direct, typeof(SelectedItemChangedEventHandler), typeof(DataControlBase));

        public static readonly RoutedEvent SelectionChangedEvent =
            EventManager.RegisterRoutedEvent(nameof(SelectionChanged), RoutingStrategy.Direct, typeof(GridSelectionChangedEventHandler), typeof(DataControlBase));

        readonly List<object> rows = new List<object>();
        bool syncing;
        int updateLocks;

        protected DataControlBase()
        {
            SelectedItems = new ObservableCollection<object>();
        }

        public object ItemsSource
        {
            get { return GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        public object CurrentItem
        {
            get { return GetValue(CurrentItemProperty); }
            set { SetValue(CurrentItemProperty, value); }
        }

        public object SelectedItem
        {
            get { return GetValue(SelectedItemProperty); }
            set { SetValue(SelectedItemProperty, value); }
        }

        public IList SelectedItems { get; }

        public GridDataController DataController => new GridDataController(this);

        public MultiSelectMode SelectionMode
        {
            get { return (MultiSelectMode)GetValue(SelectionModeProperty); }
            set { SetValue(SelectionModeProperty, value); }
        }

        public AutoGenerateColumnsMode AutoGenerateColumns
        {
            get { return (AutoGenerateColumnsMode)GetValue(AutoGenerateColumnsProperty); }
            set { SetValue(AutoGenerateColumnsProperty, value); }
        }

        public int VisibleRowCount => rows.Count;

        public event SelectedItemChangedEventHandler SelectedItemChanged
        {
            add { AddHandler(SelectedItemChangedEvent, value); }
            remove { RemoveHandler(SelectedItemChangedEvent, value); }
        }

        public event GridSelectionChangedEventHandler SelectionChanged
        {
            add { AddHandler(SelectionChangedEvent, value); }
            remove { RemoveHandler(SelectionChangedEvent, value); }
        }

        /// <summary>The rows as listed (sorted), one per handle.</summary>
        internal IReadOnlyList<object> Rows => rows;

        internal abstract IEnumerable<ColumnBase> ColumnsCore { get; }

        internal abstract DataViewBase ViewCore { get; }

        internal bool IsValidRowHandle(int rowHandle) => rowHandle >= 0 && rowHandle < rows.Count;

        public object GetRow(int rowHandle) => IsValidRowHandle(rowHandle) ? rows[rowHandle] : null;

        public int GetRowHandleByVisibleIndex(int visibleIndex) => IsValidRowHandle(visibleIndex) ? visibleIndex : InvalidRowHandle;

        /// <summary>Group rows have negative handles; this grid lists data rows only.</summary>
        public bool IsGroupRowHandle(int rowHandle) => rowHandle < 0 && rowHandle != InvalidRowHandle;

        internal int FindRowHandle(object row)
        {
            int index = rows.IndexOf(row);
            return index < 0 ? InvalidRowHandle : index;
        }

        public int GetRowHandleByListIndex(int listIndex)
        {
            IList source = ItemsSource as IList;
            if (source == null || listIndex < 0 || listIndex >= source.Count) return InvalidRowHandle;
            return FindRowHandle(source[listIndex]);
        }

        public object GetFocusedRow() => CurrentItem;

        /// <summary>The value of the column's field in the focused row.</summary>
        public object GetFocusedRowCellValue(ColumnBase column) => GetCellValue(FindRowHandle(CurrentItem), column);

        public void SetFocusedRowCellValue(ColumnBase column, object value) => SetCellValue(FindRowHandle(CurrentItem), column, value);

        public object GetCellValue(int rowHandle, string fieldName) => Editors.MemberValue.Get(GetRow(rowHandle), fieldName);

        public object GetCellValue(int rowHandle, ColumnBase column) => GetCellValue(rowHandle, column?.FieldName);

        /// <summary>Writes the value into the row's property (converted to the property's type); the row keeps it.</summary>
        public void SetCellValue(int rowHandle, string fieldName, object value)
        {
            object row = GetRow(rowHandle);
            if (row == null || string.IsNullOrEmpty(fieldName)) return;
            PropertyDescriptor property = TypeDescriptor.GetProperties(row).Find(fieldName, true);
            if (property == null || property.IsReadOnly) return;
            property.SetValue(row, ConvertTo(value, property.PropertyType));
        }

        public void SetCellValue(int rowHandle, ColumnBase column, object value) => SetCellValue(rowHandle, column?.FieldName, value);

        internal static object ConvertTo(object value, Type type)
        {
            if (value == null || value is DBNull) return type.IsValueType && Nullable.GetUnderlyingType(type) == null ? Activator.CreateInstance(type) : null;
            Type target = Nullable.GetUnderlyingType(type) ?? type;
            if (target.IsInstanceOfType(value)) return value;
            if (value is string s && s.Length == 0 && Nullable.GetUnderlyingType(type) != null) return null;
            if (target.IsEnum) return value is string name ? Enum.Parse(target, name) : Enum.ToObject(target, value);
            return Convert.ChangeType(value, target, System.Globalization.CultureInfo.CurrentCulture);
        }

        public int[] GetSelectedRowHandles() => SelectedItems.Cast<object>().Select(FindRowHandle).Where(IsValidRowHandle).ToArray();

        public void SelectItem(int rowHandle)
        {
            object row = GetRow(rowHandle);
            if (row == null || SelectedItems.Contains(row)) return;
            SelectedItems.Add(row);
            if (SelectedItem == null) SelectedItem = row;
            RaiseEvent(new GridSelectionChangedEventArgs(SelectionChangedEvent, this, CollectionChangeAction.Add));
        }

        public void SelectAll()
        {
            SelectedItems.Clear();
            foreach (object row in rows) SelectedItems.Add(row);
            RaiseEvent(new GridSelectionChangedEventArgs(SelectionChangedEvent, this, CollectionChangeAction.Refresh));
        }

        public void UnselectAll()
        {
            SelectedItems.Clear();
            RaiseEvent(new GridSelectionChangedEventArgs(SelectionChangedEvent, this, CollectionChangeAction.Refresh));
        }

        public void BeginDataUpdate() => updateLocks++;

        public void EndDataUpdate()
        {
            if (updateLocks > 0 && --updateLocks == 0) RefreshData();
        }

        /// <summary>Reads the rows of ItemsSource again and sorts them by the sorted columns.</summary>
        public void RefreshData()
        {
            if (updateLocks > 0) return;
            rows.Clear();
            if (ItemsSource is IEnumerable source && !(ItemsSource is string))
                rows.AddRange(source.Cast<object>());
            ApplySorting();
            if (CurrentItem != null && !rows.Contains(CurrentItem)) CurrentItem = null;
            ViewCore?.OnRowsChanged();
        }

        void ApplySorting()
        {
            var sorted = ColumnsCore.Where(c => c.SortOrder != ColumnSortOrder.None).ToList();
            if (sorted.Count == 0) return;
            IOrderedEnumerable<object> ordered = null;
            foreach (ColumnBase column in sorted)
            {
                string field = column.FieldName;
                Func<object, object> key = r => Editors.MemberValue.Get(r, field);
                bool descending = column.SortOrder == ColumnSortOrder.Descending;
                ordered = ordered == null
                    ? (descending ? rows.OrderByDescending(key, Comparer<object>.Default) : rows.OrderBy(key, Comparer<object>.Default))
                    : (descending ? ordered.ThenByDescending(key, Comparer<object>.Default) : ordered.ThenBy(key, Comparer<object>.Default));
            }
            List<object> result = ordered.ToList();
            rows.Clear();
            rows.AddRange(result);
        }

        void OnItemsSourceChanged(object oldValue, object newValue)
        {
            if (oldValue is INotifyCollectionChanged oldNotifier) oldNotifier.CollectionChanged -= OnSourceCollectionChanged;
            if (newValue is INotifyCollectionChanged newNotifier) newNotifier.CollectionChanged += OnSourceCollectionChanged;
            if (newValue is IListSource listSource && !(newValue is IEnumerable))
            {
                ItemsSource = listSource.GetList();
                return;
            }
            GenerateColumns();
            RefreshData();
        }

        void OnSourceCollectionChanged(object sender, NotifyCollectionChangedEventArgs e) => RefreshData();

        /// <summary>With AddNew, a column for each public property of the rows that has no column yet.</summary>
        void GenerateColumns()
        {
            if (AutoGenerateColumns == AutoGenerateColumnsMode.None || !(ItemsSource is IEnumerable source)) return;
            PropertyDescriptorCollection properties;
            if (source is ITypedList typed) properties = typed.GetItemProperties(null);
            else
            {
                object first = source.Cast<object>().FirstOrDefault();
                Type itemType = source.GetType().GetInterfaces().Concat(new[] { source.GetType() })
                    .Where(t => t.IsGenericType && t.GetGenericTypeDefinition() == typeof(IEnumerable<>))
                    .Select(t => t.GetGenericArguments()[0]).FirstOrDefault();
                properties = first != null ? TypeDescriptor.GetProperties(first) : itemType != null ? TypeDescriptor.GetProperties(itemType) : null;
            }
            if (properties == null) return;
            if (AutoGenerateColumns == AutoGenerateColumnsMode.RemoveOld) ClearColumnsCore();
            foreach (PropertyDescriptor property in properties)
                if (!ColumnsCore.Any(c => c.FieldName == property.Name))
                    AddColumnCore(property.Name);
        }

        internal abstract void AddColumnCore(string fieldName);
        internal abstract void ClearColumnsCore();

        void OnCurrentItemChanged(object oldItem, object newItem)
        {
            if (syncing) return;
            syncing = true;
            try
            {
                if (SelectionMode == MultiSelectMode.None) SelectedItem = newItem;
                ViewCore?.OnCurrentItemChanged(oldItem, newItem);
            }
            finally { syncing = false; }
        }

        void OnSelectedItemChanged(object oldItem, object newItem)
        {
            if (!syncing)
            {
                syncing = true;
                try
                {
                    CurrentItem = newItem;
                    ViewCore?.OnCurrentItemChanged(oldItem, newItem);
                }
                finally { syncing = false; }
            }
            if (SelectionMode != MultiSelectMode.None)
            {
                SelectedItems.Clear();
                if (newItem != null) SelectedItems.Add(newItem);
            }
            RaiseEvent(new SelectedItemChangedEventArgs(SelectedItemChangedEvent, this, newItem));
        }

        #region layout
        /// <summary>Writes the columns' layout (visibility, position, width, sorting) as XML.</summary>
        public void SaveLayoutToStream(Stream stream)
        {
            var root = new XElement("GridLayout",
                ColumnsCore.Select(c => new XElement("Column",
                    new XAttribute("FieldName", c.FieldName ?? string.Empty),
                    new XAttribute("Name", c.Name ?? string.Empty),
                    new XAttribute("Visible", c.Visible),
                    new XAttribute("VisibleIndex", c.VisibleIndex),
                    new XAttribute("Width", c.Width.ToString()),
                    new XAttribute("SortOrder", c.SortOrder))));
            root.Save(stream);
        }

        public void SaveLayoutToXml(string path)
        {
            using (FileStream stream = File.Create(path)) SaveLayoutToStream(stream);
        }

        /// <summary>Applies a layout written by SaveLayoutToStream to the columns with the same field names.</summary>
        public void RestoreLayoutFromStream(Stream stream)
        {
            XElement root = XElement.Load(stream);
            foreach (XElement saved in root.Elements("Column"))
            {
                string field = (string)saved.Attribute("FieldName");
                ColumnBase column = ColumnsCore.FirstOrDefault(c => c.FieldName == field);
                if (column == null) continue;
                column.Visible = (bool)saved.Attribute("Visible");
                column.VisibleIndex = (int)saved.Attribute("VisibleIndex");
                column.Width = (GridColumnWidth)new GridColumnWidthConverter().ConvertFrom((string)saved.Attribute("Width"));
                column.SortOrder = (ColumnSortOrder)Enum.Parse(typeof(ColumnSortOrder), (string)saved.Attribute("SortOrder"));
            }
            RefreshData();
        }

        public void RestoreLayoutFromXml(string path)
        {
            using (FileStream stream = File.OpenRead(path)) RestoreLayoutFromStream(stream);
        }
        #endregion
    }

    public abstract class GridDataControlBase : DataControlBase
    {
    }

    [ContentProperty("Columns")]
    public class GridControl : GridDataControlBase
    {
        public const string IsNewItemRowColumnName = "IsNewItemRow";

        public static readonly DependencyProperty ViewProperty =
            DependencyProperty.Register(nameof(View), typeof(TableView), typeof(GridControl),
                new PropertyMetadata(null, (d, e) => ((GridControl)d).OnViewChanged((TableView)e.OldValue, (TableView)e.NewValue)));

        public static readonly DependencyProperty DetailDescriptorProperty =
            DependencyProperty.Register(nameof(DetailDescriptor), typeof(DetailDescriptorBase), typeof(GridControl));

        public static readonly RoutedEvent CustomSummaryEvent =
            EventManager.RegisterRoutedEvent(nameof(CustomSummary), RoutingStrategy.Direct, typeof(CustomSummaryEventHandler), typeof(GridControl));

        readonly List<string> groupedFields = new List<string>();

        public GridControl()
        {
            Columns = new GridColumnCollection();
            TotalSummary = new GridSummaryItemCollection();
            GroupSummary = new GridSummaryItemCollection();
            View = new TableView();
        }

        public GridColumnCollection Columns { get; }

        public TableView View
        {
            get { return (TableView)GetValue(ViewProperty); }
            set { SetValue(ViewProperty, value); }
        }

        public GridColumn CurrentColumn
        {
            get { return View?.FocusedColumn as GridColumn; }
            set { if (View != null) View.FocusedColumn = value; }
        }

        public GridSummaryItemCollection TotalSummary { get; }

        public GridSummaryItemCollection GroupSummary { get; }

        public DetailDescriptorBase DetailDescriptor
        {
            get { return (DetailDescriptorBase)GetValue(DetailDescriptorProperty); }
            set { SetValue(DetailDescriptorProperty, value); }
        }

        public event CustomSummaryEventHandler CustomSummary
        {
            add { AddHandler(CustomSummaryEvent, value); }
            remove { RemoveHandler(CustomSummaryEvent, value); }
        }

        internal override IEnumerable<ColumnBase> ColumnsCore => Columns;
        internal override DataViewBase ViewCore => View;
        internal override void AddColumnCore(string fieldName) => Columns.Add(new GridColumn { FieldName = fieldName });
        internal override void ClearColumnsCore() => Columns.Clear();

        public void GroupBy(string fieldName)
        {
            if (!groupedFields.Contains(fieldName)) groupedFields.Add(fieldName);
            SortBy(fieldName);
        }

        public void GroupBy(GridColumn column) => GroupBy(column.FieldName);

        public void UngroupBy(string fieldName)
        {
            groupedFields.Remove(fieldName);
        }

        public void UngroupBy(GridColumn column) => UngroupBy(column.FieldName);

        public void SortBy(string fieldName) => SortBy(Columns[fieldName], ColumnSortOrder.Ascending);

        public void SortBy(GridColumn column) => SortBy(column, ColumnSortOrder.Ascending);

        public void SortBy(GridColumn column, ColumnSortOrder sortOrder)
        {
            if (column == null) return;
            column.SortOrder = sortOrder;
            RefreshData();
        }
        void OnViewChanged(TableView oldView, TableView newView)
        {
            if (oldView != null) oldView.Grid = null;
            if (newView != null) newView.Grid = this;
        }
    }
}
