// Stand-in for Microsoft SQL Server: the T-SQL built-in functions and collations that SQLite lacks, registered on
// every SQLite connection the server opens (the translator rewrites T-SQL calls to these names).
using System;
using System.Collections.Concurrent;
using System.Globalization;
using System.Linq;
using System.Text;
using Microsoft.Data.Sqlite;

namespace SqlServerStub.Sql
{
    public static class Functions
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly ConcurrentDictionary<string, ColType> TypeCache = new ConcurrentDictionary<string, ColType>(StringComparer.OrdinalIgnoreCase);

        static object N(object o) => o is DBNull ? null : o;

        public static void Register(SqliteConnection c, Func<string> currentDb)
        {
            c.CreateCollation("TDSDATE", CompareDates);
            c.CreateCollation("TDSTEXT", CompareText);

            c.CreateFunction("getdate", () => SqlValues.FormatDate(DateTime.Now));
            c.CreateFunction("getutcdate", () => SqlValues.FormatDate(DateTime.UtcNow));
            c.CreateFunction("dateadd", (object part, object n, object d) => DateAdd(N(part) as string, N(n), N(d)));
            c.CreateFunction("datediff", (object part, object a, object b) => DateDiff(N(part) as string, N(a), N(b)));
            c.CreateFunction("datepart", (object part, object d) => DatePart(N(part) as string, N(d)));
            c.CreateFunction("tds_datename", (object part, object d) => DateName(N(part) as string, N(d)));
            c.CreateFunction("year", (object d) => N(d) == null ? null : (object)(long)SqlValues.ToDate(N(d)).Year);
            c.CreateFunction("month", (object d) => N(d) == null ? null : (object)(long)SqlValues.ToDate(N(d)).Month);
            c.CreateFunction("day", (object d) => N(d) == null ? null : (object)(long)SqlValues.ToDate(N(d)).Day);
            c.CreateFunction("eomonth", (object d) => EoMonth(N(d), 0L));
            c.CreateFunction("eomonth", (object d, object m) => EoMonth(N(d), N(m)));
            c.CreateFunction("datefromparts", (object y, object m, object d) =>
                N(y) == null || N(m) == null || N(d) == null ? null : SqlValues.FormatDate(new DateTime((int)SqlValues.ToLong(y), (int)SqlValues.ToLong(m), (int)SqlValues.ToLong(d))));
            c.CreateFunction("datetimefromparts", (object y, object mo, object d, object h, object mi, object s, object ms) =>
                (object)SqlValues.FormatDate(new DateTime((int)SqlValues.ToLong(y), (int)SqlValues.ToLong(mo), (int)SqlValues.ToLong(d),
                    (int)SqlValues.ToLong(h), (int)SqlValues.ToLong(mi), (int)SqlValues.ToLong(s), (int)SqlValues.ToLong(ms))));
            c.CreateFunction("tds_datearith", (object a, object op, object b) => DateArith(N(a), N(op) as string, N(b)));

            c.CreateFunction("tds_convert", (object type, object v) => Convert((string)type, N(v), null));
            c.CreateFunction("tds_convert", (object type, object v, object style) => Convert((string)type, N(v), N(style)));
            c.CreateFunction("tds_try_convert", (object type, object v) => TryConvert((string)type, N(v), null));
            c.CreateFunction("tds_try_convert", (object type, object v, object style) => TryConvert((string)type, N(v), N(style)));

            c.CreateFunction("tds_len", (object s) => N(s) == null ? null : (object)(long)SqlValues.ToText(N(s)).TrimEnd(' ').Length);
            c.CreateFunction("tds_datalength", (object s) => N(s) switch
            {
                null => null,
                byte[] b => (object)(long)b.Length,
                string str => (long)str.Length * 2,
                _ => 8L
            });
            c.CreateFunction("tds_left", (object s, object n) => N(s) == null || N(n) == null ? null : Left(SqlValues.ToText(N(s)), (int)SqlValues.ToLong(N(n))));
            c.CreateFunction("tds_right", (object s, object n) => N(s) == null || N(n) == null ? null : Right(SqlValues.ToText(N(s)), (int)SqlValues.ToLong(N(n))));
            c.CreateFunction("charindex", (object f, object s) => CharIndex(N(f), N(s), 1));
            c.CreateFunction("charindex", (object f, object s, object start) => CharIndex(N(f), N(s), N(start) == null ? 1 : SqlValues.ToLong(N(start))));
            c.CreateFunction("tds_patindex", (object p, object s) => PatIndex(N(p) as string, N(s)));
            c.CreateFunction("tds_isnumeric", (object v) => IsNumeric(N(v)));
            c.CreateFunction("tds_replicate", (object s, object n) => N(s) == null || N(n) == null ? null : string.Concat(Enumerable.Repeat(SqlValues.ToText(N(s)), (int)Math.Max(0, SqlValues.ToLong(N(n))))));
            c.CreateFunction("tds_space", (object n) => N(n) == null ? null : new string(' ', (int)Math.Max(0, SqlValues.ToLong(N(n)))));
            c.CreateFunction("tds_str", (object v) => Str(N(v), 10, 0));
            c.CreateFunction("tds_str", (object v, object len) => Str(N(v), SqlValues.ToLong(N(len)), 0));
            c.CreateFunction("tds_str", (object v, object len, object dec) => Str(N(v), SqlValues.ToLong(N(len)), SqlValues.ToLong(N(dec))));
            c.CreateFunction("tds_stuff", (object s, object start, object len, object rep) => Stuff(N(s), N(start), N(len), N(rep)));
            c.CreateFunction("tds_reverse", (object s) => N(s) == null ? null : new string(SqlValues.ToText(N(s)).Reverse().ToArray()));
            c.CreateFunction<object>("tds_choose", (object[] a) =>
            {
                if (a.Length == 0 || N(a[0]) == null) return null;
                long i = SqlValues.ToLong(N(a[0]));
                return i >= 1 && i < a.Length ? N(a[i]) : null;
            });
            c.CreateFunction("tds_format", (object v, object f) => Format(N(v), N(f) as string));
            c.CreateFunction("tds_format", (object v, object f, object culture) => Format(N(v), N(f) as string));
            c.CreateFunction("tds_quotename", (object s) => N(s) == null ? null : "[" + SqlValues.ToText(N(s)).Replace("]", "]]") + "]");
            c.CreateFunction("newid", () => Guid.NewGuid().ToString().ToUpperInvariant());

            c.CreateFunction("tds_ceiling", (object v) => Num(N(v), Math.Ceiling));
            c.CreateFunction("tds_floor", (object v) => Num(N(v), Math.Floor));
            c.CreateFunction("tds_power", (object v, object p) => N(v) == null || N(p) == null ? null : (object)Math.Pow(SqlValues.ToDouble(N(v)), SqlValues.ToDouble(N(p))));
            c.CreateFunction("tds_sqrt", (object v) => N(v) == null ? null : (object)Math.Sqrt(SqlValues.ToDouble(N(v))));
            c.CreateFunction("tds_square", (object v) => N(v) == null ? null : (object)Math.Pow(SqlValues.ToDouble(N(v)), 2));
            c.CreateFunction("tds_log", (object v) => N(v) == null ? null : (object)Math.Log(SqlValues.ToDouble(N(v))));
            c.CreateFunction("tds_log", (object v, object b) => N(v) == null ? null : (object)Math.Log(SqlValues.ToDouble(N(v)), SqlValues.ToDouble(N(b))));
            c.CreateFunction("tds_log10", (object v) => N(v) == null ? null : (object)Math.Log10(SqlValues.ToDouble(N(v))));
            c.CreateFunction("tds_exp", (object v) => N(v) == null ? null : (object)Math.Exp(SqlValues.ToDouble(N(v))));
            c.CreateFunction("tds_pi", () => Math.PI);
            c.CreateFunction("tds_sign", (object v) => N(v) == null ? null : (object)(long)Math.Sign(SqlValues.ToDouble(N(v))));
            c.CreateFunction("tds_round", (object v, object n, object f) => Round(N(v), N(n), N(f)));
            c.CreateFunction("tds_serverproperty", (object name) => ServerProperty(N(name) as string));
        }

