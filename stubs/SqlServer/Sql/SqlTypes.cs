// Stand-in for Microsoft SQL Server: SQL Server column types, and the conversions between SQLite values and them.
using System;
using System.Collections.Concurrent;
using System.Globalization;
using System.Text;

namespace SqlServerStub.Sql
{
    public enum ColKind { Int, BigInt, SmallInt, TinyInt, Bit, Decimal, Float, Real, DateTime, Date, DateTime2, Time, NVarChar, VarBinary, Guid }

    public sealed class ColType
    {
        public ColKind Kind;
        public int Length = -1;   // characters (nvarchar) or bytes (varbinary); -1 = max
        public byte Precision = 18, Scale;
        public string Declared;

        public static ColType Of(ColKind k) => new ColType { Kind = k };

        public override string ToString() => Kind + (Kind == ColKind.Decimal ? $"({Precision},{Scale})" : "");

        /// <summary>Maps a declared type (as written in CREATE TABLE, or a CAST target) to the type sent to clients.</summary>
        public static ColType Parse(string declared)
        {
            if (string.IsNullOrWhiteSpace(declared)) return null;
            string d = declared.Trim();
            string name = Translator.SqlTypeName(d);
            string args = null;
            int p = d.IndexOf('(');
            if (p >= 0) args = d.Substring(p + 1).TrimEnd(')', ' ');
            var t = new ColType { Declared = d };
            switch (name)
            {
                case "int": case "integer": case "int4": t.Kind = ColKind.Int; break;
                case "bigint": case "int8": t.Kind = ColKind.BigInt; break;
                case "smallint": t.Kind = ColKind.SmallInt; break;
                case "tinyint": t.Kind = ColKind.TinyInt; break;
                case "bit": case "boolean": t.Kind = ColKind.Bit; break;
                case "decimal": case "numeric":
                    t.Kind = ColKind.Decimal;
                    t.Precision = 18; t.Scale = 0;
                    if (args != null)
                    {
                        var a = args.Split(',');
                        if (byte.TryParse(a[0].Trim(), out var pr)) t.Precision = Math.Min((byte)38, Math.Max((byte)1, pr));
                        if (a.Length > 1 && byte.TryParse(a[1].Trim(), out var sc)) t.Scale = Math.Min(t.Precision, sc);
                    }
                    break;
                case "money": t.Kind = ColKind.Decimal; t.Precision = 19; t.Scale = 4; break;
                case "smallmoney": t.Kind = ColKind.Decimal; t.Precision = 10; t.Scale = 4; break;
                case "float": case "double": case "real8":
                    t.Kind = ColKind.Float;
                    if (args != null && int.TryParse(args, out int fl) && fl <= 24) t.Kind = ColKind.Real;
                    break;
                case "real": t.Kind = ColKind.Real; break;
                case "datetime": case "smalldatetime": t.Kind = ColKind.DateTime; break;
                case "date": t.Kind = ColKind.Date; break;
                case "datetime2": case "datetimeoffset": t.Kind = ColKind.DateTime2; break;
                case "time": t.Kind = ColKind.Time; break;
                case "char": case "varchar": case "nchar": case "nvarchar": case "sysname": case "character":
                    t.Kind = ColKind.NVarChar;
                    t.Length = name == "sysname" ? 128 : 4000;
                    if (args != null)
                    {
                        if (int.TryParse(args, out int len)) t.Length = len > 4000 ? -1 : Math.Max(1, len);
                        else t.Length = -1; // max
                    }
                    break;
                case "text": case "ntext": case "xml": case "clob": t.Kind = ColKind.NVarChar; t.Length = -1; break;
                case "binary": case "varbinary":
                    t.Kind = ColKind.VarBinary;
                    t.Length = 8000;
                    if (args != null) t.Length = int.TryParse(args, out int bl) && bl <= 8000 ? Math.Max(1, bl) : -1;
                    break;
                case "image": case "blob": t.Kind = ColKind.VarBinary; t.Length = -1; break;
                case "timestamp": case "rowversion": t.Kind = ColKind.VarBinary; t.Length = 8; break;
                case "uniqueidentifier": t.Kind = ColKind.Guid; break;
                default:
                    t.Kind = ColKind.NVarChar; t.Length = -1; break;
            }
            return t;
        }

        public bool IsText => Kind == ColKind.NVarChar;
        public bool IsDate => Kind == ColKind.DateTime || Kind == ColKind.Date || Kind == ColKind.DateTime2;
    }

