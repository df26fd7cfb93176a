// Stand-in for Microsoft SQL Server: small helpers over token lists used by the translator and the engine.
using System;
using System.Collections.Generic;
using System.Linq;

namespace SqlServerStub.Sql
{
    public static class TokenUtil
    {
        public static int MatchParen(IList<Tok> t, int open)
        {
            int depth = 0;
            for (int i = open; i < t.Count; i++)
            {
                if (t[i].IsOp("(")) depth++;
                else if (t[i].IsOp(")")) { depth--; if (depth == 0) return i; }
            }
            throw new SqlError(102, "Incorrect syntax: missing ')'.");
        }

        /// <summary>Splits at the given operator (default comma) outside parentheses.</summary>
        public static List<List<Tok>> SplitTop(IList<Tok> t, string sep = ",")
        {
            var res = new List<List<Tok>>();
            var cur = new List<Tok>();
            int depth = 0;
            foreach (var k in t)
            {
                if (k.IsOp("(")) depth++;
                else if (k.IsOp(")")) depth--;
                if (depth == 0 && k.IsOp(sep)) { res.Add(cur); cur = new List<Tok>(); continue; }
                cur.Add(k);
            }
            res.Add(cur);
            return res;
        }

        /// <summary>Index of the first word (outside parentheses) among the given ones, from start; -1 if none.</summary>
        public static int FindTop(IList<Tok> t, int start, params string[] words)
        {
            int depth = 0;
            for (int i = start; i < t.Count; i++)
            {
                if (t[i].IsOp("(")) depth++;
                else if (t[i].IsOp(")")) depth--;
                else if (depth == 0 && t[i].Kind == TokKind.Word && words.Any(w => t[i].Is(w))) return i;
            }
            return -1;
        }

        public static List<Tok> Range(IList<Tok> t, int from, int toExclusive)
        {
            var r = new List<Tok>();
            for (int i = from; i < toExclusive && i < t.Count; i++) r.Add(t[i]);
            return r;
        }

        public static List<Tok> StripParens(List<Tok> t)
        {
            while (t.Count >= 2 && t[0].IsOp("(") && MatchParen(t, 0) == t.Count - 1)
                t = t.GetRange(1, t.Count - 2);
            return t;
        }

        /// <summary>Reads a dotted name (a.b.c, a..c) at i. Returns the parts, or null; end is the index after it.</summary>
        public static List<string> ReadName(IList<Tok> t, int i, out int end)
        {
            end = i;
            if (i >= t.Count || !t[i].IsName) return null;
            var parts = new List<string> { t[i].Name };
            int j = i + 1;
            while (j < t.Count && t[j].IsOp("."))
            {
                if (j + 1 < t.Count && t[j + 1].IsName) { parts.Add(t[j + 1].Name); j += 2; }
                else if (j + 1 < t.Count && t[j + 1].IsOp(".")) { parts.Add(""); j += 1; }
                else break;
            }
            end = j;
            return parts;
        }

        public static string TypeText(IList<Tok> t)
        {
            // e.g. nvarchar ( 50 ) -> nvarchar(50); decimal(18, 2) -> decimal(18,2)
            var sb = new System.Text.StringBuilder();
            foreach (var k in t)
                sb.Append(k.Kind == TokKind.QIdent ? k.Text : k.Text);
            return sb.ToString();
        }

        static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT","FROM","WHERE","GROUP","ORDER","BY","HAVING","UNION","ALL","EXCEPT","INTERSECT","AS","ON","JOIN",
            "INNER","LEFT","RIGHT","OUTER","FULL","CROSS","APPLY","AND","OR","NOT","IN","IS","NULL","LIKE","BETWEEN",
            "CASE","WHEN","THEN","ELSE","END","INTO","VALUES","SET","UPDATE","DELETE","INSERT","DISTINCT","TOP","ASC",
            "DESC","EXISTS","WITH","OPTION","FOR","OFFSET","FETCH","NEXT","ROWS","ROW","ONLY","OVER","PARTITION",
            "COLLATE","ESCAPE","PERCENT","TIES","LIMIT","USING","NATURAL","OUTPUT","DEFAULT","PRIMARY","KEY"
        };
        public static bool IsKeyword(Tok t) => t.Kind == TokKind.Word && Keywords.Contains(t.Text);
    }
}
