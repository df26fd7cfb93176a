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
        public DXMenuItem(string caption, EventHandler click) : this(caption) { if (click != null) Click += click; }
        public DXMenuItem(string caption, EventHandler click, Image image) : this(caption, click) { Image = image; }
        public string Caption { get; set; } = "";
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool BeginGroup { get; set; }
        public Image Image { get; set; }
        public DevExpress.XtraEditors.ImageOptions ImageOptions { get; } = new DevExpress.XtraEditors.ImageOptions();
        public object Tag { get; set; }
        public event EventHandler Click;
        public void PerformClick() => Click?.Invoke(this, EventArgs.Empty);

        internal virtual ToolStripItem ToToolStripItem()
        {
            var mi = new ToolStripMenuItem(Caption, Image ?? ImageOptions.Image) { Enabled = Enabled, Visible = Visible };
            mi.Click += (s, e) => PerformClick();
            return mi;
        }
    }

    public class DXMenuItemCollection : Collection<DXMenuItem> { }

    /// <summary>A menu item with sub-items.</summary>
    public class DXSubMenuItem : DXMenuItem
    {
        public DXSubMenuItem() { }
        public DXSubMenuItem(string caption) : base(caption) { }
        public DXMenuItemCollection Items { get; } = new DXMenuItemCollection();

        internal override ToolStripItem ToToolStripItem()
        {
            var mi = (ToolStripMenuItem)base.ToToolStripItem();
            foreach (var i in Items) { if (i.BeginGroup && mi.DropDownItems.Count > 0) mi.DropDownItems.Add(new ToolStripSeparator()); mi.DropDownItems.Add(i.ToToolStripItem()); }
            return mi;
        }
    }

    /// <summary>A popup menu; shown as a context menu strip.</summary>
    public class DXPopupMenu : DXSubMenuItem
    {
        public DXPopupMenu() { }
        public ContextMenuStrip ToContextMenu()
        {
            var cms = new ContextMenuStrip();
            foreach (var i in Items)
            {
                if (!i.Visible) continue;
                if (i.BeginGroup && cms.Items.Count > 0) cms.Items.Add(new ToolStripSeparator());
                cms.Items.Add(i.ToToolStripItem());
            }
            return cms;
        }
    }
}

