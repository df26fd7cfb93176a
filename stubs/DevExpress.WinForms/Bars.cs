// Stand-in for DevExpress.XtraBars (bar items, BarManager, PopupMenu), DevExpress.XtraBars.Ribbon
// (RibbonControl, RibbonPage, RibbonPageGroup, RibbonStatusBar, RibbonForm) and
// DevExpress.Utils.Menu (DXMenuItem, DXSubMenuItem, DXPopupMenu), written from SelvaVan's callers.
// A ribbon is a tab strip of tool strips, one tab per page, its groups' items as buttons; a click
// on a button raises the item's ItemClick. Popup menus are context menu strips.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraBars.Ribbon;

namespace DevExpress.Utils.Menu
{
    /// <summary>A menu item; Click is raised when it is chosen.</summary>
    public class DXMenuItem
    {
        public DXMenuItem() { }
        public DXMenuItem(string caption) { Caption = caption; }
        public string Caption { get; set; } = "";
        public event EventHandler Click;
        internal void PerformClick() => Click?.Invoke(this, EventArgs.Empty);

        internal virtual ToolStripItem ToToolStripItem()
        {
            var mi = new ToolStripMenuItem(Caption);
            mi.Click += (s, e) => PerformClick();
            return mi;
        }
    }

    public class DXMenuItemCollection : Collection<DXMenuItem> { }

    /// <summary>A menu item with sub-items.</summary>
    public class DXSubMenuItem : DXMenuItem
    {
        public DXMenuItemCollection Items { get; } = new DXMenuItemCollection();

        internal override ToolStripItem ToToolStripItem()
        {
            var mi = (ToolStripMenuItem)base.ToToolStripItem();
            foreach (var i in Items) mi.DropDownItems.Add(i.ToToolStripItem());
            return mi;
        }
    }

    /// <summary>A popup menu; shown as a context menu strip.</summary>
    public class DXPopupMenu : DXSubMenuItem
    {
        internal ContextMenuStrip ToContextMenu()
        {
            var cms = new ContextMenuStrip();
            foreach (var i in Items) cms.Items.Add(i.ToToolStripItem());
            return cms;
        }
    }
}

