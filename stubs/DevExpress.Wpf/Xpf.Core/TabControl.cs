// Stand-in for DevExpress.Xpf.Core.DXTabControl / DXTabItem (DevExpress WPF), written from 007_InventoryPlus and
// 012_ObroBexWpf: an items control of tab items with a selected index/item and the SelectionChanged, TabHiding and
// TabHidden events the code-behind handles.
using System;
using System.Collections.Specialized;
using System.Windows;
using System.Windows.Controls;

namespace DevExpress.Xpf.Core
{
    public class TabControlSelectionChangedEventArgs : RoutedEventArgs
    {
        public TabControlSelectionChangedEventArgs(RoutedEvent routedEvent) : base(routedEvent) { }
    }

    public delegate void TabControlSelectionChangedEventHandler(object sender, TabControlSelectionChangedEventArgs e);

    public class TabControlTabHidingEventArgs : System.ComponentModel.CancelEventArgs
    {
        public TabControlTabHidingEventArgs(int tabIndex, object item) { TabIndex = tabIndex; Item = item; }
        public int TabIndex { get; }
        public object Item { get; }
    }

    public delegate void TabControlTabHidingEventHandler(object sender, TabControlTabHidingEventArgs e);

    public class TabControlTabHiddenEventArgs : EventArgs
    {
        public TabControlTabHiddenEventArgs(int tabIndex, object item) { TabIndex = tabIndex; Item = item; }
        public int TabIndex { get; }
        public object Item { get; }
    }

    public delegate void TabControlTabHiddenEventHandler(object sender, TabControlTabHiddenEventArgs e);

    public class DXTabItem : HeaderedContentControl
    {
        /// <summary>Whether the user may hide (close) the tab.</summary>
        public DevExpress.Utils.DefaultBoolean AllowHide { get; set; } = DevExpress.Utils.DefaultBoolean.Default;

        public static readonly DependencyProperty IsSelectedProperty =
            DependencyProperty.Register(nameof(IsSelected), typeof(bool), typeof(DXTabItem), new PropertyMetadata(false));

        public bool IsSelected
        {
            get { return (bool)GetValue(IsSelectedProperty); }
            set { SetValue(IsSelectedProperty, value); }
        }
    }

    public class DXTabControl : ItemsControl
    {
        public static readonly DependencyProperty SelectedIndexProperty =
            DependencyProperty.Register(nameof(SelectedIndex), typeof(int), typeof(DXTabControl),
                new FrameworkPropertyMetadata(-1, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((DXTabControl)d).OnSelectedIndexChanged((int)e.OldValue, (int)e.NewValue)));

        public static readonly DependencyProperty SelectedItemProperty =
            DependencyProperty.Register(nameof(SelectedItem), typeof(object), typeof(DXTabControl),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((DXTabControl)d).OnSelectedItemChanged(e.NewValue)));

        public static readonly RoutedEvent SelectionChangedEvent =
            EventManager.RegisterRoutedEvent(nameof(SelectionChanged), RoutingStrategy.Bubble, typeof(TabControlSelectionChangedEventHandler), typeof(DXTabControl));

        bool syncing;

        public int SelectedIndex
        {
            get { return (int)GetValue(SelectedIndexProperty); }
            set { SetValue(SelectedIndexProperty, value); }
        }

        public object SelectedItem
        {
            get { return GetValue(SelectedItemProperty); }
            set { SetValue(SelectedItemProperty, value); }
        }

        public event TabControlSelectionChangedEventHandler SelectionChanged
        {
            add { AddHandler(SelectionChangedEvent, value); }
            remove { RemoveHandler(SelectionChangedEvent, value); }
        }

        public event TabControlTabHidingEventHandler TabHiding;
        public event TabControlTabHiddenEventHandler TabHidden;

        protected override bool IsItemItsOwnContainerOverride(object item) => item is DXTabItem;
        protected override DependencyObject GetContainerForItemOverride() => new DXTabItem();

        protected override void OnItemsChanged(NotifyCollectionChangedEventArgs e)
        {
            base.OnItemsChanged(e);
            if (Items.Count == 0) SelectedIndex = -1;
            else if (SelectedIndex < 0 || SelectedIndex >= Items.Count || !Equals(Items[SelectedIndex], SelectedItem))
            {
                int index = SelectedItem == null ? -1 : Items.IndexOf(SelectedItem);
                SelectedIndex = index >= 0 ? index : Math.Min(Math.Max(SelectedIndex, 0), Items.Count - 1);
            }
        }

        void OnSelectedIndexChanged(int oldIndex, int newIndex)
        {
            if (syncing) return;
            object newItem = newIndex >= 0 && newIndex < Items.Count ? Items[newIndex] : null;
            syncing = true;
            SelectedItem = newItem;
            syncing = false;
            for (int i = 0; i < Items.Count; i++)
                if (Items[i] is DXTabItem tab) tab.IsSelected = i == newIndex;
            RaiseEvent(new TabControlSelectionChangedEventArgs(SelectionChangedEvent));
        }

        void OnSelectedItemChanged(object newItem)
        {
            if (syncing) return;
            int index = newItem == null ? -1 : Items.IndexOf(newItem);
            SelectedIndex = index;
        }
    }
}