    public static class SqlValues
    {
        public const string DateFormat = "yyyy-MM-dd HH:mm:ss.fff";
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        static readonly string[] DateFormats =
        {
            "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF",
            "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm", "yyyy-MM-ddTHH:mm:ss.FFFFFFFK", "yyyy-MM-ddTHH:mm:ssK",
            "yyyy/MM/dd HH:mm:ss.FFFFFFF", "yyyy/M/d HH:mm:ss", "yyyy/M/d H:mm:ss", "yyyy/M/d HH:mm", "yyyy/M/d", "yyyy/M/d h:mm:ss tt", "yyyy/M/d hh:mm:ss tt",
            "M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy HH:mm:ss", "M/d/yyyy h:mm:ss tt", "M/d/yyyy hh:mm:ss tt", "M/d/yyyy h:mm tt", "M/d/yyyy H:mm",
            "M/d/yyyy HH:mm:ss.FFFFFFF", "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm:ss.FFFFFFF", "yyyy-M-d", "yyyy-M-d H:mm:ss", "M-d-yyyy", "d MMM yyyy", "MMM d yyyy",
            "MMM d yyyy h:mmtt", "MMM  d yyyy h:mmtt", "dd MMM yyyy HH:mm:ss", "yyyy.MM.dd", "M.d.yyyy"
        };
        static readonly string[] TimeFormats = { "H:mm", "H:mm:ss", "H:mm:ss.FFFFFFF", "h:mm tt", "h:mm:ss tt", "htt", "h tt" };

        static readonly ConcurrentDictionary<string, DateTime?> DateCache = new ConcurrentDictionary<string, DateTime?>();

        public static bool TryParseDate(string s, out DateTime d)
        {
            d = default;
            if (s == null) return false;
            if (DateCache.TryGetValue(s, out var cached))
            {
                if (cached == null) return false;
                d = cached.Value;
                return true;
            }
            bool ok = ParseDateCore(s.Trim(), out d);
            if (DateCache.Count > 100000) DateCache.Clear();
            DateCache[s] = ok ? d : (DateTime?)null;
            return ok;
        }

        static bool ParseDateCore(string s, out DateTime d)
        {
            d = default;
            if (s.Length < 4 || s.Length > 40) return false;
            if (!char.IsDigit(s[0]) && !char.IsLetter(s[0])) return false;
            if (DateTime.TryParseExact(s, DateFormats, Inv, DateTimeStyles.AllowWhiteSpaces, out d)) return true;
            if (DateTime.TryParseExact(s, TimeFormats, Inv, DateTimeStyles.AllowWhiteSpaces | DateTimeStyles.NoCurrentDateDefault, out d))
            {
                d = new DateTime(1900, 1, 1) + d.TimeOfDay;
                return true;
            }
            return false;
        }

        public static string FormatDate(DateTime d) => d.ToString(DateFormat, Inv);

        /// <summary>A .NET value (from a client parameter) as stored in SQLite.</summary>
        public static object ToSqlite(object v)
        {
            switch (v)
            {
                case null: return null;
                case DBNull _: return null;
                case bool b: return b ? 1L : 0L;
                case byte x: return (long)x;
                case short x: return (long)x;
                case int x: return (long)x;
                case long x: return x;
                case decimal x: return (double)x;
                case float x: return (double)x;
                case double x: return x;
                case DateTime x: return FormatDate(x);
                case DateTimeOffset x: return FormatDate(x.DateTime);
                case TimeSpan x: return x.ToString(@"hh\:mm\:ss\.fffffff", Inv);
                case Guid g: return g.ToString().ToUpperInvariant();
                case string s: return s;
                case byte[] bytes: return bytes;
                default: return Convert.ToString(v, Inv);
            }
        }

        /// <summary>A SQLite value (long, double, string, byte[] or null) as a value of the given column type.</summary>
        public static object FromSqlite(object v, ColType t)
        {
            if (v == null || v is DBNull) return null;
            switch (t.Kind)
            {
                case ColKind.Int: return checked((int)ToLong(v));
                case ColKind.BigInt: return ToLong(v);
                case ColKind.SmallInt: return checked((short)ToLong(v));
                case ColKind.TinyInt: return checked((byte)ToLong(v));
                case ColKind.Bit: return ToBool(v);
                case ColKind.Decimal:
                    {
                        decimal m = ToDecimal(v);
                        return Math.Round(m, t.Scale, MidpointRounding.AwayFromZero);
                    }
                case ColKind.Float: return ToDouble(v);
                case ColKind.Real: return (float)ToDouble(v);
                case ColKind.DateTime:
                case ColKind.DateTime2:
                    return ToDate(v);
                case ColKind.Date: return ToDate(v).Date;
                case ColKind.Time:
                    {
                        if (v is string ts && TimeSpan.TryParse(ts, Inv, out var span) && span.TotalDays < 1) return span;
                        return ToDate(v).TimeOfDay;
                    }
                case ColKind.NVarChar: return ToText(v);
                case ColKind.VarBinary:
                    if (v is byte[] b) return b;
                    if (v is string str) return Encoding.UTF8.GetBytes(str);
                    throw new FormatException();
                case ColKind.Guid:
                    if (v is byte[] gb && gb.Length == 16) return new Guid(gb);
                    return Guid.Parse(ToText(v));
            }
            return v;
        }

