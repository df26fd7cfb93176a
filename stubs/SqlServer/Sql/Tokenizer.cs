// Stand-in for Microsoft SQL Server: splits T-SQL text into tokens for the statement parser and the translator.
using System;
using System.Collections.Generic;
using System.Text;

namespace SqlServerStub.Sql
{
    public enum TokKind { Word, QIdent, Str, Num, Hex, Var, SysVar, Op }

    public sealed class Tok
    {
        public TokKind Kind;
        public string Text;      // words/ops/numbers as written; names for QIdent; content for Str
        public bool Unicode;     // N'...'
        public int Pos;          // offset in the source text

        public Tok(TokKind kind, string text, int pos = -1) { Kind = kind; Text = text; Pos = pos; }
        public Tok Clone() => new Tok(Kind, Text, Pos) { Unicode = Unicode };

        public bool Is(string word) =>
            Kind == TokKind.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
        public bool IsOp(string op) => Kind == TokKind.Op && Text == op;
        public bool IsName => Kind == TokKind.Word || Kind == TokKind.QIdent;
        /// <summary>Identifier value (brackets removed).</summary>
        public string Name => Text;

        public override string ToString()
        {
            switch (Kind)
            {
                case TokKind.QIdent: return "\"" + Text.Replace("\"", "\"\"") + "\"";
                case TokKind.Str: return "'" + Text.Replace("'", "''") + "'";
                case TokKind.Hex: return Text.Length == 0 ? "X''" : "X'" + Text + "'";
                case TokKind.Var: return Text.ToLowerInvariant();
                default: return Text;
            }
        }

        public static Tok W(string w) => new Tok(TokKind.Word, w);
        public static Tok O(string o) => new Tok(TokKind.Op, o);
        public static Tok S(string s) => new Tok(TokKind.Str, s);
        public static Tok Q(string s) => new Tok(TokKind.QIdent, s);
        public static Tok N(string s) => new Tok(TokKind.Num, s);
    }