        /// <summary>
        /// LOWER/UPPER as the server collation folds them: every letter, not only ASCII (SQLite's own lower/upper);
        /// a Turkish or Azeri collation (LCID 0x1F, 0x2C) pairs i with İ and ı with I.
        /// </summary>
        public static object Case(object v, bool upper, int lcid)
        {
            if (N(v) == null) return null;
            string s = SqlValues.ToText(N(v));
            bool turkce = (lcid & 0x3FF) == 0x1F || (lcid & 0x3FF) == 0x2C;
            // .NET's invariant casing leaves İ and ı as they are.
            return upper ? s.Replace('i', turkce ? 'İ' : 'I').Replace('ı', 'I').ToUpperInvariant()
                : s.Replace('I', turkce ? 'ı' : 'i').Replace('İ', 'i').ToLowerInvariant();
        }

        // ------------------------------------------------------------------ collations

        public static int CompareDates(string a, string b)
        {
            bool da = SqlValues.TryParseDate(a, out var x), db = SqlValues.TryParseDate(b, out var y);
            if (da && db) return x.CompareTo(y);
            if (da) return -1;
            if (db) return 1;
            return CompareText(a, b);
        }

        public static int CompareText(string a, string b) =>
            string.Compare(a?.TrimEnd(' '), b?.TrimEnd(' '), StringComparison.OrdinalIgnoreCase);