        public static string ToText(object v)
        {
            switch (v)
            {
                case null: return null;
                case string s: return s;
                case double d: return FormatDouble(d);
                case float f: return FormatDouble(f);
                case long l: return l.ToString(Inv);
                case byte[] b: return Encoding.UTF8.GetString(b);
                case DateTime dt: return FormatDate(dt);
                case bool bo: return bo ? "1" : "0";
                default: return Convert.ToString(v, Inv);
            }
        }

        public static string FormatDouble(double d)
        {
            if (d == Math.Floor(d) && Math.Abs(d) < 1e15) return d.ToString("0", Inv);
            return d.ToString("R", Inv);
        }

        public static long ToLong(object v)
        {
            switch (v)
            {
                case long l: return l;
                case int i: return i;
                case double d: return (long)Math.Truncate(d);
                case bool b: return b ? 1 : 0;
                case decimal m: return (long)Math.Truncate(m);
                case string s:
                    s = s.Trim();
                    if (long.TryParse(s, NumberStyles.Integer, Inv, out long r)) return r;
                    if (s.Equals("true", StringComparison.OrdinalIgnoreCase)) return 1;
                    if (s.Equals("false", StringComparison.OrdinalIgnoreCase)) return 0;
                    if (double.TryParse(s, NumberStyles.Float, Inv, out double dd) && dd == Math.Floor(dd)) return (long)dd;
                    throw new FormatException("Conversion failed when converting the nvarchar value '" + s + "' to data type int.");
            }
            throw new FormatException("Conversion to int failed.");
        }

        public static double ToDouble(object v)
        {
            switch (v)
            {
                case double d: return d;
                case long l: return l;
                case int i: return i;
                case decimal m: return (double)m;
                case bool b: return b ? 1 : 0;
                case string s:
                    if (double.TryParse(s.Trim(), NumberStyles.Float, Inv, out double r)) return r;
                    throw new FormatException("Error converting data type nvarchar to float.");
            }
            throw new FormatException("Error converting to float.");
        }

        public static decimal ToDecimal(object v)
        {
            switch (v)
            {
                case long l: return l;
                case int i: return i;
                case decimal m: return m;
                case double d:
                    // doubles stored for decimals: round away binary noise
                    return Math.Abs(d) < 7.9e27 ? decimal.Parse(d.ToString("R", Inv), NumberStyles.Float, Inv) : throw new OverflowException();
                case bool b: return b ? 1 : 0;
                case string s:
                    if (decimal.TryParse(s.Trim(), NumberStyles.Float, Inv, out decimal r)) return r;
                    throw new FormatException("Error converting data type nvarchar to numeric.");
            }
            throw new FormatException("Error converting to numeric.");
        }

        public static bool ToBool(object v)
        {
            switch (v)
            {
                case long l: return l != 0;
                case double d: return d != 0;
                case bool b: return b;
                case string s:
                    s = s.Trim();
                    if (s.Equals("true", StringComparison.OrdinalIgnoreCase) || s == "1") return true;
                    if (s.Equals("false", StringComparison.OrdinalIgnoreCase) || s == "0" || s == "") return false;
                    if (double.TryParse(s, NumberStyles.Float, Inv, out double x)) return x != 0;
                    throw new FormatException("Conversion failed when converting the nvarchar value '" + s + "' to data type bit.");
            }
            throw new FormatException("Conversion to bit failed.");
        }

        static readonly DateTime Base1900 = new DateTime(1900, 1, 1);

        public static DateTime ToDate(object v)
        {
            switch (v)
            {
                case DateTime d: return d;
                case string s:
                    if (TryParseDate(s, out var r)) return r;
                    throw new FormatException("Conversion failed when converting date and/or time from character string.");
                case long l: return Base1900.AddDays(l);
                case double d: return Base1900.AddDays(d);
            }
            throw new FormatException("Conversion to datetime failed.");
        }

        public static double DaysSince1900(DateTime d) => (d - Base1900).TotalDays;
        public static DateTime FromDays1900(double days) => Base1900.AddTicks((long)Math.Round(days * TimeSpan.TicksPerDay / 10000.0) * 10000);
    }
}
