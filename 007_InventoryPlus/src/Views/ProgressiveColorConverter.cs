/*
 * Turns a progress value into a translucent brush by clamping it to 0..1 and blending linearly
 * between three fixed colors, with Interpolate doing the per-channel blend. The conversion works
 * one way only.
 */
using System;
using System.Windows.Data;
using System.Windows.Media;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Progressive Color Converter. 
    /// </summary>
    public partial class ProgressiveColorConverter : IValueConverter
    {
        private static readonly Color START;
        private static readonly Color MID;
        private static readonly Color END;

        static ProgressiveColorConverter()
        {
            START = Color.FromArgb(64, 20, 92, 93);
            MID = Color.FromArgb(64, 94, 95, 96);
            END = Color.FromArgb(64, 97, 98, 99);
        }
        /// <summary>A share (0..1) of progress as a brush: START to MID over the first half, MID to END over the second.</summary>
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // A null value counts as 0, and values outside the range are clamped, so 1.7 becomes
            // 1.
            double p = Math.Max(0, Math.Min(1, System.Convert.ToDouble(value ?? 0d, culture)));
            // Each half is rescaled to 0..1, so 0.75 gives (0.75 - 0.5) * 2 = 0.5, halfway from
            // MID to END.
            Color color = p <= 0.5 ? Interpolate(START, MID, p * 2) : Interpolate(MID, END, (p - 0.5) * 2);
            return new SolidColorBrush(color);
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }

        private Color Interpolate(Color start, Color end, double percentage)
        {
            // The byte cast truncates instead of rounding, and alpha stays fixed at 64 whatever
            // the inputs.
            byte r = (byte)(start.R + (end.R - start.R) * percentage);
            byte g = (byte)(start.G + (end.G - start.G) * percentage);
            byte b = (byte)(start.B + (end.B - start.B) * percentage);
            return Color.FromArgb(64, r, g, b);
        }
    }
}