        // ------------------------------------------------------------------ dates

        static string Part(string p)
        {
            switch ((p ?? "").Trim().ToLowerInvariant())
            {
                case "year": case "yy": case "yyyy": return "year";
                case "quarter": case "qq": case "q": return "quarter";
                case "month": case "mm": case "m": return "month";
                case "dayofyear": case "dy": case "y": return "dayofyear";
                case "day": case "dd": case "d": return "day";
                case "week": case "wk": case "ww": case "iso_week": case "isowk": case "isoww": return "week";
                case "weekday": case "dw": case "w": return "weekday";
                case "hour": case "hh": return "hour";
                case "minute": case "mi": case "n": return "minute";
                case "second": case "ss": case "s": return "second";
                case "millisecond": case "ms": return "millisecond";
                case "microsecond": case "mcs": return "microsecond";
                case "nanosecond": case "ns": return "nanosecond";
            }
            throw new SqlError(155, "'" + p + "' is not a recognized datepart option.");
        }

        static object DateAdd(string part, object n, object d)
        {
            if (n == null || d == null) return null;
            var dt = SqlValues.ToDate(d);
            long k = SqlValues.ToLong(n is double dn ? (object)(long)Math.Truncate(dn) : n);
            switch (Part(part))
            {
                case "year": dt = dt.AddYears((int)k); break;
                case "quarter": dt = dt.AddMonths((int)k * 3); break;
                case "month": dt = dt.AddMonths((int)k); break;
                case "dayofyear": case "day": case "weekday": dt = dt.AddDays(k); break;
                case "week": dt = dt.AddDays(7 * k); break;
                case "hour": dt = dt.AddHours(k); break;
                case "minute": dt = dt.AddMinutes(k); break;
                case "second": dt = dt.AddSeconds(k); break;
                case "millisecond": dt = dt.AddMilliseconds(k); break;
                case "microsecond": dt = dt.AddTicks(k * 10); break;
                case "nanosecond": dt = dt.AddTicks(k / 100); break;
            }
            return SqlValues.FormatDate(dt);
        }

        static readonly DateTime SundayBase = new DateTime(1899, 12, 31);

        static object DateDiff(string part, object a, object b)
        {
            if (a == null || b == null) return null;
            var x = SqlValues.ToDate(a);
            var y = SqlValues.ToDate(b);
            switch (Part(part))
            {
                case "year": return (long)(y.Year - x.Year);
                case "quarter": return (long)((y.Year * 4 + (y.Month - 1) / 3) - (x.Year * 4 + (x.Month - 1) / 3));
                case "month": return (long)((y.Year * 12 + y.Month) - (x.Year * 12 + x.Month));
                case "dayofyear": case "day": case "weekday": return (long)(y.Date - x.Date).TotalDays;
                case "week": return (long)(Math.Floor((y.Date - SundayBase).TotalDays / 7) - Math.Floor((x.Date - SundayBase).TotalDays / 7));
                case "hour": return Floor(y, TimeSpan.TicksPerHour) - Floor(x, TimeSpan.TicksPerHour);
                case "minute": return Floor(y, TimeSpan.TicksPerMinute) - Floor(x, TimeSpan.TicksPerMinute);
                case "second": return Floor(y, TimeSpan.TicksPerSecond) - Floor(x, TimeSpan.TicksPerSecond);
                case "millisecond": return Floor(y, TimeSpan.TicksPerMillisecond) - Floor(x, TimeSpan.TicksPerMillisecond);
                case "microsecond": return Floor(y, 10) - Floor(x, 10);
                default: return (y.Ticks - x.Ticks) * 100;
            }
        }

