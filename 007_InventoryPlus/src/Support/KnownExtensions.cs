using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

/// <summary>
/// The extension methods the code calls on framework types (conversions, SQL literals, database date texts,
/// exception texts). The dates are written the way the SQLite company database stores them (yyyy-MM-dd).
/// </summary>
internal static class InventoryPlusExtensions
{
    private const string DbDate = "yyyy-MM-dd";
    private const string DbDateTime = "yyyy-MM-dd HH:mm:ss";

    #region Conversions
    public static int ToInt(this object value) => (int)ToDecimal(value);
    public static int ToInt(this string value) => (int)ToDecimal(value);
    public static long ToInt(this long value) => value;
    public static int ToInt32(this object value) => (int)ToDecimal(value);
    public static long ToInt64(this object value) => (long)ToDecimal(value);
    public static int ToInteger(this string value) => (int)ToDecimal(value);
    public static int Int(this string value) => (int)ToDecimal(value);
    public static long ToLong(this object value) => (long)ToDecimal(value);
    public static long ToLong(this string value) => (long)ToDecimal(value);
    public static decimal ToDecimal(this decimal value) => value;
    public static decimal ToDecimal(this decimal? value) => value ?? 0m;
    public static decimal ToDecimal(this string value)
        => decimal.TryParse(value, NumberStyles.Any, CultureInfo.CurrentCulture, out var d) ? d
         : decimal.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out d) ? d : 0m;
    public static decimal ToDecimal(this object value)
    {
        switch (value)
        {
            case null: return 0m;
            case DBNull _: return 0m;
            case string s: return ToDecimal(s);
            case bool b: return b ? 1m : 0m;
            case IConvertible c:
                try { return c.ToDecimal(CultureInfo.InvariantCulture); } catch (FormatException) { return 0m; } catch (InvalidCastException) { return 0m; }
            default: return ToDecimal(value.ToString());
        }
    }
    public static double ToDouble(this string value) => (double)ToDecimal(value);
    public static decimal Val(this object value) => ToDecimal(value);
    public static decimal Val(this double? value) => (decimal)(value ?? 0d);
    public static decimal NullOrEmptyToZero(this decimal? value) => value ?? 0m;
    public static string StringValue(this decimal? value) => value?.ToString(CultureInfo.CurrentCulture) ?? "";
    public static bool NullSafeEquals(this decimal? value, decimal? other) => (value ?? 0m) == (other ?? 0m);
    /// <summary>Removes the items that match from an observable list (as List.RemoveAll does), raising its change events.</summary>
    public static int RemoveAll<T>(this ObservableCollection<T> items, Predicate<T> match)
    {
        var matching = items.Where(i => match(i)).ToList();
        foreach (var item in matching)
            items.Remove(item);
        return matching.Count;
    }
    public static string ToStr(this object value) => value == null || value is DBNull ? "" : value.ToString();
    public static string ToStr(this long value) => value.ToString(CultureInfo.InvariantCulture);
    public static string ToNullSafeString(this object value) => value?.ToString() ?? "";
    public static string Currency(this decimal value) => value.ToString("C", CultureInfo.CurrentCulture);
    /// <summary>The amount with the given currency symbol in front (the current culture's format when none is set).</summary>
    public static string Currency(this decimal value, string symbol) => string.IsNullOrEmpty(symbol) ? Currency(value) : symbol + " " + value.ToString("N2", CultureInfo.CurrentCulture);
    public static DateTime? ToDateTime(this object value)
        => value == null || value is DBNull ? (DateTime?)null : value is DateTime dt ? dt
         : DateTime.TryParse(value.ToString(), CultureInfo.CurrentCulture, DateTimeStyles.None, out var d) ? d : (DateTime?)null;
    public static DateTime? ToDateTime(this string value) => ToDateTime((object)value);
    public static ObservableCollection<T> ToObservableCollection<T>(this IEnumerable<T> source)
        => source == null ? new ObservableCollection<T>() : new ObservableCollection<T>(source);
    #endregion

    #region Strings
    public static bool IsNullOrEmpty(this string value) => string.IsNullOrEmpty(value);
    public static bool IsNullOrWhiteSpace(this string value) => string.IsNullOrWhiteSpace(value);
    public static bool IsEmpty(this string value) => string.IsNullOrWhiteSpace(value);
    public static bool IsNotNullOrEmpty(this string value) => !string.IsNullOrEmpty(value);
    public static bool IsNotNullAndNotEmpty(this string value) => !string.IsNullOrEmpty(value);
    public static bool IsNotNullOrEmptyOrWhitespace(this string value) => !string.IsNullOrWhiteSpace(value);
    public static bool IsNullEmptyOrWhitespaceString(this string value) => string.IsNullOrWhiteSpace(value);
    public static bool IsNothingObject(this string value) => value == null;
    public static bool IsEqualIgnoreCase(this string value, string other) => string.Equals(value, other, StringComparison.OrdinalIgnoreCase);
    public static string SafeToUpper(this string value) => value?.ToUpper(CultureInfo.CurrentCulture) ?? "";
    public static string TrimAll(this string value) => value == null ? "" : string.Concat(value.Where(c => !char.IsWhiteSpace(c)));
    public static string To_String(this string value) => value ?? "";
    public static string FormatWith(this string value, params object[] args) => string.Format(CultureInfo.CurrentCulture, value ?? "", args);
    public static string ToBase64(this string value) => Convert.ToBase64String(Encoding.UTF8.GetBytes(value ?? ""));
    public static string ToBase64String(this string value) => ToBase64(value);
    public static string StringConcatenation(this List<string> values, string separator = ",") => values == null ? "" : string.Join(separator, values);
    #endregion

    #region SQL literals and database dates
    /// <summary>A text as an SQL string literal: 'O''Brien'.</summary>
    public static string Quote(this string value) => value == null ? "NULL" : "'" + value.Replace("'", "''") + "'";
    public static string Quote(this DateTime value) => "'" + value.ToString(DbDateTime, CultureInfo.InvariantCulture) + "'";
    public static string SqlValue(this object value)
        => value == null || value is DBNull ? "NULL"
         : value is string s ? Quote(s)
         : value is DateTime d ? Quote(d)
         : value is bool b ? (b ? "1" : "0")
         : Convert.ToString(value, CultureInfo.InvariantCulture);
    public static string ToDbDateString(this DateTime value) => value.ToString(DbDate, CultureInfo.InvariantCulture);
    public static string ToDbDateString(this DateTime? value) => value.HasValue ? ToDbDateString(value.Value) : "";
    public static string ConvertToDbStringDateOnly(this DateTime value) => ToDbDateString(value);
    public static string ConvertToDbStringDateOnly(this DateTime? value) => ToDbDateString(value);
    public static string ConvertToDbString(this DateTime value) => value.ToString(DbDateTime, CultureInfo.InvariantCulture);
    // the time as a SQL literal, quoted (its caller puts it into the SQL as it is)
    public static string ToDbString(this DateTime value) => Quote(value);
    public static string MakeDateTimeSqlReady(this DateTime value) => ConvertToDbString(value);
    public static string MySQLCurrentDateFormat(this DateTime value) => ConvertToDbString(value);
    public static string SqlUTCDateFormatWithDateTime(this DateTime value) => value.ToUniversalTime().ToString(DbDateTime, CultureInfo.InvariantCulture);
    public static string ToISODate(this DateTime value) => value.ToString("o", CultureInfo.InvariantCulture);
    public static DateTime ToUTCDateTime(this DateTime value) => value.ToUniversalTime();
    public static string ToDMYDateString(this DateTime value) => value.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture);
    public static string DateString(this DateTime value) => value.ToShortDateString();
    public static string FormatDate(this DateTime? value) => value?.ToShortDateString() ?? "";
    public static string ToShortDateString(this DateTime? value) => value?.ToShortDateString() ?? "";
    public static string AsFormattedString(this DateTime value) => value.ToString("g", CultureInfo.CurrentCulture);
    public static string AsFormattedString(this DateTime? value) => value.HasValue ? AsFormattedString(value.Value) : "";
    public static string ToUserStringFormat(this DateTime value) => value.ToString("d", CultureInfo.CurrentCulture);
    public static string ToUserStringFormat(this string value) => DateTime.TryParse(value, out var d) ? ToUserStringFormat(d) : value;
    public static string ToJSonString(this object value) => Newtonsoft.Json.JsonConvert.SerializeObject(value);
    #endregion

    #region Connections and streams
    /// <summary>Opens the connection unless it is open already.</summary>
    public static void EnsureOpen(this IDbConnection connection)
    {
        if (connection.State != ConnectionState.Open) connection.Open();
    }
    public static void GetOpenConnection(this IDbConnection connection) => EnsureOpen(connection);
    public static byte[] ToArray(this Stream stream)
    {
        using (var ms = new MemoryStream()) { stream.CopyTo(ms); return ms.ToArray(); }
    }
    public static string ReadToEnd(this Stream stream)
    {
        using (var reader = new StreamReader(stream)) return reader.ReadToEnd();
    }
    #endregion

    #region Exception texts
    private static IEnumerable<Exception> Chain(Exception ex) { for (var e = ex; e != null; e = e.InnerException) yield return e; }
    public static string DeepException(this Exception ex) => Chain(ex).LastOrDefault()?.Message ?? "";
    public static string GetFullMessage(this Exception ex) => string.Join(" --> ", Chain(ex).Select(e => e.Message));
    public static string GetExceptionWithInnerExceptions(this Exception ex) => GetFullMessage(ex);
    public static string ExceptionNestedErrorMessage(this Exception ex) => GetFullMessage(ex);
    public static string ToExceptionMessage(this Exception ex) => GetFullMessage(ex);
    public static string GetFriendlyMessage(this Exception ex) => DeepException(ex);
    public static string getErrorMessage(this Exception ex) => GetFriendlyMessage(ex);
    public static string JMessage(this Exception ex) => GetFriendlyMessage(ex);
    public static string ToStr(this Exception ex) => ex?.ToString() ?? "";
    public static string GetDetailsAsString(this Exception ex) => ex?.ToString() ?? "";
    public static string GetExceptionDetails(this Exception ex) => ex?.ToString() ?? "";
    public static string ExceptionLogMessage(this Exception ex) => ex == null ? "" : ex.GetType().Name + ": " + GetFullMessage(ex) + Environment.NewLine + ex.StackTrace;
    public static string PrepareExceptionString(this Exception ex) => ExceptionLogMessage(ex);
    public static string Format(this Exception ex) => ExceptionLogMessage(ex);
    public static string ToSerializedString(this Exception ex) => Newtonsoft.Json.JsonConvert.SerializeObject(new { Type = ex?.GetType().FullName, Message = GetFullMessage(ex), ex?.StackTrace });
    public static string stackTrace(this Exception ex) => ex?.StackTrace ?? "";
    #endregion
}
