// Stand-in for DevExpress.Xpf.Editors.LookUpEditBase / ComboBoxEdit / ListBoxEdit and their style settings
// (DevExpress WPF editors), written from the XAML and code of 007_InventoryPlus and 012_ObroBexWpf: the editor lists
// ItemsSource (or Items); choosing an item sets EditValue to the item's ValueMember value, setting EditValue chooses
// the item with that value; DisplayMember gives the text.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Windows;
using DevExpress.Data.Filtering;

namespace DevExpress.Xpf.Editors
{
    /// <summary>Reads a property (or a dotted path of properties) of a list item, DataRowView columns included.</summary>
    internal static class MemberValue
    {
        public static object Get(object item, string path)
        {
            if (item == null || string.IsNullOrEmpty(path)) return item;
            object current = item;
            foreach (string part in path.Split('.'))
            {
                if (current == null) return null;
                if (current is IDictionary<string, object> bag) { object v; current = bag.TryGetValue(part, out v) ? v : null; continue; }
                PropertyDescriptor property = TypeDescriptor.GetProperties(current).Find(part, true);
                if (property != null) { current = property.GetValue(current); continue; }
                var field = current.GetType().GetField(part);
                if (field == null) return null;
                current = field.GetValue(current);
            }
            return current;
        }

        /// <summary>Equal values, where numbers of different types (int and long, say) compare by value.</summary>
        public static bool ValuesEqual(object a, object b)
        {
            if (Equals(a, b)) return true;
            if (a == null || b == null) return false;
            if (IsNumber(a) && IsNumber(b))
                return Convert.ToDecimal(a, CultureInfo.InvariantCulture) == Convert.ToDecimal(b, CultureInfo.InvariantCulture);
            return false;
        }

        static bool IsNumber(object value)
        {
            switch (Type.GetTypeCode(value.GetType()))
            {
                case TypeCode.Byte: case TypeCode.SByte: case TypeCode.Int16: case TypeCode.UInt16: case TypeCode.Int32:
                case TypeCode.UInt32: case TypeCode.Int64: case TypeCode.UInt64: case TypeCode.Single: case TypeCode.Double:
                case TypeCode.Decimal:
                    return true;
            }
            return false;
        }
    }

    /// <summary>The Items of a list editor.</summary>
    public class ListItemCollection : ObservableCollection<object>
    {
        public void AddRange(IEnumerable items)
        {
            foreach (object item in items) Add(item);
        }
    }

    public class BaseEditStyleSettings : DependencyObject
    {
    }

    public class ComboBoxStyleSettings : BaseEditStyleSettings
    {
    }

    /// <summary>Several items can be checked; EditValue is then the list of their values.</summary>
    public class CheckedComboBoxStyleSettings : ComboBoxStyleSettings
    {
    }

    public class ListBoxEditStyleSettings : BaseEditStyleSettings
    {
    }

    public class CheckedListBoxEditStyleSettings : ListBoxEditStyleSettings
    {
    }

    public class ProcessNewValueEventArgs : RoutedEventArgs
    {
        public ProcessNewValueEventArgs(RoutedEvent routedEvent, string displayText) : base(routedEvent) { DisplayText = displayText; }
        public string DisplayText { get; }
    }

    public delegate void ProcessNewValueEventHandler(DependencyObject sender, ProcessNewValueEventArgs e);

    /// <summary>Asks for the criteria that narrow the list to the typed text; a handler sets Filter and Handled.</summary>
    public class SubstituteDisplayFilterEventArgs : EventArgs
    {
        public SubstituteDisplayFilterEventArgs(string displayText) { DisplayText = displayText; }
        public string DisplayText { get; }
        public CriteriaOperator Filter { get; set; }
        public bool Handled { get; set; }
    }

    /// <summary>The item list and the selection of an item-choosing editor.</summary>
    internal sealed class ItemSelection
    {
        readonly Func<IEnumerable> itemsSource;
        readonly Func<string> valueMember;
        readonly Func<string> displayMember;

        public ItemSelection(Func<IEnumerable> itemsSource, Func<string> valueMember, Func<string> displayMember)
        {
            this.itemsSource = itemsSource;
            this.valueMember = valueMember;
            this.displayMember = displayMember;
        }

        public ListItemCollection Items { get; } = new ListItemCollection();