namespace DevExpress.XtraBars
{
    public enum BarItemVisibility { Always = 0, Never = 1, OnlyInCustomizing = 2, OnlyInRuntime = 3 }
    public enum BarItemPaintStyle { Standard = 0, Caption = 1, CaptionGlyph = 2, CaptionInMenu = 3 }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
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
        public int ImageIndex { get; set; } = -1;
        public int LargeImageIndex { get; set; } = -1;
    }

    /// <summary>A command of a bar, ribbon or menu. ItemClick is raised when one of its links is clicked.</summary>
    public class BarItem : Component, ISupportInitialize
    {
        string caption = "";
        bool enabled = true;
        BarItemVisibility visibility;
        internal readonly List<ToolStripItem> Shown = new List<ToolStripItem>();

        public BarItem() { ImageOptions.Changed += (s, e) => UpdateShown(); }
        public string Caption { get => caption; set { caption = value ?? ""; UpdateShown(); } }
        public string Name { get; set; } = "";
        public int Id { get; set; }
        public object Tag { get; set; }
        public bool Enabled { get => enabled; set { enabled = value; UpdateShown(); } }
        public BarItemVisibility Visibility { get => visibility; set { visibility = value; UpdateShown(); } }
        public BarItemImageOptions ImageOptions { get; } = new BarItemImageOptions();
        public Image Glyph { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public Image LargeGlyph { get => ImageOptions.LargeImage; set => ImageOptions.LargeImage = value; }
        public RibbonItemStyles RibbonStyle { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
        public KeyShortcut ItemShortcut { get; set; }
        public string Hint { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject ItemAppearance_Normal { get; } = new AppearanceObject();
        public BarManager Manager { get; set; }
        public event ItemClickEventHandler ItemClick;
        public event ItemClickEventHandler ItemPress;

        /// <summary>Raises ItemClick (on the item, then on the ribbon or manager that holds it).</summary>
        public void PerformClick() => PerformClick(null);
        internal void PerformClick(BarItemLink link)
        {
            if (!enabled) return;
            var e = new ItemClickEventArgs(this, link);
            ItemPress?.Invoke(this, e);
            ItemClick?.Invoke(this, e);
            Ribbon?.RaiseItemClick(e);
            Manager?.RaiseItemClick(e);
        }
        internal RibbonControl Ribbon;

        internal virtual string DisplayText => caption;
        internal void UpdateShown()
        {
            foreach (var t in Shown)
            {
                t.Text = DisplayText;
                t.Enabled = enabled;
                t.Visible = visibility == BarItemVisibility.Always || visibility == BarItemVisibility.OnlyInRuntime;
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
            t.Visible = visibility == BarItemVisibility.Always || visibility == BarItemVisibility.OnlyInRuntime;
            var img = ImageOptions.LargeImage ?? ImageOptions.Image;
            if (img != null) t.Image = img;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class BarButtonItem : BarItem
    {
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Manager = manager; Caption = caption; }
        public BarButtonStyle ButtonStyle { get; set; }
        public bool Down { get; set; }
        public PopupMenu DropDownControl { get; set; }
    }
    public enum BarButtonStyle { Default = 0, Check = 1, DropDown = 2, CheckDropDown = 3 }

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

    /// <summary>An editor in a bar: its value shown as text.</summary>
    public class BarEditItem : BarItem
    {
        object editValue;
        public DevExpress.XtraEditors.Repository.RepositoryItem Edit { get; set; }
        public object EditValue { get => editValue; set { editValue = value; UpdateShown(); EditValueChanged?.Invoke(this, EventArgs.Empty); } }
        public int EditWidth { get; set; }
        public event EventHandler EditValueChanged;
        internal override string DisplayText => string.IsNullOrEmpty(Caption) ? Convert.ToString(editValue) : Caption + " " + Convert.ToString(editValue);
    }

    /// <summary>A menu item with sub-items.</summary>
    public class BarSubItem : BarItem
    {
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        internal override ToolStripItem CreateToolStripItem(BarItemLink link, bool inMenu)
        {
            ToolStripDropDownItem t = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            foreach (var l in ItemLinks) t.DropDownItems.Add(l.Item.CreateToolStripItem(l, true));
            Shown.Add(t);
            UpdateShown();
            return t;
        }
    }

    /// <summary>Skin chooser items (held only).</summary>
    public class SkinDropDownButtonItem : BarItem { }
    public class SkinRibbonGalleryBarItem : BarItem { }

    /// <summary>A place where an item is shown (in a group, a bar or a menu).</summary>
    public class BarItemLink
    {
        internal BarItemLink(BarItem item) { Item = item; }
        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
        public string Caption => Item.Caption;
        public bool Visible { get; set; } = true;
    }

    public class BarItemLinkCollection : Collection<BarItemLink>
    {
        internal event EventHandler Changed;
        public BarItemLink Add(BarItem item) { var l = new BarItemLink(item); Add(l); return l; }
        public BarItemLink Add(BarItem item, bool beginGroup) { var l = Add(item); l.BeginGroup = beginGroup; return l; }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        public void Remove(BarItem item) { var l = this.FirstOrDefault(x => x.Item == item); if (l != null) Remove(l); }
        protected override void InsertItem(int index, BarItemLink item) { base.InsertItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
    }

    public class BarItems : Collection<BarItem>
    {
        internal event Action<BarItem> Added;
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        protected override void InsertItem(int index, BarItem item) { base.InsertItem(index, item); Added?.Invoke(item); }
    }

    /// <summary>The owner of bar items outside a ribbon; raises ItemClick for all of them.</summary>
    public class BarManager : Component, ISupportInitialize
    {
        public BarManager() { Items.Added += i => i.Manager = this; }
        public BarManager(IContainer container) : this() { container?.Add(this); }
        public BarItems Items { get; } = new BarItems();
        public Control Form { get; set; }
        public int MaxItemId { get; set; }
        public event ItemClickEventHandler ItemClick;
        internal void RaiseItemClick(ItemClickEventArgs e) => ItemClick?.Invoke(this, e);
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A popup menu of bar items; ShowPopup shows it as a context menu strip.</summary>
    public class PopupMenu : Component, ISupportInitialize
    {
        public PopupMenu() { }
        public PopupMenu(IContainer container) { container?.Add(this); }
        public PopupMenu(BarManager manager) { Manager = manager; }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        public BarManager Manager { get; set; }
        public RibbonControl Ribbon { get; set; }
        public string Name { get; set; }
        public event CancelEventHandler BeforePopup;
        public event EventHandler Popup;
        public event EventHandler CloseUp;
        ContextMenuStrip shown;

        public void AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) => ItemLinks.AddRange(items);

        public void ShowPopup(Point screenPoint)
        {
            var e = new CancelEventArgs();
            BeforePopup?.Invoke(this, e);
            if (e.Cancel) return;
            shown?.Dispose();
            shown = new ContextMenuStrip();
            foreach (var l in ItemLinks)
            {
                if (l.BeginGroup && shown.Items.Count > 0) shown.Items.Add(new ToolStripSeparator());
                shown.Items.Add(l.Item.CreateToolStripItem(l, true));
            }
            shown.Closed += (s, a) => CloseUp?.Invoke(this, EventArgs.Empty);
            Popup?.Invoke(this, EventArgs.Empty);
            shown.Show(screenPoint);
        }
        public void ShowPopup(BarManager manager, Point screenPoint) => ShowPopup(screenPoint);
        public void HidePopup() => shown?.Close();
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraBars.Ribbon
{
    using DevExpress.XtraBars;

    public enum RibbonItemStyles { Default = 0, Large = 1, SmallWithText = 2, SmallWithoutText = 4, All = 7 }
    public enum RibbonPageGroupAlignment { Default = 0, Near = 1, Far = 2 }
    public enum RibbonControlStyle { Default = 0, Office2007 = 1, Office2010 = 2, Office2013 = 3, Office2019 = 4, OfficeUniversal = 5 }

    public class RibbonPageGroupEventArgs : EventArgs
    {
        public RibbonPageGroupEventArgs(RibbonPageGroup group) { PageGroup = group; }
        public RibbonPageGroup PageGroup { get; }
    }
    public delegate void RibbonPageGroupEventHandler(object sender, RibbonPageGroupEventArgs e);

    /// <summary>A group of item links in a ribbon page.</summary>
    public class RibbonPageGroup : Component
    {
        string text = "";
        bool visible = true;
        internal RibbonPage Page;
        public RibbonPageGroup() { ItemLinks.Changed += (s, e) => Page?.Changed(); }
        public RibbonPageGroup(string text) : this() { this.text = text; }
        public string Text { get => text; set { text = value ?? ""; Page?.Changed(); } }
        public string Name { get; set; } = "";
        public bool Visible { get => visible; set { visible = value; Page?.Changed(); } }
        public bool AllowTextClipping { get; set; } = true;
        public bool ShowCaptionButton { get; set; } = true;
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
        bool visible = true;
        internal RibbonControl Ribbon;
        public RibbonPage() { Groups = new RibbonPageGroupCollection(this); }
        public RibbonPage(string text) : this() { this.text = text; }
        public string Text { get => text; set { text = value ?? ""; Changed(); } }
        public string Name { get; set; } = "";
        public bool Visible { get => visible; set { visible = value; Changed(); } }
        public RibbonPageGroupCollection Groups { get; }
        public DevExpress.XtraBars.BarItemImageOptions ImageOptions { get; } = new DevExpress.XtraBars.BarItemImageOptions();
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
            Items.Added += i => i.Ribbon = this;
            Items.Add(ExpandCollapseItem);
            Controls.Add(tabs);
            tabs.SelectedIndexChanged += (s, e) => SelectedPageChanged?.Invoke(this, EventArgs.Empty);
        }

        public RibbonPageCollection Pages { get; }
        public BarItems Items { get; } = new BarItems();
        public BarItem ExpandCollapseItem { get; } = new BarButtonItem { Visibility = BarItemVisibility.Never };
        public int MaxItemId { get; set; }
        public RibbonStatusBar StatusBar { get; set; }
        public RibbonControlStyle RibbonStyle { get; set; }
        public bool ShowApplicationButton { get; set; }
        public bool ShowPageHeadersMode { get; set; }
        public bool Minimized { get; set; }
        public RibbonPage SelectedPage
        {
            get => tabs.SelectedTab?.Tag as RibbonPage;
            set { foreach (TabPage t in tabs.TabPages) if (t.Tag == value) tabs.SelectedTab = t; }
        }
        public event ItemClickEventHandler ItemClick;
        public event EventHandler SelectedPageChanged;
        internal void RaiseItemClick(ItemClickEventArgs e) => ItemClick?.Invoke(this, e);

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
                if (!page.Visible) continue;
                var tab = new TabPage(page.Text) { Tag = page };
                var strip = new ToolStrip { Dock = DockStyle.Fill, GripStyle = ToolStripGripStyle.Hidden, ImageScalingSize = new Size(32, 32) };
                foreach (var group in page.Groups)
                {
                    if (!group.Visible) continue;
                    if (strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator());
                    foreach (var link in group.ItemLinks)
                    {
                        if (link.BeginGroup && strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator());
                        if (link.Item.Ribbon == null) link.Item.Ribbon = this;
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
        public bool AllowFormGlass { get; set; }
    }
}

namespace DevExpress.XtraBars.Ribbon.Internal
{
    /// <summary>The ribbon's search box editor (held only).</summary>
    public class RepositoryItemRibbonSearchEdit : DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit { }
}
