/*
 * Pairs a color string with a square swatch image that is rendered once, in the constructor, from
 * SVG markup built around that string.
 */
using System.Windows;
using System.Windows.Media;
namespace DevExpress.Xpf.Core.Native {
    public class ColorItem {
        public ColorItem(string color) {
            Color = color;
            Image = WpfSvgRenderer.CreateImageSource(SvgImageBuilder.BuildFromString(BuildSvgContent(Color)), null, null, null, null, true);
        }
        public string Color { get; }
        public ImageSource Image { get; }
        static string BuildSvgContent(string color) {
            // The color text becomes the class attribute of a single rect filling the 32 by 32
            // view box, not a fill value.
            return string.Format(@"
<svg version=""1.1"" id=""Layer_1"" xmlns=""http://www.w3.org/2000/svg"" xmlns:xlink=""http://www.w3.org/1999/xlink""
x=""0px"" y=""0px"" viewBox=""0 0 32 32"" style=""enable-background:new 0 0 32 32;"" xml:space=""preserve"">
<rect class=""{0}"" width=""32"" height=""32"" />
</svg>", color);
        }
    }
}