    public static class Tokenizer
    {
        public static List<Tok> Tokenize(string sql)
        {
            var list = new List<Tok>();
            int i = 0, n = sql.Length;
            while (i < n)
            {
                char c = sql[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && sql[i + 1] == '-')
                {
                    while (i < n && sql[i] != '\n') i++;
                    continue;
                }
                if (c == '/' && i + 1 < n && sql[i + 1] == '*')
                {
                    int depth = 0;
                    while (i < n)
                    {
                        if (sql[i] == '/' && i + 1 < n && sql[i + 1] == '*') { depth++; i += 2; }
                        else if (sql[i] == '*' && i + 1 < n && sql[i + 1] == '/') { depth--; i += 2; if (depth == 0) break; }
                        else i++;
                    }
                    continue;
                }
                int start = i;
                if ((c == 'N' || c == 'n') && i + 1 < n && sql[i + 1] == '\'')
                {
                    i++;
                    var t = ReadString(sql, ref i, start);
                    t.Unicode = true;
                    list.Add(t);
                    continue;
                }
                if (c == '\'') { list.Add(ReadString(sql, ref i, start)); continue; }
                if ((c == 'X' || c == 'x') && i + 1 < n && sql[i + 1] == '\'')
                {
                    // SQLite blob literal X'..' (written back by Join for 0x.. literals)
                    i++;
                    var hx = ReadString(sql, ref i, start);
                    list.Add(new Tok(TokKind.Hex, hx.Text, start));
                    continue;
                }
                if (c == '[')
                {
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == ']')
                        {
                            if (i + 1 < n && sql[i + 1] == ']') { sb.Append(']'); i += 2; continue; }
                            i++; break;
                        }
                        sb.Append(sql[i++]);
                    }
                    list.Add(new Tok(TokKind.QIdent, sb.ToString(), start));
                    continue;
                }
                if (c == '"')
                {
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == '"')
                        {
                            if (i + 1 < n && sql[i + 1] == '"') { sb.Append('"'); i += 2; continue; }
                            i++; break;
                        }
                        sb.Append(sql[i++]);
                    }
                    list.Add(new Tok(TokKind.QIdent, sb.ToString(), start));
                    continue;
                }
                if (c == '0' && i + 1 < n && (sql[i + 1] == 'x' || sql[i + 1] == 'X'))
                {
                    i += 2;
                    while (i < n && Uri.IsHexDigit(sql[i])) i++;
                    string hex = sql.Substring(start + 2, i - start - 2);
                    if (hex.Length % 2 == 1) hex = "0" + hex;
                    list.Add(new Tok(TokKind.Hex, hex, start));
                    continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(sql[i + 1])))
                {
                    while (i < n && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                    if (i < n && (sql[i] == 'e' || sql[i] == 'E') && i + 1 < n &&
                        (char.IsDigit(sql[i + 1]) || ((sql[i + 1] == '-' || sql[i + 1] == '+') && i + 2 < n && char.IsDigit(sql[i + 2]))))
                    {
                        i += 2;
                        while (i < n && char.IsDigit(sql[i])) i++;
                    }
                    list.Add(new Tok(TokKind.Num, sql.Substring(start, i - start), start));
                    continue;
                }
                if (c == '@')
                {
                    bool sys = i + 1 < n && sql[i + 1] == '@';
                    i += sys ? 2 : 1;
                    while (i < n && IsIdentChar(sql[i])) i++;
                    list.Add(new Tok(sys ? TokKind.SysVar : TokKind.Var, sql.Substring(start, i - start), start));
                    continue;
                }
                if (c == '#' || IsIdentStart(c))
                {
                    i++;
                    while (i < n && (IsIdentChar(sql[i]) || sql[i] == '#')) i++;
                    string w = sql.Substring(start, i - start);
                    list.Add(new Tok(c == '#' ? TokKind.QIdent : TokKind.Word, w, start));
                    continue;
                }
                // operators
                string two = i + 1 < n ? sql.Substring(i, 2) : null;
                if (two == "<=" || two == ">=" || two == "<>" || two == "!=" || two == "||" || two == "!<" || two == "!>" ||
                    two == "+=" || two == "-=" || two == "*=" || two == "/=")
                {
                    list.Add(new Tok(TokKind.Op, two, start));
                    i += 2;
                    continue;
                }
                list.Add(new Tok(TokKind.Op, c.ToString(), start));
                i++;
            }
            return list;
        }

        static Tok ReadString(string sql, ref int i, int start)
        {
            var sb = new StringBuilder();
            i++; // opening quote
            while (i < sql.Length)
            {
                if (sql[i] == '\'')
                {
                    if (i + 1 < sql.Length && sql[i + 1] == '\'') { sb.Append('\''); i += 2; continue; }
                    i++;
                    return new Tok(TokKind.Str, sb.ToString(), start);
                }
                sb.Append(sql[i++]);
            }
            throw new SqlError(105, "Unclosed quotation mark after the character string '" + sb + "'.");
        }

        static bool IsIdentStart(char c) => char.IsLetter(c) || c == '_';
        static bool IsIdentChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '$';

        /// <summary>Writes tokens back as SQLite text.</summary>
        public static string Join(IList<Tok> toks)
        {
            var sb = new StringBuilder();
            Tok prev = null;
            foreach (var t in toks)
            {
                if (prev != null)
                {
                    bool noSpace =
                        prev.IsOp("(") || prev.IsOp(".") ||
                        t.IsOp(")") || t.IsOp(",") || t.IsOp(".") || t.IsOp(";") ||
                        (t.IsOp("(") && (prev.Kind == TokKind.Word || prev.Kind == TokKind.QIdent));
                    if (!noSpace) sb.Append(' ');
                }
                sb.Append(t.ToString());
                prev = t;
            }
            return sb.ToString();
        }
    }

    /// <summary>An error reported to the client as a SQL Server error (number, message).</summary>
    public sealed class SqlError : Exception
    {
        public int Number { get; }
        public byte Class { get; }
        public SqlError(int number, string message, byte cls = 16) : base(message) { Number = number; Class = cls; }
    }
}
