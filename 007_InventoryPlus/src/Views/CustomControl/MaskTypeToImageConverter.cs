/*
 * Maps a mask-type string to a pack URI string naming an icon in the application's Resources
 * folder, for use in WPF bindings; conversion works in one direction only.
 */
using System;
using System.Globalization;
using System.Windows.Data;

namespace InventoryPlus.Views.CustomControl
{
    public class MaskTypeToImageConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // A null or non-string value becomes null here and falls through to the default icon.
            string maskType = value as string;
            // Matching is case-sensitive, so "delete" gets the default icon.
            switch (maskType)
            {
                case "DELETE":
                    return "pack://application:,,,/InventoryPlus;component/Resources/DeleteColored.png";
                case "ALL":
                    return "pack://application:,,,/InventoryPlus;component/Resources/AllColored.png";
                case "INSERT":
                    return "pack://application:,,,/InventoryPlus;component/Resources/InsertColored.png";
                // EXISTING shares the ALL icon, as does any unknown value.
                case "EXISTING":
                    return "pack://application:,,,/InventoryPlus;component/Resources/AllColored.png";
                default:
                    return "pack://application:,,,/InventoryPlus;component/Resources/AllColored.png";
            }
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Throwing means any binding using this converter must not write back to its source.
            throw new NotSupportedException();
        }
    }
}
