// Stand-in for the DevExpress.XtraEditors plain controls (LabelControl, SimpleButton,
// DropDownButton, GroupControl, PanelControl, ListBoxControl, ImageSlider) and the tile controls
// (TileControl, TileGroup, TileItem, TileItemElement), written from SelvaVan's callers. They are
// the matching System.Windows.Forms controls; a tile is a clickable panel that draws its elements.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors
{
    public enum LabelAutoSizeMode { Default = 0, None = 1, Horizontal = 2, Vertical = 3 }
    public enum ImageLocation { Default = 0, TopCenter = 1, TopLeft = 2, TopRight = 3, MiddleCenter = 4, MiddleLeft = 5, MiddleRight = 6, BottomCenter = 7, BottomLeft = 8, BottomRight = 9 }
    public enum ImageAlignToText { None = 0, LeftTop = 1, LeftCenter = 2, LeftBottom = 3, RightTop = 4, RightCenter = 5, RightBottom = 6, TopLeft = 7, TopCenter = 8, TopRight = 9, BottomLeft = 10, BottomCenter = 11, BottomRight = 12 }
    public enum LineLocation { Default = 0, Top = 1, Bottom = 2, Left = 3, Right = 4, Center = 5 }
    public enum DropDownArrowStyle { Default = 0, SplitButton = 1, Show = 2, Hide = 3 }
    public enum TileItemContentAlignment { Default = 0, TopLeft = 1, TopCenter = 2, TopRight = 3, MiddleLeft = 4, MiddleCenter = 5, MiddleRight = 6, BottomLeft = 7, BottomCenter = 8, BottomRight = 9, Manual = 10 }
    public enum TileItemImageScaleMode { Default = 0, NoScale = 1, Squeeze = 2, Stretch = 3, ZoomInside = 4, ZoomOutside = 5, StretchHorizontal = 6, StretchVertical = 7 }
    public enum TileItemSize { Default = 0, Small = 1, Medium = 2, Wide = 3, Large = 4 }
    public enum TileItemCheckMode { None = 0, Single = 1, Multiple = 2 }
    public enum TileItemContentAnimationType { Default = 0, Fade = 1, SegmentedFade = 2, RandomSegmentedFade = 3, ScrollTop = 4, ScrollLeft = 5, ScrollRight = 6, ScrollDown = 7 }

    /// <summary>Image settings of a button or label.</summary>
    public class ImageOptions
    {
        internal event EventHandler Changed;
        Image image;
        public Image Image { get => image; set { image = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public Image LargeImage { get; set; }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
        public ImageLocation Location { get; set; }
        public ContentAlignment ImageAlignment { get; set; }
        public ImageAlignToText ImageToTextAlignment { get; set; }
        public ImageUri ImageUri { get; } = new ImageUri();
    }

    /// <summary>A named built-in image (held only).</summary>
    public class ImageUri
    {
        public string Uri { get; set; }
    }

    /// <summary>A label; Appearance colours and font reach the label.</summary>
    public class LabelControl : Label
    {
        LabelAutoSizeMode autoSizeMode;
        public LabelControl()
        {
            AutoSize = true;
            Appearance.Changed += (s, e) => ApplyAppearance();
            ImageOptions.Changed += (s, e) => Image = ImageOptions.Image;
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        public LabelAutoSizeMode AutoSizeMode
        {
            get => autoSizeMode;
            set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; ApplyAppearance(); }
        }
        public new BorderStyles BorderStyle { get; set; }
        public ImageAlignToText ImageAlignToText { get; set; }
        public bool LineVisible { get; set; }
        public LineLocation LineLocation { get; set; }

        void ApplyAppearance()
        {
            var a = Appearance;
            if (a.Font != null) Font = a.Font;
            if (!a.ForeColor.IsEmpty) ForeColor = a.ForeColor;
            if (!a.BackColor.IsEmpty) BackColor = a.BackColor;
            if (a.UsesTextOptions) TextAlign = a.TextOptions.ToContentAlignment();
        }
    }

    /// <summary>
    /// A push button; ImageOptions.Image and Appearance colours reach the button. A caption without an image is
    /// drawn here, centred and clipped as DevExpress draws it: Mono's Button leaves out a caption line that does not
    /// fit whole, and a 23-pixel button of a form designed at 7x15 is scaled to 21 pixels by Mono's font (7x14).
    /// </summary>
    public class SimpleButton : Button
    {
        bool painting;
        public override string Text { get => painting ? "" : base.Text; set => base.Text = value; }
        protected override void OnPaint(PaintEventArgs e)
        {
            painting = Image == null;
            try { base.OnPaint(e); } finally { painting = false; }
            if (Image == null)
                TextRenderer.DrawText(e.Graphics, Text, Font, Rectangle.Inflate(ClientRectangle, -2, -2), Enabled ? ForeColor : SystemColors.GrayText,
                    TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.EndEllipsis);
        }

        public SimpleButton()
        {
            Appearance.Changed += (s, e) =>
            {
                if (Appearance.Font != null) Font = Appearance.Font;
                if (!Appearance.ForeColor.IsEmpty) ForeColor = Appearance.ForeColor;
                if (!Appearance.BackColor.IsEmpty) BackColor = Appearance.BackColor;
            };
            ImageOptions.Changed += (s, e) => { Image = ImageOptions.Image; if (Image != null) TextImageRelation = TextImageRelation.ImageBeforeText; };
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        public PaintStyles PaintStyle { get; set; }
        public new BorderStyles BorderStyle { get; set; }
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();
    }

    /// <summary>A button with a drop-down menu (a PopupMenu) shown below it when clicked.</summary>
    public class DropDownButton : SimpleButton
    {
        public DevExpress.XtraBars.PopupMenu DropDownControl { get; set; }
        public DropDownArrowStyle DropDownArrowStyle { get; set; }
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            DropDownControl?.ShowPopup(PointToScreen(new Point(0, Height)));
        }
    }

    /// <summary>A captioned group box.</summary>
    public class GroupControl : GroupBox, ISupportInitialize
    {
        string caption = "";
        bool showCaption = true;
        public GroupControl()
        {
            Appearance.Changed += (s, e) => { if (!Appearance.BackColor.IsEmpty) BackColor = Appearance.BackColor; };
            AppearanceCaption.Changed += (s, e) => { if (!AppearanceCaption.ForeColor.IsEmpty) ForeColor = AppearanceCaption.ForeColor; };
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public ImageOptions CaptionImageOptions { get; } = new ImageOptions();
        public Locations CaptionLocation { get; set; }
        public bool ShowCaption { get => showCaption; set { showCaption = value; base.Text = value ? caption : ""; } }
        public override string Text { get => caption; set { caption = value ?? ""; base.Text = showCaption ? caption : ""; } }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A panel.</summary>
    public class PanelControl : Panel, ISupportInitialize
    {
        BorderStyles borderStyle;
        public PanelControl()
        {
            Appearance.Changed += (s, e) => { if (!Appearance.BackColor.IsEmpty) BackColor = Appearance.BackColor; };
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public new BorderStyles BorderStyle
        {
            get => borderStyle;
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A list box.</summary>
    public class ListBoxControl : ListBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Window settings (held only).</summary>
    public static class WindowsFormsSettings
    {
        public static Font DefaultMenuFont { get; set; }
    }

    // ---- tiles ----

    /// <summary>Appearances of a tile or tile element in its states.</summary>
    public class TileItemAppearances
    {
        internal event EventHandler Changed;
        public TileItemAppearances()
        {
            foreach (var a in new[] { Normal, Pressed, Selected }) a.Changed += (s, e) => Changed?.Invoke(this, EventArgs.Empty);
        }
        public AppearanceObject Normal { get; } = new AppearanceObject();
        public AppearanceObject Pressed { get; } = new AppearanceObject();
        public AppearanceObject Selected { get; } = new AppearanceObject();
    }

    /// <summary>One text (and image) of a tile, placed by TextAlignment.</summary>
    public class TileItemElement
    {
        string text = "";
        internal event EventHandler Changed;
        public TileItemElement() { Appearance.Changed += (s, e) => OnChanged(); }
        public string Text { get => text; set { text = value ?? ""; OnChanged(); } }
        public TileItemContentAlignment TextAlignment { get; set; }
        public TileItemAppearances Appearance { get; } = new TileItemAppearances();
        public ImageOptions ImageOptions { get; } = new ImageOptions();
        public Image Image { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public TileItemContentAlignment ImageAlignment { get; set; }
        public Point AnchorOffset { get; set; }
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    public class TileItemElementCollection : Collection<TileItemElement>
    {
        internal event EventHandler Changed;
        protected override void InsertItem(int index, TileItemElement item) { base.InsertItem(index, item); item.Changed += OnChanged; OnChanged(this, EventArgs.Empty); }
        protected override void RemoveItem(int index) { this[index].Changed -= OnChanged; base.RemoveItem(index); OnChanged(this, EventArgs.Empty); }
        protected override void ClearItems() { foreach (var i in this) i.Changed -= OnChanged; base.ClearItems(); OnChanged(this, EventArgs.Empty); }
        void OnChanged(object s, EventArgs e) => Changed?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>An animation frame of a tile (held only).</summary>
    public class TileItemFrame
    {
        public Image BackgroundImage { get; set; }
        public TileItemElementCollection Elements { get; } = new TileItemElementCollection();
        public int Interval { get; set; }
    }

    public class TileItemEventArgs : EventArgs
    {
        public TileItemEventArgs(TileItem item) { Item = item; }
        public TileItem Item { get; }
    }
    public delegate void TileItemClickEventHandler(object sender, TileItemEventArgs e);

    /// <summary>A tile: elements (texts), appearance, a background image; raises ItemClick.</summary>
    public class TileItem : Component
    {
        public TileItem() { Elements.Changed += (s, e) => OnChanged(); AppearanceItem.Changed += (s, e) => OnChanged(); }
        internal event EventHandler Changed;
        public TileItemElementCollection Elements { get; } = new TileItemElementCollection();
        public List<TileItemFrame> Frames { get; } = new List<TileItemFrame>();
        public TileItemAppearances AppearanceItem { get; } = new TileItemAppearances();
        Image backgroundImage;
        public Image BackgroundImage { get => backgroundImage; set { backgroundImage = value; OnChanged(); } }
        public TileItemContentAlignment BackgroundImageAlignment { get; set; }
        public TileItemImageScaleMode BackgroundImageScaleMode { get; set; }
        public TileItemSize ItemSize { get; set; }
        public int Id { get; set; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public bool Checked { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;

        /// <summary>The text of the first element.</summary>
        public string Text
        {
            get => Elements.Count > 0 ? Elements[0].Text : "";
            set { if (Elements.Count == 0) Elements.Add(new TileItemElement()); Elements[0].Text = value; }
        }

        public event TileItemClickEventHandler ItemClick;
        protected internal virtual void RaiseItemClick() => ItemClick?.Invoke(this, new TileItemEventArgs(this));
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    public class TileItemCollection : Collection<TileItem>
    {
        internal event EventHandler Changed;
        protected override void InsertItem(int index, TileItem item) { base.InsertItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
    }

    public class TileGroup : Component
    {
        public TileGroup() { }
        public TileItemCollection Items { get; } = new TileItemCollection();
        public string Name { get; set; }
        public string Text { get; set; }
    }

    public class TileGroupCollection : Collection<TileGroup>
    {
        internal event EventHandler Changed;
        protected override void InsertItem(int index, TileGroup item) { base.InsertItem(index, item); item.Items.Changed += (s, e) => Changed?.Invoke(this, EventArgs.Empty); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
    }

    /// <summary>A panel of tiles, one clickable tile per item of its groups.</summary>
    public class TileControl : FlowLayoutPanel, ISupportInitialize
    {
        public TileControl()
        {
            AutoScroll = true;
            Groups.Changed += (s, e) => Rebuild();
        }
        public TileGroupCollection Groups { get; } = new TileGroupCollection();
        public bool AllowSelectedItem { get; set; }
        public bool AllowItemHover { get; set; }
        public int MaxId { get; set; }
        public TileItemCheckMode ItemCheckMode { get; set; }
        public TileItemContentAnimationType ItemContentAnimation { get; set; }
        public event TileItemClickEventHandler ItemClick;

        void Rebuild()
        {
            Controls.Clear();
            foreach (var g in Groups)
                foreach (var item in g.Items)
                {
                    var tile = new TilePanel(item) { Size = TilePanel.SizeOf(item.ItemSize) };
                    tile.TileClick += (s, e) => { item.RaiseItemClick(); ItemClick?.Invoke(this, new TileItemEventArgs(item)); };
                    Controls.Add(tile);
                }
        }
        public void BeginInit() { }
        public void EndInit() { Rebuild(); }
    }

    /// <summary>Draws one tile (back colour, background image, element texts) and reports clicks.</summary>
    internal class TilePanel : Control
    {
        internal TilePanel(TileItem item)
        {
            Item = item;
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            Margin = new Padding(4);
            Cursor = Cursors.Hand;
            item.Changed += (s, e) => Invalidate();
        }
        internal TileItem Item { get; }
        internal event EventHandler TileClick;
        internal event EventHandler TileRightClick;

        internal static Size SizeOf(TileItemSize s) => s == TileItemSize.Small ? new Size(70, 70) : s == TileItemSize.Wide ? new Size(250, 120) : s == TileItemSize.Large ? new Size(250, 250) : new Size(120, 120);

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (!ClientRectangle.Contains(e.Location)) return;
            if (e.Button == MouseButtons.Left) TileClick?.Invoke(this, EventArgs.Empty);
            else if (e.Button == MouseButtons.Right) TileRightClick?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            var back = Item.AppearanceItem.Normal.BackColor.IsEmpty ? Color.FromArgb(0, 114, 198) : Item.AppearanceItem.Normal.BackColor;
            using (var b = new SolidBrush(back)) g.FillRectangle(b, ClientRectangle);
            if (Item.BackgroundImage != null)
            {
                var img = Item.BackgroundImage;
                float scale = Math.Min((float)Width / img.Width, (float)Height / img.Height);
                var sz = new SizeF(img.Width * scale, img.Height * scale);
                g.DrawImage(img, new RectangleF((Width - sz.Width) / 2, (Height - sz.Height) / 2, sz.Width, sz.Height));
            }
            var area = Rectangle.Inflate(ClientRectangle, -6, -4);
            foreach (var el in Item.Elements)
            {
                if (string.IsNullOrEmpty(el.Text)) continue;
                var font = el.Appearance.Normal.Font ?? Font;
                var fore = el.Appearance.Normal.ForeColor.IsEmpty ? (Item.AppearanceItem.Normal.ForeColor.IsEmpty ? Color.White : Item.AppearanceItem.Normal.ForeColor) : el.Appearance.Normal.ForeColor;
                var flags = TextFormatFlags.WordBreak | Align(el.TextAlignment);
                if (RightToLeft == RightToLeft.Yes) flags |= TextFormatFlags.RightToLeft;
                TextRenderer.DrawText(g, el.Text, font, area, fore, flags);
            }
        }

        static TextFormatFlags Align(TileItemContentAlignment a)
        {
            switch (a)
            {
                case TileItemContentAlignment.TopCenter: return TextFormatFlags.Top | TextFormatFlags.HorizontalCenter;
                case TileItemContentAlignment.TopRight: return TextFormatFlags.Top | TextFormatFlags.Right;
                case TileItemContentAlignment.MiddleLeft: return TextFormatFlags.VerticalCenter | TextFormatFlags.Left;
                case TileItemContentAlignment.MiddleCenter: return TextFormatFlags.VerticalCenter | TextFormatFlags.HorizontalCenter;
                case TileItemContentAlignment.MiddleRight: return TextFormatFlags.VerticalCenter | TextFormatFlags.Right;
                case TileItemContentAlignment.BottomLeft: return TextFormatFlags.Bottom | TextFormatFlags.Left;
                case TileItemContentAlignment.BottomCenter: return TextFormatFlags.Bottom | TextFormatFlags.HorizontalCenter;
                case TileItemContentAlignment.BottomRight: return TextFormatFlags.Bottom | TextFormatFlags.Right;
                default: return TextFormatFlags.Top | TextFormatFlags.Left;
            }
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    /// <summary>An image viewer: shows Images[CurrentImageIndex].</summary>
    public class ImageSlider : PictureBox, ISupportInitialize
    {
        int current;
        public ImageSlider()
        {
            SizeMode = PictureBoxSizeMode.Zoom;
            Images.Changed += (s, e) => Show(current);
        }
        public ImageCollection Images { get; } = new ImageCollection();
        public int CurrentImageIndex { get => current; set => Show(value); }
        public AutoSlide AutoSlide { get; set; }
        public int AutoSlideInterval { get; set; }
        public int AnimationTime { get; set; }
        void Show(int index)
        {
            current = index;
            Image = index >= 0 && index < Images.Count ? Images[index] : null;
        }
        public void BeginInit() { }
        public void EndInit() { }

        public class ImageCollection : Collection<Image>
        {
            internal event EventHandler Changed;
            protected override void InsertItem(int index, Image item) { base.InsertItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
            protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(this, EventArgs.Empty); }
            protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
        }
    }
}

namespace DevExpress.XtraTab
{
    public class TabPageChangedEventArgs : EventArgs
    {
        public TabPageChangedEventArgs(XtraTabPage prevPage, XtraTabPage page) { Page = page; }
        public XtraTabPage Page { get; }
    }
    public delegate void TabPageChangedEventHandler(object sender, TabPageChangedEventArgs e);

    /// <summary>A tab control; pages hidden by PageVisible are taken out of the tab strip.</summary>
    public class XtraTabControl : TabControl, ISupportInitialize
    {
        XtraTabPage previous;
        public XtraTabControl() { TabPages = new XtraTabPageCollection(this); }
        public new XtraTabPageCollection TabPages { get; }
        public XtraTabPage SelectedTabPage { get => SelectedTab as XtraTabPage; set { if (value != null && base.TabPages.Contains(value)) SelectedTab = value; } }
        public event TabPageChangedEventHandler SelectedPageChanged;
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            var page = SelectedTabPage;
            SelectedPageChanged?.Invoke(this, new TabPageChangedEventArgs(previous, page));
            previous = page;
        }
        internal void UpdatePageVisibility(XtraTabPage page)
        {
            var shown = base.TabPages.Contains(page);
            if (page.PageVisible && !shown)
            {
                int pos = 0;
                foreach (var p in TabPages.All) { if (p == page) break; if (base.TabPages.Contains(p)) pos++; }
                base.TabPages.Insert(pos, page);
            }
            else if (!page.PageVisible && shown) base.TabPages.Remove(page);
        }
        internal void AddPage(XtraTabPage page) { if (page.PageVisible) base.TabPages.Add(page); }
        internal void RemovePage(XtraTabPage page) { base.TabPages.Remove(page); }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>The pages of an XtraTabControl, visible or not.</summary>
    public class XtraTabPageCollection : IEnumerable<XtraTabPage>
    {
        readonly XtraTabControl owner;
        readonly List<XtraTabPage> pages = new List<XtraTabPage>();
        internal XtraTabPageCollection(XtraTabControl owner) { this.owner = owner; }
        internal List<XtraTabPage> All => pages;
        public int Count => pages.Count;
        public XtraTabPage this[int index] => pages[index];
        public void Add(XtraTabPage page) { pages.Add(page); page.Owner = owner; owner.AddPage(page); }
        public XtraTabPage Add(string text) { var p = new XtraTabPage { Text = text }; Add(p); return p; }
        public void AddRange(XtraTabPage[] pages) { foreach (var p in pages) Add(p); }
        public void Remove(XtraTabPage page) { pages.Remove(page); owner.RemovePage(page); }
        public bool Contains(XtraTabPage page) => pages.Contains(page);
        public int IndexOf(XtraTabPage page) => pages.IndexOf(page);
        public IEnumerator<XtraTabPage> GetEnumerator() => pages.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => pages.GetEnumerator();
    }

    public class XtraTabPage : TabPage
    {
        bool pageVisible = true;
        internal XtraTabControl Owner;
        public bool PageVisible { get => pageVisible; set { pageVisible = value; Owner?.UpdatePageVisibility(this); } }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }
}

namespace DevExpress.XtraTabbedMdi
{
    /// <summary>Tabbed MDI (held only: MDI children stay ordinary MDI windows).</summary>
    public class XtraTabbedMdiManager : Component, ISupportInitialize
    {
        public XtraTabbedMdiManager() { }
        public XtraTabbedMdiManager(IContainer container) { container?.Add(this); }
        public Form MdiParent { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