        static long Floor(DateTime d, long unit) => d.Ticks / unit;

        static object DatePart(string part, object d)
        {
            if (d == null) return null;
            var x = SqlValues.ToDate(d);
            switch (Part(part))
            {
                case "year": return (long)x.Year;
                case "quarter": return (long)((x.Month - 1) / 3 + 1);
                case "month": return (long)x.Month;
                case "dayofyear": return (long)x.DayOfYear;
                case "day": return (long)x.Day;
                case "week": return (long)(Math.Floor((x.Date - new DateTime(x.Year, 1, 1).AddDays(-(int)new DateTime(x.Year, 1, 1).DayOfWeek)).TotalDays / 7) + 1);
                case "weekday": return (long)x.DayOfWeek + 1;
                case "hour": return (long)x.Hour;
                case "minute": return (long)x.Minute;
                case "second": return (long)x.Second;
                case "millisecond": return (long)x.Millisecond;
                default: return 0L;
            }
        }

        static object DateName(string part, object d)
        {
            if (d == null) return null;
            var x = SqlValues.ToDate(d);
            switch (Part(part))
            {
                case "month": return x.ToString("MMMM", Inv);
                case "weekday": return x.ToString("dddd", Inv);
                default: return System.Convert.ToString(DatePart(part, d), Inv);
            }
        }

        static object EoMonth(object d, object m)
        {
            if (d == null) return null;
            var x = SqlValues.ToDate(d).AddMonths((int)SqlValues.ToLong(m ?? 0L));
            return SqlValues.FormatDate(new DateTime(x.Year, x.Month, DateTime.DaysInMonth(x.Year, x.Month)));
        }

        static object DateArith(object a, string op, object b)
        {
            if (a == null || b == null) return null;
            bool da = IsDateValue(a, out var x), db = IsDateValue(b, out var y);
            double ax = da ? SqlValues.DaysSince1900(x) : SqlValues.ToDouble(a);
            double bx = db ? SqlValues.DaysSince1900(y) : SqlValues.ToDouble(b);
            double r = op == "-" ? ax - bx : ax + bx;
            return SqlValues.FormatDate(SqlValues.FromDays1900(r));
        }

        static bool IsDateValue(object v, out DateTime d)
        {
            d = default;
            return v is string s && SqlValues.TryParseDate(s, out d);
        }

        // ------------------------------------------------------------------ CAST / CONVERT

        static object TryConvert(string type, object v, object style)
        {
            try { return Convert(type, v, style); }
            catch (Exception e) when (e is FormatException || e is OverflowException || e is SqlError) { return null; }
        }

        public static object Convert(string type, object v, object style)
        {
            if (v == null) return null;
            var t = TypeCache.GetOrAdd(type, x => ColType.Parse(x));
            int st = style == null ? -1 : (int)SqlValues.ToLong(style);
            try
            {
                switch (t.Kind)
                {
                    case ColKind.Int: case ColKind.BigInt: case ColKind.SmallInt: case ColKind.TinyInt:
                        if (v is string s && s.Trim().Length == 0) return 0L;
                        if (v is string s2 && !long.TryParse(s2.Trim(), NumberStyles.Integer, Inv, out _) && SqlValues.TryParseDate(s2, out var dd) && s2.Trim().Length > 8)
                            return (long)Math.Floor(SqlValues.DaysSince1900(dd));
                        return SqlValues.ToLong(v);
                    case ColKind.Bit: return SqlValues.ToBool(v) ? 1L : 0L;
                    case ColKind.Decimal:
                        {
                            if (v is string s3 && s3.Trim().Length == 0) throw new FormatException("Error converting data type varchar to numeric.");
                            var m = Math.Round(SqlValues.ToDecimal(v), t.Scale, MidpointRounding.AwayFromZero);
                            if (t.Scale == 0 && Math.Abs(m) < long.MaxValue) return (long)m;
                            return (double)m;
                        }
                    case ColKind.Float: case ColKind.Real:
                        if (v is string s4 && s4.Trim().Length == 0) return 0.0;
                        return SqlValues.ToDouble(v);
                    case ColKind.Date: return SqlValues.FormatDate(ToDateStyled(v, st).Date);
                    case ColKind.DateTime:
                        {
                            var d = ToDateStyled(v, st);
                            if (t.Declared != null && t.Declared.StartsWith("smalldatetime", StringComparison.OrdinalIgnoreCase))
                                d = new DateTime(d.Year, d.Month, d.Day, d.Hour, d.Minute, 0).AddMinutes(d.Second >= 30 ? 1 : 0);
                            return SqlValues.FormatDate(d);
                        }
                    case ColKind.DateTime2: return SqlValues.FormatDate(ToDateStyled(v, st));
                    case ColKind.Time: return ToDateStyled(v, st).ToString("HH:mm:ss.fffffff", Inv);
                    case ColKind.NVarChar:
                        {
                            string text;
                            if (st >= 0 && v is string ds && SqlValues.TryParseDate(ds, out var dt)) text = FormatStyled(dt, st);
                            else if (v is double dbl && st < 0) text = SqlValues.FormatDouble(dbl);
                            else text = SqlValues.ToText(v);
                            if (t.Length > 0 && text.Length > t.Length) text = text.Substring(0, t.Length);
                            return text;
                        }
                    case ColKind.VarBinary:
                        return v is byte[] ? v : (object)Encoding.UTF8.GetBytes(SqlValues.ToText(v));
                    case ColKind.Guid:
                        return Guid.Parse(SqlValues.ToText(v)).ToString().ToUpperInvariant();
                }
            }
            catch (OverflowException)
            {
                throw new SqlError(8115, "Arithmetic overflow error converting expression to data type " + type + ".");
            }
            catch (FormatException e)
            {
                throw new SqlError(245, e.Message.Length > 0 ? e.Message : "Conversion failed when converting to data type " + type + ".");
            }
            return v;
        }

