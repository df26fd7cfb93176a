// Stand-in for DevExpress.Xpf.Editors.Helpers (ObjectToDecimalConverter, ObjectToDoubleConverter), written from the
// calls in 012_ObroBexWpf (static and extension calls): a value (number or text in the current culture) as a number,
// 0 where it is none.
using System;
using System.Globalization;

namespace DevExpress.Xpf.Editors.Helpers
{
    public static class ObjectToDecimalConverter
    {
        public static decimal TryConvertToDecimal(this object value)
        {
            if (value == null || value is DBNull) return 0m;
            if (value is string text)
            {
                decimal parsed;
                return decimal.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out parsed) ? parsed : 0m;
            }
            try { return Convert.ToDecimal(value, CultureInfo.CurrentCulture); }
            catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is OverflowException) { return 0m; }
        }
    }

    public static class ObjectToDoubleConverter
    {
        public static double TryConvertToDouble(this object value)
        {
            if (value == null || value is DBNull) return 0d;
            if (value is string text)
            {
                double parsed;
                return double.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out parsed) ? parsed : 0d;
            }
            try { return Convert.ToDouble(value, CultureInfo.CurrentCulture); }
            catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is OverflowException) { return 0d; }
        }
    }
}
