using System;
using System.Globalization;

namespace InventoryPlus.Library
{
    public static class DateTimeExtensions
    {
        /// <summary>
        /// Provides the back end Date string
        /// </summary>
        public static string DBDateString(this DateTime? dt)
        {
            // A null date becomes TextResources.NullString with no quotes, while any value is
            // wrapped in single quotes.
            if (dt == null) return TextResources.NullString;
            // "d" is the short date pattern of GlobalProperty.CultureName with user overrides
            // ignored, so the text depends on that culture's pattern.
            return $"'{dt.Value.ToString("d", new CultureInfo(GlobalProperty.CultureName, false).DateTimeFormat)}'";
        }

        /// <summary>
        /// Provides the back end DateTime string
        /// </summary>
        public static string DBDateTimeString(this DateTime? dt)
        {
            if (dt == null) return TextResources.NullString;
            // "F" is the full date and long time pattern of the same culture, which includes
            // seconds but not fractions of a second.
            return $"'{dt.Value.ToString("F", new CultureInfo(GlobalProperty.CultureName, false).DateTimeFormat)}'";
        }

        /// <summary>
        /// Provides the back end Date string
        /// </summary>
        public static string DBDateString(this DateTime dt)
        {
            return $"'{dt.ToString("d", new CultureInfo(GlobalProperty.CultureName, false).DateTimeFormat)}'";
        }

        /// <summary>
        /// Provides the back end DateTime string
        /// </summary>
        public static string DBDateTimeString(this DateTime dt)
        {
            return $"'{dt.ToString("F", new CultureInfo(GlobalProperty.CultureName, false).DateTimeFormat)}'";
        }

        /// <summary>
        /// Provides the back end bool string
        /// </summary>
        public static string DBBooleanString(this bool val)
        {
            // Always returns the upper-case literal TRUE or FALSE, unquoted.
            if (val == true) return "TRUE";
            return "FALSE";
        }
    }
}
