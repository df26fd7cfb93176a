// Stand-in for DevExpress.Utils (appearance objects, text options, format info, enums shared by
// the WinForms controls), written from SelvaVan's callers. Plain property holders; controls read
// the few values that matter (fonts and colours) through the Changed event.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True = 0, False = 1, Default = 2 }
    public enum HorzAlignment { Default = 0, Near = 1, Center = 2, Far = 3 }
    public enum VertAlignment { Default = 0, Top = 1, Center = 2, Bottom = 3 }
    public enum WordWrap { Default = 0, Wrap = 1, NoWrap = 2 }
    public enum Trimming { Default = 0, None = 1, Character = 2, Word = 3, EllipsisCharacter = 4, EllipsisWord = 5, EllipsisPath = 6 }
    public enum HKeyPrefix { Default = 0, None = 1, Show = 2, Hide = 3 }
    public enum FormatType { None = 0, Numeric = 1, DateTime = 2, Custom = 3 }
    public enum ToolTipAnchor { Default = 0, Object = 1, Cursor = 2 }
    public enum ToolTipIconType { None = 0, Application, Asterisk, Error, Exclamation, Hand, Information, Question, Warning, WindLogo }
    public enum EditorShowMode { Default = 0, MouseDown = 1, MouseUp = 2, Click = 3, MouseDownFocused = 4, DoubleClick = 5 }
    public enum GroupElementLocation { Default = 0, BeforeText = 1, AfterText = 2 }
    public enum Locations { Default = 0, Left = 1, Top = 2, Right = 3, Bottom = 4 }

    /// <summary>Text layout options of an appearance.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class TextOptions
    {
        HorzAlignment h; VertAlignment v;
        internal Action Changed;
        public HorzAlignment HAlignment { get => h; set { h = value; Changed?.Invoke(); } }
        public VertAlignment VAlignment { get => v; set { v = value; Changed?.Invoke(); } }
        public WordWrap WordWrap { get; set; }
        public Trimming Trimming { get; set; }
        public HKeyPrefix HotkeyPrefix { get; set; }
        public void Reset() { h = 0; v = 0; WordWrap = 0; Trimming = 0; HotkeyPrefix = 0; }

        /// <summary>The WinForms content alignment matching HAlignment/VAlignment.</summary>
        internal ContentAlignment ToContentAlignment(bool rightToLeft = false)
        {
            int col = HAlignment == HorzAlignment.Center ? 1 : HAlignment == HorzAlignment.Far ? 2 : 0;
            int row = VAlignment == VertAlignment.Top ? 0 : VAlignment == VertAlignment.Bottom ? 2 : 1;
            return (ContentAlignment)(1 << (row * 4 + col));
        }
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class AppearanceOptions
    {
        public bool UseFont { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseBackColor { get; set; }
        public bool UseBorderColor { get; set; }
        public bool UseTextOptions { get; set; }
        public bool UseImage { get; set; }
    }

    /// <summary>Fonts, colours and text options of one element of a control.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class AppearanceObject
    {
        Font font; Color foreColor, backColor, backColor2, borderColor;
        internal event EventHandler Changed;
        public AppearanceObject() { TextOptions.Changed = OnChanged; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
        public Font Font { get => font; set { font = value; Options.UseFont = value != null; OnChanged(); } }
        public Color ForeColor { get => foreColor; set { foreColor = value; Options.UseForeColor = !value.IsEmpty; OnChanged(); } }
        public Color BackColor { get => backColor; set { backColor = value; Options.UseBackColor = !value.IsEmpty; OnChanged(); } }
        public Color BackColor2 { get => backColor2; set { backColor2 = value; OnChanged(); } }
        public Color BorderColor { get => borderColor; set { borderColor = value; Options.UseBorderColor = !value.IsEmpty; OnChanged(); } }
        public Image Image { get; set; }
        public FontStyle FontStyleDelta { get; set; }
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
        internal bool UsesTextOptions => Options.UseTextOptions || TextOptions.HAlignment != HorzAlignment.Default || TextOptions.VAlignment != VertAlignment.Default;
        public void Reset() { font = null; foreColor = backColor = backColor2 = borderColor = Color.Empty; TextOptions.Reset(); OnChanged(); }
        public void Assign(AppearanceObject source)
        {
            if (source == null) return;
            font = source.font; foreColor = source.foreColor; backColor = source.backColor; backColor2 = source.backColor2; borderColor = source.borderColor;
            OnChanged();
        }
    }

    public class SerializableAppearanceObject : AppearanceObject { }

    /// <summary>Display format: a FormatType and a .NET format string.</summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = "";
        internal bool IsEmpty => FormatType == FormatType.None && string.IsNullOrEmpty(FormatString);
        internal string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return "";
            if (string.IsNullOrEmpty(FormatString) || FormatType == FormatType.None && !(value is IFormattable)) return Convert.ToString(value);
            try
            {
                var f = FormatString.Contains("{") ? FormatString : "{0:" + FormatString + "}";
                return string.Format(CultureInfo.CurrentCulture, f, value);
            }
            catch (FormatException) { return Convert.ToString(value); }
        }
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public struct PointFloat
    {
        public PointFloat(float x, float y) { X = x; Y = y; }
        public float X { get; set; }
        public float Y { get; set; }
    }

    /// <summary>A keyboard shortcut of a bar item.</summary>
    public class KeyShortcut
    {
        public static readonly KeyShortcut Empty = new KeyShortcut(System.Windows.Forms.Keys.None);
        public KeyShortcut(System.Windows.Forms.Keys key) { Key = key; }
        public System.Windows.Forms.Keys Key { get; }
    }

}

namespace DevExpress.Utils.Svg
{
    /// <summary>An SVG image (held only; nothing is rendered).</summary>
    public class SvgImage
    {
        public SvgImage() { }
        public SvgImage(System.IO.Stream stream) { }
        public static SvgImage FromStream(System.IO.Stream stream) => new SvgImage(stream);
    }
}

namespace DevExpress.Drawing
{
    [Flags]
    public enum DXFontStyle { Regular = 0, Bold = 1, Italic = 2, Underline = 4, Strikeout = 8 }

    /// <summary>A font description, convertible to a System.Drawing font.</summary>
    public class DXFont
    {
        public DXFont(string name, float size) : this(name, size, DXFontStyle.Regular) { }
        public DXFont(string name, float size, DXFontStyle style) { Name = name; Size = size; Style = style; }
        public string Name { get; }
        public float Size { get; }
        public DXFontStyle Style { get; }
        internal Font ToFont() => new Font(Name, Size, (FontStyle)(int)Style);
        public static implicit operator Font(DXFont f) => f?.ToFont();
        public static implicit operator DXFont(Font f) => f == null ? null : new DXFont(f.Name, f.Size, (DXFontStyle)(int)f.Style);
    }

    public class DXMargins
    {
        public DXMargins(float left, float right, float top, float bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public float Left { get; set; }
        public float Right { get; set; }
        public float Top { get; set; }
        public float Bottom { get; set; }
    }
}

namespace DevExpress.Drawing.Printing
{
    public enum DXPaperKind { Custom = 0, Letter = 1, Legal = 5, A3 = 8, A4 = 9, A5 = 11 }
}

namespace DevExpress.Data
{
    public enum SummaryItemType { Sum = 0, Min = 1, Max = 2, Count = 3, Average = 4, Custom = 5, None = 6 }
    public enum UnboundColumnType { Bound = 0, Integer = 1, Decimal = 2, DateTime = 3, String = 4, Boolean = 5, Object = 6 }
    public enum SummaryMode { AllRows = 0, Selection = 1, Mixed = 2 }
}

namespace DevExpress.Data.Filtering
{
    public enum FilterCondition { Default = 0, Contains = 1, StartsWith = 2, Like = 3, Equals = 4 }
}

namespace DevExpress.Data.Mask
{
    /// <summary>Marker type named in MaskSettings.Set("MaskManagerType", ...).</summary>
    public class NumericMaskManager
    {
        public enum ValueAfterDelete { ZeroThenNull = 0, Null = 1, Zero = 2 }
    }
}

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat = 0, UltraFlat = 1, Style3D = 2, Office2003 = 3, Skin = 4 }

    /// <summary>Look and feel settings (held only).</summary>
    public class UserLookAndFeel
    {
        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();
        public string SkinName { get; set; } = "";
        public LookAndFeelStyle Style { get; set; } = LookAndFeelStyle.Skin;
        public bool UseDefaultLookAndFeel { get; set; } = true;
    }

    /// <summary>Named skin colours, mapped to fixed plain colours.</summary>
    public static class DXSkinColors
    {
        public static class FillColors
        {
            public static Color Primary => Color.FromArgb(0, 120, 215);
            public static Color Success => Color.FromArgb(16, 124, 16);
            public static Color Warning => Color.FromArgb(255, 185, 0);
            public static Color Question => Color.FromArgb(0, 99, 177);
        }
        public static class ForeColors
        {
            public static Color Warning => Color.FromArgb(202, 80, 16);
        }
    }
}

namespace DevExpress.Skins
{
    public static class SkinManager
    {
        public static void EnableFormSkins() { }
    }
}

namespace DevExpress.UserSkins
{
    public static class BonusSkins
    {
        public static void Register() { }
    }
}
