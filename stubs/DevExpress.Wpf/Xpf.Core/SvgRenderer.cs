// Stand-in for DevExpress.Xpf.Core.Native.WpfSvgRenderer / SvgImageBuilder / WpfSvgPalette (DevExpress WPF), written from
// 002_DevExpressXpfCoreNative (ColorItem): a plain SVG renderer. SvgImageBuilder reads the SVG text; WpfSvgRenderer draws
// its <rect> elements (the shapes ColorItem builds) into a DrawingImage sized by the viewBox. A rectangle is filled from
// its fill attribute, else from its class name read as a colour (a name such as "Red" or "#RRGGBB"), else black.
using System;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using System.Xml.Linq;

namespace DevExpress.Xpf.Core.Native
{
    /// <summary>Colours by class name for the renderer (ColorItem renders without one).</summary>
    public class WpfSvgPalette
    {
    }

    public static class SvgImageBuilder
    {
        /// <summary>The SVG document in the text.</summary>
        public static XDocument BuildFromString(string svg) => XDocument.Parse(svg.Trim());
    }

    public static class WpfSvgRenderer
    {
        static double Number(XElement element, string name, double fallback = 0)
        {
            string text = (string)element.Attribute(name);
            double value;
            return text != null && double.TryParse(text.Replace("px", string.Empty), NumberStyles.Float, CultureInfo.InvariantCulture, out value) ? value : fallback;
        }

        static Brush FillOf(XElement shape)
        {
            foreach (string candidate in new[] { (string)shape.Attribute("fill"), (string)shape.Attribute("class") })
            {
                if (string.IsNullOrWhiteSpace(candidate)) continue;
                try { return new SolidColorBrush((Color)ColorConverter.ConvertFromString(candidate.Trim())); }
                catch (FormatException) { }
            }
            return Brushes.Black;
        }

        /// <summary>The picture of the SVG document. size: the picture's size (the viewBox size where null). palette, state and
        /// the fifth argument choose themed colours, which this renderer does not have. freeze: make the image read-only (and
        /// usable from any thread).</summary>
        public static ImageSource CreateImageSource(XDocument svgImage, Size? size, WpfSvgPalette palette, string state, bool? isThemed, bool freeze)
        {
            XElement root = svgImage.Root;
            XNamespace ns = root.Name.Namespace;
            double[] viewBox = ((string)root.Attribute("viewBox") ?? string.Empty)
                .Split(new[] { ' ', ',' }, StringSplitOptions.RemoveEmptyEntries)
                .Select(v => double.Parse(v, CultureInfo.InvariantCulture)).ToArray();
            Rect bounds = viewBox.Length == 4 ? new Rect(viewBox[0], viewBox[1], viewBox[2], viewBox[3]) : new Rect(0, 0, Number(root, "width", 16), Number(root, "height", 16));

            var drawing = new DrawingGroup();
            using (DrawingContext dc = drawing.Open())
            {
                if (size.HasValue && bounds.Width > 0 && bounds.Height > 0)
                    dc.PushTransform(new ScaleTransform(size.Value.Width / bounds.Width, size.Value.Height / bounds.Height));
                dc.PushTransform(new TranslateTransform(-bounds.X, -bounds.Y));
                dc.PushClip(new RectangleGeometry(bounds));
                foreach (XElement rect in root.Descendants(ns + "rect"))
                    dc.DrawRectangle(FillOf(rect), null, new Rect(Number(rect, "x"), Number(rect, "y"), Number(rect, "width"), Number(rect, "height")));
            }
            var image = new DrawingImage(drawing);
            if (freeze) image.Freeze();
            return image;
        }
    }
}