        /// <summary>Follows the changes of an observable items source (unhooking the previous one).</summary>
        public static void Watch(object oldSource, object newSource, NotifyCollectionChangedEventHandler handler)
        {
            if (oldSource is INotifyCollectionChanged oldNotifier) oldNotifier.CollectionChanged -= handler;
            if (newSource is INotifyCollectionChanged newNotifier) newNotifier.CollectionChanged += handler;
        }

        public IList<object> List
        {
            get
            {
                IEnumerable source = itemsSource();
                return source != null ? source.Cast<object>().ToList() : Items.ToList();
            }
        }

        public object ValueOf(object item) => MemberValue.Get(item, valueMember());

        public string TextOf(object item) => Convert.ToString(MemberValue.Get(item, displayMember()), CultureInfo.CurrentCulture) ?? string.Empty;

        public int IndexOfValue(object editValue)
        {
            IList<object> list = List;
            for (int i = 0; i < list.Count; i++)
                if (MemberValue.ValuesEqual(ValueOf(list[i]), editValue)) return i;
            return -1;
        }
    }

    public class LookUpEditBase : PopupBaseEdit
    {
        public static int TextSearchTimeOut = 1000;

        public static readonly DependencyProperty ItemsSourceProperty =
            DependencyProperty.Register(nameof(ItemsSource), typeof(IEnumerable), typeof(LookUpEditBase), new PropertyMetadata(null, (d, e) => ((LookUpEditBase)d).OnItemsSourceChanged(e.OldValue, e.NewValue)));

        public static readonly DependencyProperty DisplayMemberProperty =
            DependencyProperty.Register(nameof(DisplayMember), typeof(string), typeof(LookUpEditBase), new PropertyMetadata(null, (d, e) => ((LookUpEditBase)d).UpdateDisplayText()));

        public static readonly DependencyProperty ValueMemberProperty =
            DependencyProperty.Register(nameof(ValueMember), typeof(string), typeof(LookUpEditBase), new PropertyMetadata(null, (d, e) => ((LookUpEditBase)d).OnListChanged()));

        public static readonly DependencyProperty SelectedItemProperty =
            DependencyProperty.Register(nameof(SelectedItem), typeof(object), typeof(LookUpEditBase),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((LookUpEditBase)d).OnSelectedItemChanged(e.NewValue)));

        public static readonly DependencyProperty SelectedIndexProperty =
            DependencyProperty.Register(nameof(SelectedIndex), typeof(int), typeof(LookUpEditBase),
                new FrameworkPropertyMetadata(-1, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((LookUpEditBase)d).OnSelectedIndexChanged((int)e.NewValue)));

        public static readonly DependencyProperty AutoCompleteProperty =
            DependencyProperty.Register(nameof(AutoComplete), typeof(bool), typeof(LookUpEditBase), new PropertyMetadata(false));

        public static readonly DependencyProperty IsTextEditableProperty =
            DependencyProperty.Register(nameof(IsTextEditable), typeof(bool?), typeof(LookUpEditBase), new PropertyMetadata(null));

        public static readonly DependencyProperty ImmediatePopupProperty =
            DependencyProperty.Register(nameof(ImmediatePopup), typeof(bool), typeof(LookUpEditBase), new PropertyMetadata(false));

        public static readonly DependencyProperty IncrementalFilteringProperty =
            DependencyProperty.Register(nameof(IncrementalFiltering), typeof(bool?), typeof(LookUpEditBase), new PropertyMetadata(null));

        public static readonly DependencyProperty AddNewButtonPlacementProperty =
            DependencyProperty.Register(nameof(AddNewButtonPlacement), typeof(EditorPlacement?), typeof(LookUpEditBase), new PropertyMetadata(null));

        public static readonly DependencyProperty StyleSettingsProperty =
            DependencyProperty.Register(nameof(StyleSettings), typeof(BaseEditStyleSettings), typeof(LookUpEditBase));

        public static readonly RoutedEvent SelectedIndexChangedEvent =
            EventManager.RegisterRoutedEvent(nameof(SelectedIndexChanged), RoutingStrategy.Direct, typeof(RoutedEventHandler), typeof(LookUpEditBase));

        public static readonly RoutedEvent ProcessNewValueEvent =
            EventManager.RegisterRoutedEvent(nameof(ProcessNewValue), RoutingStrategy.Direct, typeof(ProcessNewValueEventHandler), typeof(LookUpEditBase));

        readonly ItemSelection selection;
        bool syncing;

