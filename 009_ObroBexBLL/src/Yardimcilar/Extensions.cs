using System;
using System.Globalization;

namespace ObroBex
{
    /// <summary>
    /// Formatting and input helpers the ObroBex screens call as extension methods or as
    /// Extensions.X(...): money text (tr-TR, with the ₺ sign), "has a value" checks, number parsing.
    /// </summary>
    public static class Extensions
    {
        private static readonly CultureInfo Tr = new CultureInfo("tr-TR");

        /// <summary>Money text with two decimals in Turkish format, for example 1234.5 gives "₺1.234,50".</summary>
        public static string ToPara(this decimal value)
        {
            return "₺" + value.ToString("N2", Tr);
        }

        public static string ToPara(this double value)
        {
            return ToPara(Convert.ToDecimal(value));
        }

        /// <summary>A null amount is shown as zero.</summary>
        public static string ToPara(this double? value)
        {
            return ToPara(value ?? 0);
        }

        /// <summary>Text that is not a number is shown as zero.</summary>
        public static string ToPara(this string value)
        {
            return ToPara(ParaCoz(value));
        }

        /// <summary>
        /// True when the value holds something: not null, and not empty or blank once written as
        /// text (the screens use it before reading an entry).
        /// </summary>
        public static bool NullorEmtyCheck(this object value)
        {
            return value != null && value != DBNull.Value && !string.IsNullOrWhiteSpace(value.ToString());
        }

        /// <summary>
        /// Normalises typed money text for a decimal conversion in the current culture: drops the ₺
        /// sign and spaces, takes the last '.' or ',' as the decimal point and removes the other
        /// separators. "₺1.234,50" and "1,234.50" both give "1234,50" under tr-TR.
        /// </summary>
        public static string ParaBasamak(this string value)
        {
            if (string.IsNullOrWhiteSpace(value))
                return "0";
            string s = value.Replace("₺", "").Replace("TL", "").Replace(" ", "").Trim();
            int last = Math.Max(s.LastIndexOf('.'), s.LastIndexOf(','));
            string tam = last < 0 ? s : s.Substring(0, last);
            string kesir = last < 0 ? "" : s.Substring(last + 1);
            tam = tam.Replace(".", "").Replace(",", "");
            if (tam == "" || tam == "-")
                tam += "0";
            return kesir == "" ? tam : tam + CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator + kesir;
        }

        /// <summary>The first <paramref name="length"/> characters; shorter text and null come back as they are.</summary>
        public static string ToSubString(this string value, int length)
        {
            if (value == null || value.Length <= length)
                return value;
            return value.Substring(0, length);
        }

        /// <summary>Whole number of a value, text or editor value; null, empty or non-numeric text give 0.</summary>
        public static int ToInt32(this object value)
        {
            if (!NullorEmtyCheck(value))
                return 0;
            if (value is string s)
                return Convert.ToInt32(Math.Round(ParaCoz(s), MidpointRounding.AwayFromZero));
            return Convert.ToInt32(value);
        }

        /// <summary>The date part only (time 00:00).</summary>
        public static DateTime ToSadeceTarih(this DateTime value)
        {
            return value.Date;
        }

        private static decimal ParaCoz(string value)
        {
            decimal sonuc;
            return decimal.TryParse(ParaBasamak(value), NumberStyles.Number, CultureInfo.CurrentCulture, out sonuc) ? sonuc : 0;
        }
    }
}
