// Stand-in for DevExpress.Xpf.LayoutControl (LayoutControl, LayoutGroup, LayoutItem, GroupBox, FlowLayoutControl,
// TileLayoutControl, Tile) of DevExpress WPF, written from the XAML and code of 007_InventoryPlus and 012_ObroBexWpf:
// panels that stack or flow their children, labelled items, tiles that raise Click.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using DevExpress.Xpf.Core;

namespace DevExpress.Xpf.LayoutControl
{
    public enum LayoutGroupView { Group, GroupBox, Tabs }

    /// <summary>Children stacked in the group's Orientation.</summary>
    public class LayoutGroup : StackPanel
    {
        public static readonly DependencyProperty HeaderProperty =
            DependencyProperty.Register(nameof(Header), typeof(object), typeof(LayoutGroup));

        public static readonly DependencyProperty PaddingProperty =
            DependencyProperty.Register(nameof(Padding), typeof(Thickness), typeof(LayoutGroup), new FrameworkPropertyMetadata(new Thickness(), FrameworkPropertyMetadataOptions.AffectsMeasure));

        public static readonly DependencyProperty ViewProperty =
            DependencyProperty.Register(nameof(View), typeof(LayoutGroupView), typeof(LayoutGroup), new PropertyMetadata(LayoutGroupView.Group));

        public static readonly DependencyProperty SelectedTabIndexProperty =
            DependencyProperty.Register(nameof(SelectedTabIndex), typeof(int), typeof(LayoutGroup),
                new PropertyMetadata(0, (d, e) => ((LayoutGroup)d).OnSelectedTabIndexChanged((int)e.OldValue, (int)e.NewValue)));

        public object Header
        {
            get { return GetValue(HeaderProperty); }
            set { SetValue(HeaderProperty, value); }
        }

        public Thickness Padding
        {
            get { return (Thickness)GetValue(PaddingProperty); }
            set { SetValue(PaddingProperty, value); }
        }

        public LayoutGroupView View
        {
            get { return (LayoutGroupView)GetValue(ViewProperty); }
            set { SetValue(ViewProperty, value); }
        }

        /// <summary>With the Tabs view, the index of the child shown.</summary>
        public int SelectedTabIndex
        {
            get { return (int)GetValue(SelectedTabIndexProperty); }
            set { SetValue(SelectedTabIndexProperty, value); }
        }

        public event ValueChangedEventHandler<FrameworkElement> SelectedTabChildChanged;

        void OnSelectedTabIndexChanged(int oldIndex, int newIndex)
        {
            FrameworkElement oldChild = oldIndex >= 0 && oldIndex < Children.Count ? Children[oldIndex] as FrameworkElement : null;
            FrameworkElement newChild = newIndex >= 0 && newIndex < Children.Count ? Children[newIndex] as FrameworkElement : null;
            SelectedTabChildChanged?.Invoke(this, new ValueChangedEventArgs<FrameworkElement>(oldChild, newChild));
        }
    }

    /// <summary>A layout group whose layout (the order, visibility and size of its named elements) can be written to XML and
    /// read back.</summary>
    public class LayoutControl : LayoutGroup
    {
        /// <summary>Whether the user is rearranging the layout.</summary>
        public bool IsCustomization { get; set; }

        IEnumerable<FrameworkElement> NamedElements(Panel panel)
        {
            foreach (UIElement child in panel.Children)
            {
                if (child is FrameworkElement element && !string.IsNullOrEmpty(element.Name)) yield return element;
                if (child is Panel inner) foreach (FrameworkElement nested in NamedElements(inner)) yield return nested;
            }
        }

        /// <summary>Writes one Item element per named element: its parent's name, position, Visibility, Width and Height.</summary>
        public void WriteToXML(XmlWriter writer)
        {
            writer.WriteStartElement("Layout");
            foreach (FrameworkElement element in NamedElements(this))
            {
                var parent = (Panel)element.Parent;
                writer.WriteStartElement("Item");
                writer.WriteAttributeString("Name", element.Name);
                writer.WriteAttributeString("Parent", parent == this ? string.Empty : parent.Name);
                writer.WriteAttributeString("Index", parent.Children.IndexOf(element).ToString(CultureInfo.InvariantCulture));
                writer.WriteAttributeString("Visibility", element.Visibility.ToString());
                writer.WriteAttributeString("Width", element.Width.ToString(CultureInfo.InvariantCulture));
                writer.WriteAttributeString("Height", element.Height.ToString(CultureInfo.InvariantCulture));
                writer.WriteEndElement();
            }
            writer.WriteEndElement();
        }