        public LookUpEditBase()
        {
            ItemsProvider = new ItemsProvider(this);
            selection = new ItemSelection(() => ItemsSource, () => ValueMember, () => DisplayMember);
            selection.Items.CollectionChanged += (s, e) => OnListChanged();
        }

        public IEnumerable ItemsSource
        {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        public ListItemCollection Items => selection.Items;

        public string DisplayMember
        {
            get { return (string)GetValue(DisplayMemberProperty); }
            set { SetValue(DisplayMemberProperty, value); }
        }

        public string ValueMember
        {
            get { return (string)GetValue(ValueMemberProperty); }
            set { SetValue(ValueMemberProperty, value); }
        }

        public object SelectedItem
        {
            get { return GetValue(SelectedItemProperty); }
            set { SetValue(SelectedItemProperty, value); }
        }

        public int SelectedIndex
        {
            get { return (int)GetValue(SelectedIndexProperty); }
            set { SetValue(SelectedIndexProperty, value); }
        }

        /// <summary>The items whose values EditValue holds (one, or several with a checked style).</summary>
        public ObservableCollection<object> SelectedItems { get; } = new ObservableCollection<object>();

        /// <summary>The value (ValueMember) of the selected item; setting it selects the item with that value.</summary>
        public object SelectedValue
        {
            get { return SelectedItem == null ? null : selection.ValueOf(SelectedItem); }
            set { EditValue = value; }
        }

        /// <summary>The value (ValueMember) of the selected item.</summary>
        public object SelectedItemValue => SelectedValue;

        public bool AutoComplete
        {
            get { return (bool)GetValue(AutoCompleteProperty); }
            set { SetValue(AutoCompleteProperty, value); }
        }

        public bool? IsTextEditable
        {
            get { return (bool?)GetValue(IsTextEditableProperty); }
            set { SetValue(IsTextEditableProperty, value); }
        }

        public bool ImmediatePopup
        {
            get { return (bool)GetValue(ImmediatePopupProperty); }
            set { SetValue(ImmediatePopupProperty, value); }
        }

        public bool? IncrementalFiltering
        {
            get { return (bool?)GetValue(IncrementalFilteringProperty); }
            set { SetValue(IncrementalFilteringProperty, value); }
        }

        public EditorPlacement? AddNewButtonPlacement
        {
            get { return (EditorPlacement?)GetValue(AddNewButtonPlacementProperty); }
            set { SetValue(AddNewButtonPlacementProperty, value); }
        }

        public BaseEditStyleSettings StyleSettings
        {
            get { return (BaseEditStyleSettings)GetValue(StyleSettingsProperty); }
            set { SetValue(StyleSettingsProperty, value); }
        }

        bool IsMultiSelect => StyleSettings is CheckedComboBoxStyleSettings;

        public event RoutedEventHandler SelectedIndexChanged
        {
            add { AddHandler(SelectedIndexChangedEvent, value); }
            remove { RemoveHandler(SelectedIndexChangedEvent, value); }
        }

        public event EventHandler<SubstituteDisplayFilterEventArgs> SubstituteFilter;

        /// <summary>The items as the list shows them (the owner of the display filter).</summary>
        public ItemsProvider ItemsProvider { get; set; }

        /// <summary>The criteria the listed items must meet (null: every item); set from the typed text.</summary>
        internal CriteriaOperator DisplayFilter { get; set; }

        /// <summary>The items the list shows for the display filter.</summary>
        internal IEnumerable<object> FilteredItems => selection.List.Where(i => DisplayFilter == null || DisplayFilter.Fit(i));

        /// <summary>With incremental filtering, typed text narrows the list: SubstituteFilter handlers give the criteria, else the
        /// items whose text starts with it.</summary>
        void UpdateDisplayFilter(string text)
        {
            if (IncrementalFiltering != true) return;
            var args = new SubstituteDisplayFilterEventArgs(text);
            SubstituteFilter?.Invoke(this, args);
            DisplayFilter = args.Handled ? args.Filter
                : string.IsNullOrEmpty(text) ? null
                : new FunctionOperator(FunctionOperatorType.StartsWith, new OperandProperty(DisplayMember), new OperandValue(text));
        }

        public event ProcessNewValueEventHandler ProcessNewValue
        {
            add { AddHandler(ProcessNewValueEvent, value); }
            remove { RemoveHandler(ProcessNewValueEvent, value); }
        }

        /// <summary>Reads the items again and selects the item of the current value.</summary>
        public void Refresh() => OnListChanged();

        public void RefreshData() => OnListChanged();

        internal object GetItemFromValue(object value)
        {
            int index = selection.IndexOfValue(value);
            return index < 0 ? null : selection.List[index];
        }

        public override string GetDisplayText(object editValue)
        {
            if (IsMultiSelect && editValue is IEnumerable values && !(editValue is string))
                return string.Join(", ", values.Cast<object>().Select(v => { object item = GetItemFromValue(v); return item == null ? Convert.ToString(v, CultureInfo.CurrentCulture) : selection.TextOf(item); }));
            object found = GetItemFromValue(editValue);
            return found != null ? selection.TextOf(found) : base.GetDisplayText(editValue);
        }

        /// <summary>Typed text: the item whose text it is, else the ProcessNewValue handlers decide, else the text stays the value.</summary>
        protected override object TextToEditValue(string text)
        {
            UpdateDisplayFilter(text);
            object item = selection.List.FirstOrDefault(i => string.Equals(selection.TextOf(i), text, StringComparison.CurrentCulture));
            if (item != null) return selection.ValueOf(item);
            if (!string.IsNullOrEmpty(text))
            {
                object before = EditValue;
                RaiseEvent(new ProcessNewValueEventArgs(ProcessNewValueEvent, text));
                if (!Equals(before, EditValue)) return EditValue;
            }
            return string.IsNullOrEmpty(text) ? null : (object)text;
        }

        /// <summary>Selects the item(s) holding the value.</summary>
        void SelectItemsOf(object value)
        {
            syncing = true;
            try
            {
                SelectedItems.Clear();
                if (IsMultiSelect && value is IEnumerable values && !(value is string))
                {
                    foreach (object v in values) { object item = GetItemFromValue(v); if (item != null) SelectedItems.Add(item); }
                    SelectedItem = SelectedItems.FirstOrDefault();
                    SelectedIndex = SelectedItem == null ? -1 : selection.List.IndexOf(SelectedItem);
                }
                else
                {
                    int index = selection.IndexOfValue(value);
                    SelectedIndex = index;
                    SelectedItem = index < 0 ? null : selection.List[index];
                    if (SelectedItem != null) SelectedItems.Add(SelectedItem);
                }
            }
            finally { syncing = false; }
        }

        protected override void OnEditValueChanged(object oldValue, object newValue)
        {
            if (!syncing) SelectItemsOf(newValue);
            base.OnEditValueChanged(oldValue, newValue);
        }

        void OnSelectedItemChanged(object item)
        {
            if (syncing) return;
            syncing = true;
            try
            {
                SelectedIndex = item == null ? -1 : selection.List.IndexOf(item);
                SelectedItems.Clear();
                if (item != null) SelectedItems.Add(item);
            }
            finally { syncing = false; }
            EditValue = item == null ? null : selection.ValueOf(item);
        }

        void OnSelectedIndexChanged(int index)
        {
            if (!syncing)
            {
                IList<object> list = selection.List;
                SelectedItem = index >= 0 && index < list.Count ? list[index] : null;
            }
            RaiseEvent(new RoutedEventArgs(SelectedIndexChangedEvent, this));
        }

        void OnItemsSourceChanged(object oldSource, object newSource)
        {
            ItemSelection.Watch(oldSource, newSource, OnSourceCollectionChanged);
            OnListChanged();
        }

        void OnSourceCollectionChanged(object sender, NotifyCollectionChangedEventArgs e) => OnListChanged();

        /// <summary>The items changed: the item of the current value is selected again and its text shown.</summary>
        void OnListChanged()
        {
            if (syncing) return;
            SelectItemsOf(EditValue);
            UpdateDisplayText();
        }
    }