namespace DevExpress.XtraBars
{

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item) { Item = item; }
        public BarItem Item { get; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    /// <summary>Image settings of a bar item.</summary>
    public class BarItemImageOptions
    {
        internal event EventHandler Changed;
        Image image, largeImage;
        public Image Image { get => image; set { image = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public Image LargeImage { get => largeImage; set { largeImage = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
    }

    /// <summary>A command of a bar, ribbon or menu. ItemClick is raised when one of its links is clicked.</summary>
    public class BarItem : Component, ISupportInitialize
    {
        string caption = "";
        bool enabled = true;
        internal bool Hidden;
        internal readonly List<ToolStripItem> Shown = new List<ToolStripItem>();

        public BarItem() { ImageOptions.Changed += (s, e) => UpdateShown(); }
        public string Caption { get => caption; set { caption = value ?? ""; UpdateShown(); } }
        public string Name { get; set; } = "";
        public int Id { get; set; }
        public object Tag { get; set; }
        public bool Enabled { get => enabled; set { enabled = value; UpdateShown(); } }
        public BarItemImageOptions ImageOptions { get; } = new BarItemImageOptions();
        public RibbonItemStyles RibbonStyle { get; set; }
        public event ItemClickEventHandler ItemClick;

        /// <summary>Raises ItemClick.</summary>
        internal void PerformClick(BarItemLink link)
        {
            if (!enabled) return;
            var e = new ItemClickEventArgs(this);
            ItemClick?.Invoke(this, e);
        }

        internal virtual string DisplayText => caption;
        internal void UpdateShown()
        {
            foreach (var t in Shown)
            {
                t.Text = DisplayText;
                t.Enabled = enabled;
                t.Visible = !Hidden;
                var img = ImageOptions.LargeImage ?? ImageOptions.Image;
                if (img != null) t.Image = img;
            }
        }

        /// <summary>A tool strip item showing this item (a button unless the item says otherwise).</summary>
        internal virtual ToolStripItem CreateToolStripItem(BarItemLink link, bool inMenu)
        {
            ToolStripItem t = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            t.Click += (s, e) => PerformClick(link);
            if (!inMenu && RibbonStyle == RibbonItemStyles.Large) { t.TextImageRelation = TextImageRelation.ImageAboveText; t.ImageScaling = ToolStripItemImageScaling.None; }
            Shown.Add(t);
            t.Disposed += (s, e) => Shown.Remove(t);
            UpdateShownOne(t);
            return t;
        }
        void UpdateShownOne(ToolStripItem t)
        {
            t.Text = DisplayText; t.Enabled = enabled;
            t.Visible = !Hidden;
            var img = ImageOptions.LargeImage ?? ImageOptions.Image;
            if (img != null) t.Image = img;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class BarButtonItem : BarItem
    {
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Caption = caption; }
        public PopupMenu DropDownControl { get; set; }
    }

    /// <summary>A text in a bar or status bar.</summary>
    public class BarStaticItem : BarItem
    {
        internal override ToolStripItem CreateToolStripItem(BarItemLink link, bool inMenu)
        {
            if (inMenu) return base.CreateToolStripItem(link, true);
            var t = new ToolStripLabel();
            t.Click += (s, e) => PerformClick(link);
            Shown.Add(t);
            UpdateShown();
            return t;
        }
    }

    /// <summary>An editor in a bar (shown as its caption).</summary>
    public class BarEditItem : BarItem { }

    /// <summary>Skin chooser items (held only).</summary>
    public class SkinDropDownButtonItem : BarItem { }
    public class SkinRibbonGalleryBarItem : BarItem { }

    /// <summary>A place where an item is shown (in a group, a bar or a menu).</summary>
    public class BarItemLink
    {
        internal BarItemLink(BarItem item) { Item = item; }
        public BarItem Item { get; }
    }

    public class BarItemLinkCollection : Collection<BarItemLink>
    {
        internal event EventHandler Changed;
        public BarItemLink Add(BarItem item) { var l = new BarItemLink(item); Add(l); return l; }
        protected override void InsertItem(int index, BarItemLink item) { base.InsertItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
    }

    public class BarItems : Collection<BarItem>
    {
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
    }

    /// <summary>The owner of bar items outside a ribbon.</summary>
    public class BarManager : Component
    {
        public Control Form { get; set; }
    }

    /// <summary>A popup menu of bar items, shown as a context menu strip.</summary>
    public class PopupMenu : Component
    {
        ContextMenuStrip shown;
        public PopupMenu(BarManager manager) { }
        internal BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        public void AddItem(BarItem item) => ItemLinks.Add(item);

        internal void ShowPopup(Point screenPoint)
        {
            shown?.Dispose();
            shown = new ContextMenuStrip();
            foreach (var l in ItemLinks) shown.Items.Add(l.Item.CreateToolStripItem(l, true));
            shown.Show(screenPoint);
        }
    }
}

namespace DevExpress.XtraBars.Ribbon
{
    using DevExpress.XtraBars;

    public enum RibbonItemStyles { Default = 0, Large = 1, SmallWithText = 2, SmallWithoutText = 4, All = 7 }
    public enum RibbonPageGroupAlignment { Default = 0, Near = 1, Far = 2 }

    public class RibbonPageGroupEventArgs : EventArgs
    {
        internal RibbonPageGroupEventArgs() { }
    }
    public delegate void RibbonPageGroupEventHandler(object sender, RibbonPageGroupEventArgs e);

    /// <summary>A group of item links in a ribbon page.</summary>
    public class RibbonPageGroup : Component
    {
        string text = "";
        internal RibbonPage Page;
        public RibbonPageGroup() { ItemLinks.Changed += (s, e) => Page?.Changed(); }
        public RibbonPageGroup(string text) : this() { this.text = text; }
        public string Text { get => text; set { text = value ?? ""; Page?.Changed(); } }
        public string Name { get; set; } = "";
        public RibbonPageGroupAlignment Alignment { get; set; }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        public event RibbonPageGroupEventHandler CaptionButtonClick;
    }

    public class RibbonPageGroupCollection : Collection<RibbonPageGroup>
    {
        readonly RibbonPage page;
        internal RibbonPageGroupCollection(RibbonPage page) { this.page = page; }
        public void AddRange(RibbonPageGroup[] groups) { foreach (var g in groups) Add(g); }
        protected override void InsertItem(int index, RibbonPageGroup item) { item.Page = page; base.InsertItem(index, item); page.Changed(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); page.Changed(); }
        protected override void ClearItems() { base.ClearItems(); page.Changed(); }
    }

    /// <summary>A page (tab) of the ribbon.</summary>
    public class RibbonPage : Component
    {
        string text = "";
        internal RibbonControl Ribbon;
        public RibbonPage() { Groups = new RibbonPageGroupCollection(this); }
        public string Text { get => text; set { text = value ?? ""; Changed(); } }
        public string Name { get; set; } = "";
        public RibbonPageGroupCollection Groups { get; }
        internal void Changed() => Ribbon?.ScheduleRebuild();
    }

    public class RibbonPageCollection : Collection<RibbonPage>
    {
        readonly RibbonControl ribbon;
        internal RibbonPageCollection(RibbonControl ribbon) { this.ribbon = ribbon; }
        public void AddRange(RibbonPage[] pages) { foreach (var p in pages) Add(p); }
        protected override void InsertItem(int index, RibbonPage item) { item.Ribbon = ribbon; base.InsertItem(index, item); ribbon.ScheduleRebuild(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); ribbon.ScheduleRebuild(); }
        protected override void ClearItems() { base.ClearItems(); ribbon.ScheduleRebuild(); }
    }

    /// <summary>The ribbon: one tab per visible page, each a tool strip of the page's items.</summary>
    public class RibbonControl : Control, ISupportInitialize
    {
        readonly TabControl tabs = new TabControl { Dock = DockStyle.Fill };
        int initLevel;
        bool rebuildPending;

        public RibbonControl()
        {
            Dock = DockStyle.Top;
            Height = 110;
            Pages = new RibbonPageCollection(this);
            Items.Add(ExpandCollapseItem);
            Controls.Add(tabs);
        }

        public RibbonPageCollection Pages { get; }
        public BarItems Items { get; } = new BarItems();
        public BarItem ExpandCollapseItem { get; } = new BarButtonItem { Hidden = true };
        public int MaxItemId { get; set; }
        public RibbonStatusBar StatusBar { get; set; }
        RibbonPage SelectedPage
        {
            get => tabs.SelectedTab?.Tag as RibbonPage;
            set { foreach (TabPage t in tabs.TabPages) if (t.Tag == value) tabs.SelectedTab = t; }
        }

        internal void ScheduleRebuild()
        {
            if (initLevel > 0) { rebuildPending = true; return; }
            Rebuild();
        }

        void Rebuild()
        {
            rebuildPending = false;
            var selected = SelectedPage;
            tabs.SuspendLayout();
            foreach (TabPage t in tabs.TabPages.Cast<TabPage>().ToList()) { foreach (Control c in t.Controls) c.Dispose(); t.Dispose(); }
            tabs.TabPages.Clear();
            foreach (var page in Pages)
            {
                    var tab = new TabPage(page.Text) { Tag = page };
                var strip = new ToolStrip { Dock = DockStyle.Fill, GripStyle = ToolStripGripStyle.Hidden, ImageScalingSize = new Size(32, 32) };
                foreach (var group in page.Groups)
                {
                    if (strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator());
                    foreach (var link in group.ItemLinks)
                    {
                        strip.Items.Add(link.Item.CreateToolStripItem(link, false));
                    }
                }
                tab.Controls.Add(strip);
                tabs.TabPages.Add(tab);
            }
            tabs.ResumeLayout();
            if (selected != null) SelectedPage = selected;
        }

        public void BeginInit() { initLevel++; }
        public void EndInit() { if (initLevel > 0) initLevel--; if (initLevel == 0) Rebuild(); }
    }

    /// <summary>The status bar of a ribbon form: its item links as a status strip.</summary>
    public class RibbonStatusBar : StatusStrip
    {
        public RibbonStatusBar()
        {
            Dock = DockStyle.Bottom;
            ItemLinks.Changed += (s, e) => Rebuild();
        }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        public RibbonControl Ribbon { get; set; }
        void Rebuild()
        {
            Items.Clear();
            foreach (var l in ItemLinks) Items.Add(l.Item.CreateToolStripItem(l, false));
        }
    }

    /// <summary>A form with a ribbon.</summary>
    public class RibbonForm : DevExpress.XtraEditors.XtraForm
    {
        public RibbonControl Ribbon { get; set; }
        public RibbonStatusBar StatusBar { get; set; }
    }
}

namespace DevExpress.XtraBars.Ribbon.Internal
{
    /// <summary>The ribbon's search box editor (held only).</summary>
    public class RepositoryItemRibbonSearchEdit : DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit { }
}
