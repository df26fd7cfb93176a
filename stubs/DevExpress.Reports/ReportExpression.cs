// Part of the DevExpress XtraReports stand-in: a small evaluator for the report expression language the
// reports' bindings use ([Field], ?parameter, literals, arithmetic, comparison, And/Or/Not, Iif, IsNull,
// string and date functions, and the aggregates Sum/Count/Avg/Min/Max and sum*() running summaries).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Text;

namespace DevExpress.XtraReports.Native
{
    /// <summary>What an expression is evaluated against: a current row, the parameters and the rows an aggregate spans.</summary>
    internal sealed class EvalContext
    {
        public object Row;
        public int RowIndex = -1;                       // index of Row within Rows, -1 outside a detail row
        public IList<object> Rows = new object[0];      // rows an aggregate spans
        public IList<object> AllRows = new object[0];   // all rows of the report (or detail report) being printed
        public Func<object, string, object> Field = (r, n) => null;
        public Func<string, object> Parameter = n => null;

        public EvalContext WithRow(object row, int index)
        {
            var c = (EvalContext)MemberwiseClone();
            c.Row = row; c.RowIndex = index;
            return c;
        }
    }

    internal abstract class Node
    {
        public abstract object Eval(EvalContext ctx);
    }

    internal static class ReportExpression
    {
        static readonly Dictionary<string, Node> cache = new Dictionary<string, Node>();

        public static Node Parse(string text)
        {
            lock (cache)
            {
                if (!cache.TryGetValue(text, out var node))
                {
                    node = new Parser(text).ParseAll();
                    cache[text] = node;
                }
                return node;
            }
        }

        public static object Evaluate(string text, EvalContext ctx)
        {
            if (string.IsNullOrWhiteSpace(text)) return null;
            return Parse(text).Eval(ctx);
        }

        // ---- value helpers ----
        internal static bool IsNumber(object v) =>
            v is int || v is long || v is short || v is byte || v is decimal || v is double || v is float || v is uint || v is ulong || v is ushort || v is sbyte;

