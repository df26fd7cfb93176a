// Stand-in for DevExpress.Xpf.Bars (BarManager, Bar, BarItem, BarButtonItem, ToolBarControl, ItemClickEventArgs) and
// DevExpress.Xpf.Ribbon (DXRibbonWindow, RibbonControl) of DevExpress WPF, written from the XAML and code of
// 007_InventoryPlus: bar items with the ItemClick event and Command that the code wires.
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;

namespace DevExpress.Xpf.Bars
{
    public class ItemClickEventArgs : RoutedEventArgs
    {
        public ItemClickEventArgs(BarItem item, object link) : base(BarItem.ItemClickEvent, item)
        {
            Item = item;
            Link = link;
        }
        public BarItem Item { get; }
        public object Link { get; }
    }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public abstract class BarItem : FrameworkContentElement
    {
        public static readonly RoutedEvent ItemClickEvent =
            EventManager.RegisterRoutedEvent(nameof(ItemClick), RoutingStrategy.Direct, typeof(ItemClickEventHandler), typeof(BarItem));

        public static readonly DependencyProperty ContentProperty =
            DependencyProperty.Register(nameof(Content), typeof(object), typeof(BarItem));

        public static readonly DependencyProperty IsVisibleProperty =
            DependencyProperty.Register(nameof(IsVisible), typeof(bool), typeof(BarItem), new PropertyMetadata(true));

        public static readonly DependencyProperty GlyphProperty =
            DependencyProperty.Register(nameof(Glyph), typeof(System.Windows.Media.ImageSource), typeof(BarItem));

        public static readonly DependencyProperty HintProperty =
            DependencyProperty.Register(nameof(Hint), typeof(object), typeof(BarItem));

        public static readonly DependencyProperty CommandProperty =
            DependencyProperty.Register(nameof(Command), typeof(ICommand), typeof(BarItem));

        public object Content
        {
            get { return GetValue(ContentProperty); }
            set { SetValue(ContentProperty, value); }
        }

        public bool IsVisible
        {
            get { return (bool)GetValue(IsVisibleProperty); }
            set { SetValue(IsVisibleProperty, value); }
        }

        public ICommand Command
        {
            get { return (ICommand)GetValue(CommandProperty); }
            set { SetValue(CommandProperty, value); }
        }

        public System.Windows.Media.ImageSource Glyph
        {
            get { return (System.Windows.Media.ImageSource)GetValue(GlyphProperty); }
            set { SetValue(GlyphProperty, value); }
        }

        /// <summary>The tooltip text.</summary>
        public object Hint
        {
            get { return GetValue(HintProperty); }
            set { SetValue(HintProperty, value); }
        }

        public event ItemClickEventHandler ItemClick
        {
            add { AddHandler(ItemClickEvent, value); }
            remove { RemoveHandler(ItemClickEvent, value); }
        }
    }

    public class BarButtonItem : BarItem
    {
    }

    /// <summary>A group of bar items (a sub-menu); it is the logical parent of its items.</summary>
    [ContentProperty("Items")]
    public class BarLinkContainerItem : BarItem
    {
        public BarLinkContainerItem()
        {
            Items = new ObservableCollection<BarItem>();
            Items.CollectionChanged += (s, e) =>
            {
                if (e.OldItems != null) foreach (BarItem item in e.OldItems) RemoveLogicalChild(item);
                if (e.NewItems != null) foreach (BarItem item in e.NewItems) AddLogicalChild(item);
            };
        }

        public ObservableCollection<BarItem> Items { get; }
    }

    /// <summary>A change to a context menu before it opens.</summary>
    public interface IControllerAction
    {
    }

    /// <summary>Takes the item with this name (and its link) out of the menu.</summary>
    public class RemoveBarItemAndLinkAction : DependencyObject, IControllerAction
    {
        public string ElementName { get; set; }
    }

    public class BarManagerActionCollection : ObservableCollection<IControllerAction>
    {
    }

    [ContentProperty("Items")]
    public class ToolBarControl : Control
    {
        public ObservableCollection<BarItem> Items { get; } = new ObservableCollection<BarItem>();
        public bool AllowCustomizationMenu { get; set; } = true;
    }

    public class Bar : DependencyObject
    {
    }

    public class BarManager : Control
    {
    }
}

namespace DevExpress.Xpf.Ribbon
{
    using DevExpress.Xpf.Bars;

    public class DXRibbonWindow : Window
    {
    }

    /// <summary>The ribbon: page categories, pages, groups of bar items.</summary>
    [ContentProperty("Categories")]
    public class RibbonControl : Control
    {
        /// <summary>The items of the quick access toolbar.</summary>
        public ObservableCollection<BarItem> ToolbarItems { get; } = new ObservableCollection<BarItem>();

        public ObservableCollection<RibbonPageCategoryBase> Categories { get; } = new ObservableCollection<RibbonPageCategoryBase>();
    }

    [ContentProperty("Pages")]
    public abstract class RibbonPageCategoryBase : FrameworkContentElement
    {
        public ObservableCollection<RibbonPage> Pages { get; } = new ObservableCollection<RibbonPage>();
    }

    public class RibbonDefaultPageCategory : RibbonPageCategoryBase
    {
    }

    [ContentProperty("Groups")]
    public class RibbonPage : FrameworkContentElement
    {
        public object Caption { get; set; }
        public ObservableCollection<RibbonPageGroup> Groups { get; } = new ObservableCollection<RibbonPageGroup>();
    }

    [ContentProperty("Items")]
    public class RibbonPageGroup : FrameworkContentElement
    {
        public RibbonPageGroup()
        {
            Items = new ObservableCollection<BarItem>();
            Items.CollectionChanged += (s, e) =>
            {
                if (e.OldItems != null) foreach (BarItem item in e.OldItems) RemoveLogicalChild(item);
                if (e.NewItems != null) foreach (BarItem item in e.NewItems) AddLogicalChild(item);
            };
        }

        public object Caption { get; set; }
        public bool IsVisible { get; set; } = true;
        public ObservableCollection<BarItem> Items { get; }
    }
}
