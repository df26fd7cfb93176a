// Stand-in for DevExpress.XtraReports.UI report controls (XRControl, XRLabel, XRTable/Row/Cell, XRPanel,
// XRPictureBox, XRLine, XRBarCode, XRTableOfContents, ...): plain holders of the layout the designer code
// sets, plus their expression bindings, which the renderer evaluates.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using DevExpress.Drawing;
using DevExpress.Utils;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    public delegate void BeforePrintEventHandler(object sender, CancelEventArgs e);

    public enum VerticalAnchorStyles { None = 0, Top = 1, Bottom = 2, Both = 3 }
    public enum ReportUnit { HundredthsOfAnInch, TenthsOfAMillimeter, Pixels }
    public enum RightToLeft { Inherit, No, Yes }
    public enum RightToLeftLayout { No, Yes }
    public enum SummaryRunning { None, Group, Page, Report }

    public class StylePriority
    {
        public bool UseFont { get; set; } = true;
        public bool UseForeColor { get; set; } = true;
        public bool UseBackColor { get; set; } = true;
        public bool UseBorders { get; set; } = true;
        public bool UseBorderColor { get; set; } = true;
        public bool UseBorderWidth { get; set; } = true;
        public bool UsePadding { get; set; } = true;
        public bool UseTextAlignment { get; set; } = true;
    }

    public class XRControlStyle : Component
    {
        public XRControlStyle() { }
        public string Name { get; set; }
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Color BorderColor { get; set; }
        public BorderSide Borders { get; set; }
        public float BorderWidth { get; set; }
        public DXFont Font { get; set; }
        public PaddingInfo Padding { get; set; }
        public TextAlignment TextAlignment { get; set; }
        public StylePriority StylePriority { get; } = new StylePriority();
    }

    public class XRControlStyleSheet : List<XRControlStyle>
    {
        public XRControlStyle this[string name] => this.FirstOrDefault(s => s.Name == name);
        public void AddRange(XRControlStyle[] styles) => base.AddRange(styles);
    }

    /// <summary>A binding of a control property to an expression, evaluated before the control prints.</summary>
    public class ExpressionBinding
    {
        public ExpressionBinding() { }
        public ExpressionBinding(string propertyName, string expression) : this("BeforePrint", propertyName, expression) { }
        public ExpressionBinding(string eventName, string propertyName, string expression)
        { EventName = eventName; PropertyName = propertyName; Expression = expression; }
        public string EventName { get; set; }
        public string PropertyName { get; set; }
        public string Expression { get; set; }
    }

    public class ExpressionBindingCollection : List<ExpressionBinding>
    {
        public void AddRange(ExpressionBinding[] bindings) => base.AddRange(bindings);
    }

    public class XRSummary
    {
        public SummaryRunning Running { get; set; }
    }

    public class FormattingRule : Component
    {
        public string Name { get; set; }
        public string Condition { get; set; }
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public Formatting Formatting { get; } = new Formatting();
    }

    public class Formatting
    {
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public DXFont Font { get; set; }
        public BorderSide? Borders { get; set; }
        public TextAlignment? TextAlignment { get; set; }
    }

    public class XRControlCollection : IList<XRControl>, IList
    {
        readonly List<XRControl> items = new List<XRControl>();
        readonly XRControl owner;
        internal XRControlCollection(XRControl owner) { this.owner = owner; }
        public XRControl this[int index] { get => items[index]; set => items[index] = value; }
        object IList.this[int index] { get => items[index]; set => items[index] = (XRControl)value; }
        public XRControl this[string name] => items.FirstOrDefault(c => c.Name == name);
        public int Count => items.Count;
        public bool IsReadOnly => false;
        public bool IsFixedSize => false;
        public object SyncRoot => this;
        public bool IsSynchronized => false;
        public void Add(XRControl item) { if (item == null) return; item.Parent = owner; items.Add(item); }
        public void AddRange(XRControl[] controls) { foreach (var c in controls) Add(c); }
        public void Clear() { items.Clear(); }
        public bool Contains(XRControl item) => items.Contains(item);
        public void CopyTo(XRControl[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);
        public IEnumerator<XRControl> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
        public int IndexOf(XRControl item) => items.IndexOf(item);
        public void Insert(int index, XRControl item) { item.Parent = owner; items.Insert(index, item); }
        public bool Remove(XRControl item) => items.Remove(item);
        public void RemoveAt(int index) => items.RemoveAt(index);
        int IList.Add(object value) { Add((XRControl)value); return items.Count - 1; }
        bool IList.Contains(object value) => items.Contains(value as XRControl);
        int IList.IndexOf(object value) => items.IndexOf(value as XRControl);
        void IList.Insert(int index, object value) => Insert(index, (XRControl)value);
        void IList.Remove(object value) => items.Remove(value as XRControl);
        void ICollection.CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
    }

    public class XRControl : Component
    {
        public XRControl() { Controls = new XRControlCollection(this); }

        public string Name { get; set; }
        public virtual string Text { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public XRControl Parent { get; internal set; }
        public XRControlCollection Controls { get; }
        public ExpressionBindingCollection ExpressionBindings { get; } = new ExpressionBindingCollection();

        public PointFloat LocationFloat { get; set; }
        public SizeF SizeF { get; set; }
        public float LeftF { get => LocationFloat.X; set => LocationFloat = new PointFloat(value, LocationFloat.Y); }
        public float TopF { get => LocationFloat.Y; set => LocationFloat = new PointFloat(LocationFloat.X, value); }
        public virtual float WidthF { get => SizeF.Width; set => SizeF = new SizeF(value, SizeF.Height); }
        public virtual float HeightF { get => SizeF.Height; set => SizeF = new SizeF(SizeF.Width, value); }
        public int Width { get => (int)Math.Round(WidthF); set => WidthF = value; }
        public int Height { get => (int)Math.Round(HeightF); set => HeightF = value; }
        public float Dpi { get; set; } = 100f;
        public VerticalAnchorStyles AnchorVertical { get; set; }

        public DXFont Font { get; set; }
        public Color ForeColor { get; set; }
        public Color BackColor { get; set; }
        public Color BorderColor { get; set; }
        public BorderSide Borders { get; set; }
        public float BorderWidth { get; set; }
        public PaddingInfo Padding { get; set; }
        public TextAlignment TextAlignment { get; set; }
        public StylePriority StylePriority { get; } = new StylePriority();
        public string StyleName { get; set; }
        public string OddStyleName { get; set; }
        public string EvenStyleName { get; set; }
        public bool CanGrow { get; set; } = true;
        public bool WordWrap { get; set; } = true;
        public string TextFormatString { get; set; }
        public RightToLeft RightToLeft { get; set; }

        public event BeforePrintEventHandler BeforePrint;

        /// <summary>Raises BeforePrint; true when a handler cancelled printing of the control.</summary>
        internal bool RaiseBeforePrint()
        {
            var h = BeforePrint;
            if (h == null) return false;
            var e = new CancelEventArgs();
            h(this, e);
            return e.Cancel;
        }

        /// <summary>The band this control lies on.</summary>
        public Band Band
        {
            get
            {
                for (var c = this; c != null; c = c.Parent) if (c is Band b) return b;
                return null;
            }
        }

        /// <summary>The report (or detail report band) whose data this control prints.</summary>
        public XtraReportBase Report
        {
            get
            {
                for (var c = Parent; c != null; c = c.Parent) if (c is XtraReportBase r) return r;
                return this as XtraReportBase;
            }
        }

        public XRControl FindControl(string name, bool ignoreCase)
        {
            foreach (XRControl c in Controls)
            {
                if (string.Equals(c.Name, name, ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal)) return c;
                var found = c.FindControl(name, ignoreCase);
                if (found != null) return found;
            }
            return null;
        }

        /// <summary>All nested controls (this control's own children, their children, ...).</summary>
        public IEnumerable<T> AllControls<T>() where T : XRControl =>
            Descendants().OfType<T>();

        internal IEnumerable<XRControl> Descendants()
        {
            foreach (XRControl c in Controls)
            {
                yield return c;
                foreach (var d in c.Descendants()) yield return d;
            }
        }

        public XtraReportBase GetReport() => Report;
    }

    public class XRLabel : XRControl
    {
        public bool Multiline { get; set; }
        public XRSummary Summary { get; set; }
    }

    public class XRTableCell : XRLabel
    {
        public double Weight { get; set; } = 1d;
        public XRTableRow Row => Parent as XRTableRow;
    }

    public class XRTableCellCollection : List<XRTableCell>
    {
        readonly XRTableRow owner;
        internal XRTableCellCollection(XRTableRow owner) { this.owner = owner; }
        public new void Add(XRTableCell cell) { owner.Controls.Add(cell); base.Add(cell); }
        public void AddRange(XRTableCell[] cells) { foreach (var c in cells) Add(c); }
        public XRTableCell this[string name] => this.FirstOrDefault(c => c.Name == name);
    }

    public class XRTableRow : XRControl
    {
        public XRTableRow() { Cells = new XRTableCellCollection(this); }
        public XRTableCellCollection Cells { get; }
        public double Weight { get; set; } = 1d;
        public XRTable Table => Parent as XRTable;
    }

    public class XRTableRowCollection : List<XRTableRow>
    {
        readonly XRTable owner;
        internal XRTableRowCollection(XRTable owner) { this.owner = owner; }
        public new void Add(XRTableRow row) { owner.Controls.Add(row); base.Add(row); }
        public void AddRange(XRTableRow[] rows) { foreach (var r in rows) Add(r); }
    }

    public class XRTable : XRControl, ISupportInitialize
    {
        public XRTable() { Rows = new XRTableRowCollection(this); }
        public XRTableRowCollection Rows { get; }
        public void BeginInit() { }
        public void EndInit() { }
        public void BeginUpdate() { }
        public void EndUpdate() { }
    }

    public class XRPanel : XRControl
    {
    }

    public class XRPictureBox : XRControl
    {
        public Image Image { get => ImageSource?.Image; set => ImageSource = value == null ? null : new DevExpress.XtraPrinting.Drawing.ImageSource(value); }
        public DevExpress.XtraPrinting.Drawing.ImageSource ImageSource { get; set; }
        public ImageSizeMode Sizing { get; set; }
    }

    public class XRLine : XRControl
    {
    }

    public class XRBarCode : XRControl
    {
        public DevExpress.XtraPrinting.BarCode.BarCodeGeneratorBase Symbology { get; set; }
        public bool AutoModule { get; set; }
    }

    public class XRTableOfContentsLevel
    {
        public float Height { get; set; }
        public PaddingInfo Padding { get; set; }
        public string Text { get; set; }
    }

    public class XRTableOfContents : XRControl
    {
        public XRTableOfContentsLevel LevelDefault { get; } = new XRTableOfContentsLevel();
        public XRTableOfContentsLevel LevelTitle { get; } = new XRTableOfContentsLevel();
    }

    /// <summary>Hosts a Windows Forms control on a report; the plain renderer prints its Text.</summary>
    public class WinControlContainer : XRControl
    {
        public System.Windows.Forms.Control WinControl { get; set; }
    }

    public class XRWatermark : DevExpress.XtraPrinting.Drawing.Watermark { }

    /// <summary>A control that has its own data source and member (charts, pivot grids).</summary>
    public interface IDataContainerBase
    {
        object DataSource { get; set; }
        string DataMember { get; set; }
    }

    public class CalculatedField : Component
    {
        public string Name { get; set; }
        public string Expression { get; set; }
        public string DataMember { get; set; }
    }

    public class CalculatedFieldCollection : List<CalculatedField>
    {
        public CalculatedField this[string name] => this.FirstOrDefault(c => c.Name == name);
        public void AddRange(CalculatedField[] fields) => base.AddRange(fields);
    }
}
