// Stand-in for Guna.UI2.WinForms (Guna2Button, Guna2CircleButton, Guna2TextBox, Guna2NotificationPaint and the
// Enums they use): plain System.Windows.Forms controls. FillColor is the button's background; the rounded-corner,
// animation, shadow and state colours are held as set (plain controls draw no rounded corners or shadows).
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Guna.UI2.WinForms.Enums
{
    public enum ShadowMode { Circle }

    /// <summary>Where a notification badge sits on its control (the code casts a number to it).</summary>
    public enum CustomContentAlignment { }
}

namespace Guna.UI2.WinForms
{
    /// <summary>Colours of a control in one state (disabled, hovered, focused).</summary>
    public class Guna2StateColors
    {
        public Color BorderColor { get; set; }
        public Color CustomBorderColor { get; set; }
        public Color FillColor { get; set; }
        public Color ForeColor { get; set; }
        public Color PlaceholderForeColor { get; set; }
    }

    /// <summary>A control's shadow.</summary>
    public class Guna2ShadowDecoration
    {
        public Enums.ShadowMode Mode { get; set; }
    }

    public class Guna2Button : Button
    {
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Guna2StateColors DisabledState { get; } = new Guna2StateColors();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Guna2ShadowDecoration ShadowDecoration { get; } = new Guna2ShadowDecoration();

        /// <summary>The button's fill (its background colour).</summary>
        public Color FillColor { get => BackColor; set => BackColor = value; }
        public int BorderRadius { get; set; }
        public Color BorderColor { get; set; }
        public DashStyle BorderStyle { get; set; }
        public bool AutoRoundedCorners { get; set; }
        public bool Animated { get; set; }
        public bool IndicateFocus { get; set; }
    }

    public class Guna2CircleButton : Guna2Button { }

    public class Guna2TextBox : TextBox
    {
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Guna2StateColors DisabledState { get; } = new Guna2StateColors();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Guna2StateColors FocusedState { get; } = new Guna2StateColors();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Guna2StateColors HoverState { get; } = new Guna2StateColors();

        public string PlaceholderText { get; set; } = "";
        /// <summary>The text the box starts with.</summary>
        public string DefaultText { get => Text; set => Text = value; }
        public int BorderRadius { get; set; }
        public bool AutoRoundedCorners { get; set; }
        public bool Animated { get; set; }
    }

    /// <summary>Paints a round badge with a text (a count) on the corner of its target control.</summary>
    public class Guna2NotificationPaint : Component
    {
        Control target;

        public Guna2NotificationPaint() { }
        public Guna2NotificationPaint(IContainer container) { container?.Add(this); }

        public Enums.CustomContentAlignment Alignment { get; set; }
        public Point Offset { get; set; }
        public string Text { get; set; } = "";
        public Color FillColor { get; set; } = Color.Red;

        public Control TargetControl
        {
            get => target;
            set
            {
                if (target != null) target.Paint -= PaintBadge;
                target = value;
                if (target != null) { target.Paint += PaintBadge; target.Invalidate(); }
            }
        }

        void PaintBadge(object sender, PaintEventArgs e)
        {
            if (string.IsNullOrEmpty(Text)) return;
            using (var font = new Font(SystemFonts.DefaultFont.FontFamily, 8f, FontStyle.Bold))
            using (var fill = new SolidBrush(FillColor))
            {
                var size = e.Graphics.MeasureString(Text, font);
                int d = (int)System.Math.Max(size.Width, size.Height) + 4;
                var box = new Rectangle(target.Width - d - Offset.X, Offset.Y, d, d);
                e.Graphics.FillEllipse(fill, box);
                TextRenderer.DrawText(e.Graphics, Text, font, box, Color.White, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            }
        }
    }
}