        /// <summary>Applies a layout written by WriteToXML: each named element goes back to its parent and position with its
        /// visibility and size. Items naming no element here are skipped.</summary>
        public void RestoreLayout(XmlReader reader) => Apply(XElement.Load(reader));

        /// <summary>Applies a layout written by WriteToXML, given as XML text or as the path of an XML file.</summary>
        public void RestoreLayoutFromXml(string layout)
        {
            if (string.IsNullOrWhiteSpace(layout)) return;
            Apply(layout.TrimStart().StartsWith("<") ? XElement.Parse(layout) : XElement.Load(layout));
        }

        void Apply(XElement root)
        {
            Dictionary<string, FrameworkElement> byName = NamedElements(this).GroupBy(e => e.Name).ToDictionary(g => g.Key, g => g.First());
            foreach (XElement item in root.Elements("Item"))
            {
                FrameworkElement element;
                if (!byName.TryGetValue((string)item.Attribute("Name") ?? string.Empty, out element)) continue;
                string parentName = (string)item.Attribute("Parent") ?? string.Empty;
                Panel parent = parentName.Length == 0 ? this : (byName.TryGetValue(parentName, out FrameworkElement p) ? p as Panel : null);
                if (parent != null && element.Parent is Panel current)
                {
                    current.Children.Remove(element);
                    int index = (int?)item.Attribute("Index") ?? parent.Children.Count;
                    parent.Children.Insert(Math.Max(0, Math.Min(index, parent.Children.Count)), element);
                }
                if (item.Attribute("Visibility") != null) element.Visibility = (Visibility)Enum.Parse(typeof(Visibility), (string)item.Attribute("Visibility"));
                if (item.Attribute("Width") != null) element.Width = double.Parse((string)item.Attribute("Width"), CultureInfo.InvariantCulture);
                if (item.Attribute("Height") != null) element.Height = double.Parse((string)item.Attribute("Height"), CultureInfo.InvariantCulture);
            }
        }

        public static readonly DependencyProperty AllowVerticalSizingProperty =
            DependencyProperty.RegisterAttached("AllowVerticalSizing", typeof(bool), typeof(LayoutControl), new PropertyMetadata(false));

        public static bool GetAllowVerticalSizing(DependencyObject element) => (bool)element.GetValue(AllowVerticalSizingProperty);

        public static void SetAllowVerticalSizing(DependencyObject element, bool value) => element.SetValue(AllowVerticalSizingProperty, value);
    }

    /// <summary>A labelled element: Label beside Content.</summary>
    public class LayoutItem : ContentControl
    {
        public static readonly DependencyProperty LabelProperty =
            DependencyProperty.Register(nameof(Label), typeof(object), typeof(LayoutItem));

        public object Label
        {
            get { return GetValue(LabelProperty); }
            set { SetValue(LabelProperty, value); }
        }
    }

    public class GroupBox : HeaderedContentControl
    {
    }

    /// <summary>Children laid out in rows (or columns) that wrap.</summary>
    public class FlowLayoutControl : WrapPanel
    {
        public bool BreakFlowToFit { get; set; } = true;
        public bool AllowItemMoving { get; set; }
        public bool AllowLayerSizing { get; set; }
        public bool AnimateItemMoving { get; set; }
        public bool AllowMaximizedElementMoving { get; set; }
        public bool ShowLayerSeparators { get; set; }
        public bool StretchContent { get; set; }
        public bool AnimateItemMaximization { get; set; }
    }

    public class TileLayoutControl : FlowLayoutControl
    {
    }

    /// <summary>A tile: content that raises Click when pressed with the left mouse button.</summary>
    public class Tile : ContentControl
    {
        public static readonly DependencyProperty HeaderProperty =
            DependencyProperty.Register(nameof(Header), typeof(object), typeof(Tile));

        public object Header
        {
            get { return GetValue(HeaderProperty); }
            set { SetValue(HeaderProperty, value); }
        }

        public event EventHandler Click;

        protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonUp(e);
            Click?.Invoke(this, EventArgs.Empty);
        }
    }
}