    public class ComboBoxEdit : LookUpEditBase
    {
    }

    /// <summary>A list of items; choosing one sets EditValue to its value, like the combo box.</summary>
    public class ListBoxEdit : BaseEdit
    {
        public static readonly DependencyProperty ItemsSourceProperty =
            DependencyProperty.Register(nameof(ItemsSource), typeof(IEnumerable), typeof(ListBoxEdit), new PropertyMetadata(null, (d, e) => ((ListBoxEdit)d).OnItemsSourceChanged(e.OldValue, e.NewValue)));

        public static readonly DependencyProperty DisplayMemberProperty =
            DependencyProperty.Register(nameof(DisplayMember), typeof(string), typeof(ListBoxEdit));

        public static readonly DependencyProperty ValueMemberProperty =
            DependencyProperty.Register(nameof(ValueMember), typeof(string), typeof(ListBoxEdit));

        public static readonly DependencyProperty SelectedItemProperty =
            DependencyProperty.Register(nameof(SelectedItem), typeof(object), typeof(ListBoxEdit),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((ListBoxEdit)d).OnSelectedItemChanged(e.NewValue)));

        public static readonly DependencyProperty SelectedIndexProperty =
            DependencyProperty.Register(nameof(SelectedIndex), typeof(int), typeof(ListBoxEdit),
                new FrameworkPropertyMetadata(-1, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((ListBoxEdit)d).OnSelectedIndexChanged((int)e.NewValue)));

