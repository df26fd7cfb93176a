// Stand-in for FontAwesome.Sharp (IconChar, IconImage), written from the code of 012_ObroBexWpf (AraSatisAlisEkrani):
// an image of the named icon. The icon font is not here, so the picture is the icon's name drawn as text.
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace FontAwesome.Sharp
{
    public enum IconChar { None, Tag }

    public class IconImage : Image
    {
        public static readonly DependencyProperty IconProperty =
            DependencyProperty.Register(nameof(Icon), typeof(IconChar), typeof(IconImage), new PropertyMetadata(IconChar.None, (d, e) => ((IconImage)d).UpdateSource()));

        public static readonly DependencyProperty ForegroundProperty =
            DependencyProperty.Register(nameof(Foreground), typeof(Brush), typeof(IconImage), new PropertyMetadata(Brushes.Black, (d, e) => ((IconImage)d).UpdateSource()));

        public IconChar Icon
        {
            get { return (IconChar)GetValue(IconProperty); }
            set { SetValue(IconProperty, value); }
        }

        public Brush Foreground
        {
            get { return (Brush)GetValue(ForegroundProperty); }
            set { SetValue(ForegroundProperty, value); }
        }

        void UpdateSource()
        {
            if (Icon == IconChar.None) { Source = null; return; }
            var text = new FormattedText(Icon.ToString(), CultureInfo.CurrentCulture, FlowDirection.LeftToRight, new Typeface("Segoe UI"), 12, Foreground, 1.0);
            Source = new DrawingImage(new GeometryDrawing(Foreground, null, text.BuildGeometry(new Point())));
        }
    }
}