        static DateTime ToDateStyled(object v, int style)
        {
            if (v is string s && style >= 0)
            {
                string f = null;
                switch (style)
                {
                    case 103: f = "d/M/yyyy"; break;
                    case 3: f = "d/M/yy"; break;
                    case 104: f = "d.M.yyyy"; break;
                    case 105: f = "d-M-yyyy"; break;
                    case 101: f = "M/d/yyyy"; break;
                    case 111: f = "yyyy/M/d"; break;
                    case 112: f = "yyyyMMdd"; break;
                }
                if (f != null && DateTime.TryParseExact(s.Trim(), new[] { f, f + " HH:mm:ss", f + " H:mm" }, Inv, DateTimeStyles.AllowWhiteSpaces, out var d)) return d;
            }
            return SqlValues.ToDate(v);
        }

        static string FormatStyled(DateTime d, int style)
        {
            switch (style)
            {
                case 0: case 100: return d.ToString("MMM d yyyy h:mmtt", Inv).Replace(" " + d.Day + " ", d.Day < 10 ? "  " + d.Day + " " : " " + d.Day + " ");
                case 1: return d.ToString("MM/dd/yy", Inv);
                case 101: return d.ToString("MM/dd/yyyy", Inv);
                case 2: return d.ToString("yy.MM.dd", Inv);
                case 102: return d.ToString("yyyy.MM.dd", Inv);
                case 3: return d.ToString("dd/MM/yy", Inv);
                case 103: return d.ToString("dd/MM/yyyy", Inv);
                case 4: return d.ToString("dd.MM.yy", Inv);
                case 104: return d.ToString("dd.MM.yyyy", Inv);
                case 5: return d.ToString("dd-MM-yy", Inv);
                case 105: return d.ToString("dd-MM-yyyy", Inv);
                case 6: return d.ToString("dd MMM yy", Inv);
                case 106: return d.ToString("dd MMM yyyy", Inv);
                case 7: return d.ToString("MMM dd, yy", Inv);
                case 107: return d.ToString("MMM dd, yyyy", Inv);
                case 8: case 108: return d.ToString("HH:mm:ss", Inv);
                case 10: return d.ToString("MM-dd-yy", Inv);
                case 110: return d.ToString("MM-dd-yyyy", Inv);
                case 11: return d.ToString("yy/MM/dd", Inv);
                case 111: return d.ToString("yyyy/MM/dd", Inv);
                case 12: return d.ToString("yyMMdd", Inv);
                case 112: return d.ToString("yyyyMMdd", Inv);
                case 14: case 114: return d.ToString("HH:mm:ss:fff", Inv);
                case 20: case 120: return d.ToString("yyyy-MM-dd HH:mm:ss", Inv);
                case 21: case 121: case 25: return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv);
                case 23: return d.ToString("yyyy-MM-dd", Inv);
                case 126: case 127: return d.ToString("yyyy-MM-ddTHH:mm:ss.fff", Inv);
                default: return SqlValues.FormatDate(d);
            }
        }

        // ------------------------------------------------------------------ strings and numbers

        static string Left(string s, int n) => n <= 0 ? "" : s.Length <= n ? s : s.Substring(0, n);
        static string Right(string s, int n) => n <= 0 ? "" : s.Length <= n ? s : s.Substring(s.Length - n);

        static object CharIndex(object find, object s, long start)
        {
            if (find == null || s == null) return null;
            string f = SqlValues.ToText(find), str = SqlValues.ToText(s);
            int from = (int)Math.Max(0, start - 1);
            if (from > str.Length) return 0L;
            return (long)(str.IndexOf(f, from, StringComparison.OrdinalIgnoreCase) + 1);
        }

        static object PatIndex(string pattern, object s)
        {
            if (pattern == null || s == null) return null;
            var rx = new StringBuilder("^");
            foreach (char ch in pattern)
            {
                if (ch == '%') rx.Append(".*?");
                else if (ch == '_') rx.Append('.');
                else rx.Append(System.Text.RegularExpressions.Regex.Escape(ch.ToString()));
            }
            string str = SqlValues.ToText(s);
            string core = rx.ToString().Substring(1);
            if (core.StartsWith(".*?")) core = core.Substring(3);
            var m = System.Text.RegularExpressions.Regex.Match(str, core.EndsWith(".*?") ? core.Substring(0, core.Length - 3) : core + "$",
                System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            return m.Success ? (long)(m.Index + 1) : 0L;
        }

        static object IsNumeric(object v)
        {
            switch (v)
            {
                case null: return 0L;
                case long _: case double _: return 1L;
                case string s:
                    s = s.Trim();
                    return s.Length > 0 && double.TryParse(s, NumberStyles.Float | NumberStyles.AllowThousands | NumberStyles.AllowCurrencySymbol, Inv, out _) ? 1L : 0L;
                default: return 0L;
            }
        }

        static object Str(object v, long len, long dec)
        {
            if (v == null) return null;
            string s = SqlValues.ToDouble(v).ToString("F" + Math.Max(0, Math.Min(16, dec)), Inv);
            if (s.Length > len) return new string('*', (int)len);
            return s.PadLeft((int)len);
        }

        static object Stuff(object s, object start, object len, object rep)
        {
            if (s == null || start == null || len == null) return null;
            string str = SqlValues.ToText(s);
            int st = (int)SqlValues.ToLong(start) - 1, l = (int)SqlValues.ToLong(len);
            if (st < 0 || st > str.Length || l < 0) return null;
            l = Math.Min(l, str.Length - st);
            return str.Substring(0, st) + (rep == null ? "" : SqlValues.ToText(rep)) + str.Substring(st + l);
        }

        static object Format(object v, string f)
        {
            if (v == null || f == null) return null;
            if (v is string s && SqlValues.TryParseDate(s, out var d)) return d.ToString(f, Inv);
            if (v is long l) return l.ToString(f, Inv);
            if (v is double dbl) return ((decimal)dbl).ToString(f, Inv);
            return SqlValues.ToText(v);
        }

        static object Num(object v, Func<double, double> f)
        {
            if (v == null) return null;
            if (v is long) return v;
            return (long)f(SqlValues.ToDouble(v));
        }

        static object Round(object v, object n, object f)
        {
            if (v == null || n == null) return null;
            double x = SqlValues.ToDouble(v);
            int digits = (int)SqlValues.ToLong(n);
            double p = Math.Pow(10, digits);
            if (f != null && SqlValues.ToLong(f) != 0) return Math.Truncate(x * p) / p;
            return Math.Round(x * p, MidpointRounding.AwayFromZero) / p;
        }

        static object ServerProperty(string name)
        {
            switch ((name ?? "").ToLowerInvariant())
            {
                case "productversion": return Engine.ServerInfo.ProductVersion;
                case "productlevel": return "RTM";
                case "edition": return "Developer Edition (64-bit)";
                case "engineedition": return 3L;
                case "servername": case "machinename": return Environment.MachineName;
                case "collation": return "Arabic_CI_AS";
                case "isintegratedsecurityonly": return 0L;
                default: return null;
            }
        }
    }
}