        public static readonly DependencyProperty StyleSettingsProperty =
            DependencyProperty.Register(nameof(StyleSettings), typeof(BaseEditStyleSettings), typeof(ListBoxEdit));

        public static readonly RoutedEvent SelectedIndexChangedEvent =
            EventManager.RegisterRoutedEvent(nameof(SelectedIndexChanged), RoutingStrategy.Direct, typeof(RoutedEventHandler), typeof(ListBoxEdit));

        readonly ItemSelection selection;
        bool syncing;

        public ListBoxEdit()
        {
            selection = new ItemSelection(() => ItemsSource, () => ValueMember, () => DisplayMember);
            selection.Items.CollectionChanged += (s, e) => OnListChanged();
        }

        public IEnumerable ItemsSource
        {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        public ListItemCollection Items => selection.Items;

        public string DisplayMember
        {
            get { return (string)GetValue(DisplayMemberProperty); }
            set { SetValue(DisplayMemberProperty, value); }
        }

        public string ValueMember
        {
            get { return (string)GetValue(ValueMemberProperty); }
            set { SetValue(ValueMemberProperty, value); }
        }

        public object SelectedItem
        {
            get { return GetValue(SelectedItemProperty); }
            set { SetValue(SelectedItemProperty, value); }
        }

        public int SelectedIndex
        {
            get { return (int)GetValue(SelectedIndexProperty); }
            set { SetValue(SelectedIndexProperty, value); }
        }

        public ObservableCollection<object> SelectedItems { get; } = new ObservableCollection<object>();

        public BaseEditStyleSettings StyleSettings
        {
            get { return (BaseEditStyleSettings)GetValue(StyleSettingsProperty); }
            set { SetValue(StyleSettingsProperty, value); }
        }

        public event RoutedEventHandler SelectedIndexChanged
        {
            add { AddHandler(SelectedIndexChangedEvent, value); }
            remove { RemoveHandler(SelectedIndexChangedEvent, value); }
        }

        void SelectItemOf(object value)
        {
            syncing = true;
            try
            {
                int index = selection.IndexOfValue(value);
                SelectedIndex = index;
                SelectedItem = index < 0 ? null : selection.List[index];
                SelectedItems.Clear();
                if (SelectedItem != null) SelectedItems.Add(SelectedItem);
            }
            finally { syncing = false; }
        }

        protected override void OnEditValueChanged(object oldValue, object newValue)
        {
            if (!syncing) SelectItemOf(newValue);
            base.OnEditValueChanged(oldValue, newValue);
        }

        void OnItemsSourceChanged(object oldSource, object newSource)
        {
            ItemSelection.Watch(oldSource, newSource, OnSourceCollectionChanged);
            OnListChanged();
        }

        void OnSourceCollectionChanged(object sender, NotifyCollectionChangedEventArgs e) => OnListChanged();

        void OnListChanged()
        {
            if (!syncing && EditValue != null) SelectItemOf(EditValue);
        }

        void OnSelectedItemChanged(object item)
        {
            if (syncing) return;
            syncing = true;
            try
            {
                SelectedIndex = item == null ? -1 : selection.List.IndexOf(item);
                SelectedItems.Clear();
                if (item != null) SelectedItems.Add(item);
            }
            finally { syncing = false; }
            EditValue = item == null ? null : selection.ValueOf(item);
        }

        void OnSelectedIndexChanged(int index)
        {
            if (!syncing)
            {
                IList<object> list = selection.List;
                SelectedItem = index >= 0 && index < list.Count ? list[index] : null;
            }
            RaiseEvent(new RoutedEventArgs(SelectedIndexChangedEvent, this));
        }
    }
}