        internal static bool TryNumber(object v, out decimal d)
        {
            d = 0;
            if (v == null || v is DBNull) return false;
            if (v is bool) return false;
            if (IsNumber(v))
            {
                try { d = Convert.ToDecimal(v, CultureInfo.InvariantCulture); return true; }
                catch (OverflowException) { return false; }
            }
            if (v is string s)
                return decimal.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, out d)
                    || decimal.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, out d);
            return false;
        }

        internal static object Norm(object v) => v is DBNull ? null : v;

        internal static bool Truth(object v)
        {
            v = Norm(v);
            if (v == null) return false;
            if (v is bool b) return b;
            if (v is string s) return bool.TryParse(s, out var bs) ? bs : s.Length > 0;
            if (TryNumber(v, out var d)) return d != 0;
            return true;
        }

        internal static string Str(object v)
        {
            v = Norm(v);
            if (v == null) return "";
            if (v is IFormattable f) return f.ToString(null, CultureInfo.CurrentCulture);
            return v.ToString();
        }

        internal static int Compare(object a, object b)
        {
            a = Norm(a); b = Norm(b);
            if (a == null && b == null) return 0;
            if (a == null) return -1;
            if (b == null) return 1;
            if (a is DateTime da && b is DateTime db) return da.CompareTo(db);
            if (a is bool || b is bool)
            {
                bool ba = Truth(a), bb = Truth(b);
                if ((a is string sa && !bool.TryParse(sa, out _)) || (b is string sb && !bool.TryParse(sb, out _)))
                    return string.Compare(Str(a), Str(b), StringComparison.OrdinalIgnoreCase);
                return ba.CompareTo(bb);
            }
            if ((IsNumber(a) || IsNumber(b)) && TryNumber(a, out var na) && TryNumber(b, out var nb)) return na.CompareTo(nb);
            if (a is DateTime || b is DateTime)
            {
                if (DateTime.TryParse(Str(a), out var x) && DateTime.TryParse(Str(b), out var y)) return x.CompareTo(y);
            }
            return string.Compare(Str(a), Str(b), StringComparison.Ordinal);
        }

        internal static object Arith(char op, object a, object b)
        {
            a = Norm(a); b = Norm(b);
            if (op == '+' && (a is string || b is string)) return Str(a) + Str(b);
            if (a == null || b == null) return null;
            if (op == '+' && a is DateTime dt && b is TimeSpan ts) return dt + ts;
            if (op == '-' && a is DateTime d1 && b is DateTime d2) return d1 - d2;
            if (!TryNumber(a, out var x) || !TryNumber(b, out var y))
                return op == '+' ? (object)(Str(a) + Str(b)) : null;
            bool integral = IsIntegral(a) && IsIntegral(b);
            decimal r;
            switch (op)
            {
                case '+': r = x + y; break;
                case '-': r = x - y; break;
                case '*': r = x * y; break;
                case '/':
                    if (y == 0) return null;
                    if (integral) return (long)x / (long)y;
                    r = x / y; break;
                case '%': if (y == 0) return null; r = x % y; break;
                default: return null;
            }
            if (integral) return (long)r;
            if (a is double || b is double || a is float || b is float) return (double)r;
            return r;
        }

        static bool IsIntegral(object v) => v is int || v is long || v is short || v is byte || v is uint || v is ushort || v is sbyte || v is ulong;

        // ---- nodes ----
        internal sealed class Const : Node
        {
            public readonly object Value;
            public Const(object v) { Value = v; }
            public override object Eval(EvalContext ctx) => Value;
        }

        internal sealed class FieldRef : Node
        {
            public readonly string Name;
            public FieldRef(string n) { Name = n; }
            public override object Eval(EvalContext ctx)
            {
                if (Name.StartsWith("Parameters.", StringComparison.OrdinalIgnoreCase)) return ctx.Parameter(Name.Substring(11));
                return Norm(ctx.Field(ctx.Row, Name));
            }
        }

        internal sealed class ParamRef : Node
        {
            public readonly string Name;
            public ParamRef(string n) { Name = n; }
            public override object Eval(EvalContext ctx) => ctx.Parameter(Name);
        }

        internal sealed class Unary : Node
        {
            readonly string op; readonly Node arg;
            public Unary(string op, Node arg) { this.op = op; this.arg = arg; }
            public override object Eval(EvalContext ctx)
            {
                var v = arg.Eval(ctx);
                if (op == "not") return !Truth(v);
                if (op == "-") return Arith('-', 0, v);
                return v;
            }
        }

        internal sealed class Binary : Node
        {
            readonly string op; readonly Node l, r;
            public Binary(string op, Node l, Node r) { this.op = op; this.l = l; this.r = r; }
            public override object Eval(EvalContext ctx)
            {
                switch (op)
                {
                    case "and": return Truth(l.Eval(ctx)) && Truth(r.Eval(ctx));
                    case "or": return Truth(l.Eval(ctx)) || Truth(r.Eval(ctx));
                }
                var a = l.Eval(ctx); var b = r.Eval(ctx);
                switch (op)
                {
                    case "=": return Norm(a) == null || Norm(b) == null ? Norm(a) == Norm(b) : Compare(a, b) == 0;
                    case "<>": return Norm(a) == null || Norm(b) == null ? Norm(a) != Norm(b) : Compare(a, b) != 0;
                    case "<": return Compare(a, b) < 0;
                    case "<=": return Compare(a, b) <= 0;
                    case ">": return Compare(a, b) > 0;
                    case ">=": return Compare(a, b) >= 0;
                    default: return Arith(op[0], a, b);
                }
            }
        }

        internal sealed class Call : Node
        {
            public readonly string Name; public readonly Node[] Args;
            public Call(string name, Node[] args) { Name = name; Args = args; }

            object A(int i, EvalContext ctx) => i < Args.Length ? Args[i].Eval(ctx) : null;

            public override object Eval(EvalContext ctx)
            {
                string n = Name.ToLowerInvariant();
                if (n.StartsWith("sum") && n.Length > 3 && n != "sum") n = n.Substring(3);   // sumSum, sumCount, sumRecordNumber...
                switch (n)
                {
                    case "iif":
                        for (int i = 0; i + 1 < Args.Length; i += 2)
                            if (Truth(Args[i].Eval(ctx))) return Args[i + 1].Eval(ctx);
                        return Args.Length % 2 == 1 ? Args[Args.Length - 1].Eval(ctx) : null;
                    case "isnull":
                        if (Args.Length >= 2) { var v = Norm(A(0, ctx)); return v ?? A(1, ctx); }
                        return Norm(A(0, ctx)) == null;
                    case "isnullorempty": return string.IsNullOrEmpty(Str(A(0, ctx)));
                    case "tostr": case "tostring": return Str(A(0, ctx));
                    case "toint": case "tolong": return TryNumber(A(0, ctx), out var ti) ? (object)(long)Math.Truncate(ti) : null;
                    case "todecimal": case "todouble": case "tofloat": return TryNumber(A(0, ctx), out var td) ? (object)td : null;
                    case "round":
                        if (!TryNumber(A(0, ctx), out var rv)) return null;
                        int digits = Args.Length > 1 && TryNumber(A(1, ctx), out var rd) ? (int)rd : 0;
                        return Math.Round(rv, digits, MidpointRounding.AwayFromZero);
                    case "abs": return TryNumber(A(0, ctx), out var av) ? (object)Math.Abs(av) : null;
                    case "floor": return TryNumber(A(0, ctx), out var fv) ? (object)Math.Floor(fv) : null;
                    case "ceiling": return TryNumber(A(0, ctx), out var cv) ? (object)Math.Ceiling(cv) : null;
                    case "concat": return string.Concat(Args.Select(a => Str(a.Eval(ctx))));
                    case "upper": return Str(A(0, ctx)).ToUpper();
                    case "lower": return Str(A(0, ctx)).ToLower();
                    case "trim": return Str(A(0, ctx)).Trim();
                    case "len": return (long)Str(A(0, ctx)).Length;
                    case "substring":
                        {
                            var s = Str(A(0, ctx));
                            int start = TryNumber(A(1, ctx), out var st) ? (int)st : 0;
                            if (start >= s.Length) return "";
                            int len = Args.Length > 2 && TryNumber(A(2, ctx), out var ln) ? Math.Min((int)ln, s.Length - start) : s.Length - start;
                            return s.Substring(start, len);
                        }
                    case "replace": return Str(A(0, ctx)).Replace(Str(A(1, ctx)), Str(A(2, ctx)));
                    case "contains": return Str(A(0, ctx)).Contains(Str(A(1, ctx)));
                    case "startswith": return Str(A(0, ctx)).StartsWith(Str(A(1, ctx)));
                    case "endswith": return Str(A(0, ctx)).EndsWith(Str(A(1, ctx)));
                    case "formatstring":
                        return string.Format(CultureInfo.CurrentCulture, Str(A(0, ctx)), Args.Skip(1).Select(a => Norm(a.Eval(ctx))).ToArray());
                    case "now": case "localdatetimenow": return DateTime.Now;
                    case "today": case "localdatetimetoday": return DateTime.Today;
                    case "getyear": return Date(A(0, ctx))?.Year;
                    case "getmonth": return Date(A(0, ctx))?.Month;
                    case "getday": return Date(A(0, ctx))?.Day;
                    case "getdate": return Date(A(0, ctx))?.Date;
                    case "adddays":
                        { var d = Date(A(0, ctx)); return d.HasValue && TryNumber(A(1, ctx), out var dd) ? (object)d.Value.AddDays((double)dd) : null; }
                    case "datediffday":
                        { var d1 = Date(A(0, ctx)); var d2 = Date(A(1, ctx)); return d1.HasValue && d2.HasValue ? (object)(long)(d2.Value.Date - d1.Value.Date).TotalDays : null; }
                    case "recordnumber": return (long)(ctx.RowIndex >= 0 ? ctx.RowIndex + 1 : ctx.Rows.Count);
                    case "count":
                        if (Args.Length == 0) return (long)ctx.Rows.Count;
                        return (long)Values(ctx).Count();
                    case "sum":
                        { var vals = Numbers(ctx); return vals.Count == 0 ? (object)0m : vals.Sum(); }
                    case "avg": case "average":
                        { var vals = Numbers(ctx); return vals.Count == 0 ? null : (object)vals.Average(); }
                    case "min": case "max":
                        {
                            if (Args.Length == 2 && !(Args[0] is FieldRef)) // two-value Min/Max
                                return (Compare(A(0, ctx), A(1, ctx)) <= 0) == (n == "min") ? A(0, ctx) : A(1, ctx);
                            var vals = Values(ctx).ToList();
                            if (vals.Count == 0) return null;
                            var best = vals[0];
                            foreach (var v in vals.Skip(1)) if ((Compare(v, best) < 0) == (n == "min")) best = v;
                            return best;
                        }
                    case "countdistinct": return (long)Values(ctx).Select(Str).Distinct().Count();
                    default:
                        throw new InvalidOperationException("Unknown function in report expression: " + Name);
                }
            }

            IEnumerable<object> Values(EvalContext ctx)
            {
                // Inside a detail row the summary runs up to the current row; elsewhere over all rows of the scope.
                int last = ctx.RowIndex >= 0 ? ctx.RowIndex : ctx.Rows.Count - 1;
                for (int i = 0; i <= last && i < ctx.Rows.Count; i++)
                {
                    var v = Norm(Args.Length == 0 ? ctx.Rows[i] : Args[0].Eval(ctx.WithRow(ctx.Rows[i], i)));
                    if (v != null) yield return v;
                }
            }

            List<decimal> Numbers(EvalContext ctx)
            {
                var list = new List<decimal>();
                foreach (var v in Values(ctx)) if (TryNumber(v, out var d)) list.Add(d);
                return list;
            }

            static DateTime? Date(object v)
            {
                v = Norm(v);
                if (v is DateTime d) return d;
                if (v != null && DateTime.TryParse(Str(v), out var p)) return p;
                return null;
            }
        }

        // ---- parser ----
        sealed class Parser
        {
            readonly string s; int p;
            public Parser(string text) { s = text ?? ""; }

            public Node ParseAll()
            {
                var n = ParseOr();
                Skip();
                if (p < s.Length) throw new FormatException("Unexpected text in report expression at " + p + ": " + s);
                return n;
            }

            void Skip() { while (p < s.Length && char.IsWhiteSpace(s[p])) p++; }

            bool Word(string w)
            {
                Skip();
                if (p + w.Length <= s.Length && string.Compare(s, p, w, 0, w.Length, StringComparison.OrdinalIgnoreCase) == 0
                    && (p + w.Length == s.Length || !(char.IsLetterOrDigit(s[p + w.Length]) || s[p + w.Length] == '_')))
                { p += w.Length; return true; }
                return false;
            }

            bool Sym(string sym)
            {
                Skip();
                if (string.CompareOrdinal(s, p, sym, 0, sym.Length) == 0) { p += sym.Length; return true; }
                return false;
            }

            Node ParseOr()
            {
                var l = ParseAnd();
                while (Word("or") || Sym("||")) l = new Binary("or", l, ParseAnd());
                return l;
            }
            Node ParseAnd()
            {
                var l = ParseNot();
                while (Word("and") || Sym("&&")) l = new Binary("and", l, ParseNot());
                return l;
            }
            Node ParseNot()
            {
                if (Word("not")) return new Unary("not", ParseNot());
                Skip();
                if (p < s.Length && s[p] == '!' && (p + 1 >= s.Length || s[p + 1] != '=')) { p++; return new Unary("not", ParseNot()); }
                return ParseCompare();
            }
            Node ParseCompare()
            {
                var l = ParseAdd();
                while (true)
                {
                    if (Sym("==")) l = new Binary("=", l, ParseAdd());
                    else if (Sym("<>") || Sym("!=")) l = new Binary("<>", l, ParseAdd());
                    else if (Sym("<=")) l = new Binary("<=", l, ParseAdd());
                    else if (Sym(">=")) l = new Binary(">=", l, ParseAdd());
                    else if (Sym("=")) l = new Binary("=", l, ParseAdd());
                    else if (Sym("<")) l = new Binary("<", l, ParseAdd());
                    else if (Sym(">")) l = new Binary(">", l, ParseAdd());
                    else return l;
                }
            }
            Node ParseAdd()
            {
                var l = ParseMul();
                while (true)
                {
                    if (Sym("+")) l = new Binary("+", l, ParseMul());
                    else if (Sym("-")) l = new Binary("-", l, ParseMul());
                    else return l;
                }
            }
            Node ParseMul()
            {
                var l = ParseUnary();
                while (true)
                {
                    if (Sym("*")) l = new Binary("*", l, ParseUnary());
                    else if (Sym("/")) l = new Binary("/", l, ParseUnary());
                    else if (Sym("%")) l = new Binary("%", l, ParseUnary());
                    else return l;
                }
            }
            Node ParseUnary()
            {
                if (Sym("-")) return new Unary("-", ParseUnary());
                if (Sym("+")) return ParseUnary();
                return ParsePrimary();
            }
            Node ParsePrimary()
            {
                Skip();
                if (p >= s.Length) throw new FormatException("Unexpected end of report expression: " + s);
                char c = s[p];
                if (c == '(') { p++; var n = ParseOr(); if (!Sym(")")) throw new FormatException("Missing ) in " + s); return n; }
                if (c == '\'')
                {
                    var sb = new StringBuilder(); p++;
                    while (p < s.Length)
                    {
                        if (s[p] == '\'') { if (p + 1 < s.Length && s[p + 1] == '\'') { sb.Append('\''); p += 2; continue; } p++; return new Const(sb.ToString()); }
                        sb.Append(s[p++]);
                    }
                    throw new FormatException("Unterminated string in " + s);
                }
                if (c == '#')
                {
                    int end = s.IndexOf('#', p + 1);
                    var text = s.Substring(p + 1, end - p - 1); p = end + 1;
                    return new Const(DateTime.Parse(text, CultureInfo.InvariantCulture));
                }
                if (c == '[')
                {
                    var name = new StringBuilder();
                    while (true)
                    {
                        int end = s.IndexOf(']', p + 1);
                        if (end < 0) throw new FormatException("Missing ] in " + s);
                        name.Append(s.Substring(p + 1, end - p - 1)); p = end + 1;
                        if (p + 1 < s.Length && s[p] == '.' && s[p + 1] == '[') { name.Append('.'); p++; continue; }
                        break;
                    }
                    return new FieldRef(name.ToString());
                }
                if (c == '?')
                {
                    int st = ++p;
                    while (p < s.Length && (char.IsLetterOrDigit(s[p]) || s[p] == '_' || s[p] == '.')) p++;
                    return new ParamRef(s.Substring(st, p - st));
                }
                if (char.IsDigit(c) || (c == '.' && p + 1 < s.Length && char.IsDigit(s[p + 1])))
                {
                    int st = p;
                    while (p < s.Length && (char.IsDigit(s[p]) || s[p] == '.')) p++;
                    var num = s.Substring(st, p - st);
                    if (p < s.Length && "mMdDfFlL".IndexOf(s[p]) >= 0) p++;
                    if (num.Contains(".")) return new Const(decimal.Parse(num, CultureInfo.InvariantCulture));
                    return new Const(long.Parse(num, CultureInfo.InvariantCulture));
                }
                if (char.IsLetter(c) || c == '_')
                {
                    int st = p;
                    while (p < s.Length && (char.IsLetterOrDigit(s[p]) || s[p] == '_')) p++;
                    var id = s.Substring(st, p - st);
                    if (Sym("("))
                    {
                        var args = new List<Node>();
                        if (!Sym(")"))
                        {
                            do args.Add(ParseOr()); while (Sym(","));
                            if (!Sym(")")) throw new FormatException("Missing ) in " + s);
                        }
                        return new Call(id, args.ToArray());
                    }
                    switch (id.ToLowerInvariant())
                    {
                        case "true": return new Const(true);
                        case "false": return new Const(false);
                        case "null": case "nothing": return new Const(null);
                    }
                    return new FieldRef(id);
                }
                throw new FormatException("Unexpected character '" + c + "' in report expression: " + s);
            }
        }

        internal static object ToColor(object v)
        {
            if (v is Color) return v;
            var s = Str(v).Trim();
            if (s.Length == 0) return Color.Empty;
            var c = Color.FromName(s);
            if (c.IsKnownColor) return c;
            try { return ColorTranslator.FromHtml(s); } catch (Exception) { return Color.Empty; }
        }
    }
}
