// Stand-in for Microsoft SQL Server: splits a T-SQL batch into statements (T-SQL needs no semicolons) and
// control-flow blocks (IF/ELSE, BEGIN/END, BEGIN TRY/CATCH).
using System;
using System.Collections.Generic;
using System.Linq;

namespace SqlServerStub.Sql
{
    public abstract class Stmt { }
    public sealed class SimpleStmt : Stmt
    {
        public List<Tok> Toks;
        public SimpleStmt(List<Tok> toks) { Toks = toks; }
        public override string ToString() => Tokenizer.Join(Toks);
    }
    public sealed class BlockStmt : Stmt { public List<Stmt> Body = new List<Stmt>(); }
    public sealed class IfStmt : Stmt { public List<Tok> Cond; public Stmt Then; public Stmt Else; }
    public sealed class TryStmt : Stmt { public BlockStmt Try; public BlockStmt Catch; }
    public sealed class WhileStmt : Stmt { public List<Tok> Cond; public Stmt Body; }

    public sealed class StatementParser
    {
        static readonly HashSet<string> Starters = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "SET", "DECLARE", "EXEC", "EXECUTE",
            "PRINT", "RETURN", "IF", "WHILE", "BEGIN", "RAISERROR", "THROW", "TRUNCATE", "USE", "BACKUP", "RESTORE",
            "MERGE", "COMMIT", "ROLLBACK", "SAVE", "GRANT", "DENY", "REVOKE", "DBCC", "END", "ELSE", "BREAK", "CONTINUE"
        };

        readonly List<Tok> t;
        int p;

        StatementParser(List<Tok> toks) { t = toks; }

        /// <summary>Splits the text at lines holding only GO, then each part into statements.</summary>
        public static List<List<Stmt>> ParseBatches(string sql)
        {
            var result = new List<List<Stmt>>();
            foreach (var part in SplitGo(sql))
            {
                var toks = Tokenizer.Tokenize(part);
                var parser = new StatementParser(toks);
                result.Add(parser.ParseList(false));
            }
            return result;
        }

        public static List<Stmt> Parse(List<Tok> toks) => new StatementParser(toks).ParseList(false);

        static IEnumerable<string> SplitGo(string sql)
        {
            var lines = sql.Replace("\r\n", "\n").Split('\n');
            var cur = new System.Text.StringBuilder();
            bool any = false;
            foreach (var line in lines)
            {
                if (line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase))
                {
                    yield return cur.ToString();
                    cur.Clear();
                    any = true;
                    continue;
                }
                cur.Append(line).Append('\n');
            }
            if (!any || cur.ToString().Trim().Length > 0) yield return cur.ToString();
        }

        bool AtEnd => p >= t.Count;
        Tok Peek(int k = 0) => p + k < t.Count ? t[p + k] : null;

        List<Stmt> ParseList(bool untilEnd)
        {
            var list = new List<Stmt>();
            while (!AtEnd)
            {
                if (Peek().IsOp(";")) { p++; continue; }
                if (untilEnd && Peek().Is("END")) break;
                list.Add(ParseStatement());
            }
            return list;
        }

        Stmt ParseStatement()
        {
            while (!AtEnd && Peek().IsOp(";")) p++;
            if (AtEnd) return new BlockStmt();
            var first = Peek();
            if (first.Is("IF"))
            {
                p++;
                var s = new IfStmt { Cond = ReadCondition() };
                s.Then = ParseStatement();
                SkipSemicolons();
                if (!AtEnd && Peek().Is("ELSE")) { p++; s.Else = ParseStatement(); }
                return s;
            }
            if (first.Is("WHILE"))
            {
                p++;
                var s = new WhileStmt { Cond = ReadCondition() };
                s.Body = ParseStatement();
                return s;
            }
            if (first.Is("BEGIN") && Peek(1) != null && (Peek(1).Is("TRY")))
            {
                p += 2;
                var s = new TryStmt { Try = new BlockStmt() };
                s.Try.Body = ParseList(true);
                Expect("END"); Expect("TRY");
                SkipSemicolons();
                if (!AtEnd && Peek().Is("BEGIN") && Peek(1) != null && Peek(1).Is("CATCH"))
                {
                    p += 2;
                    s.Catch = new BlockStmt { Body = ParseList(true) };
                    Expect("END"); Expect("CATCH");
                }
                return s;
            }
            if (first.Is("BEGIN") && !(Peek(1) != null && (Peek(1).Is("TRAN") || Peek(1).Is("TRANSACTION") || Peek(1).Is("DISTRIBUTED"))))
            {
                p++;
                var b = new BlockStmt { Body = ParseList(true) };
                Expect("END");
                return b;
            }
            return new SimpleStmt(ReadSimple());
        }

        void SkipSemicolons() { while (!AtEnd && Peek().IsOp(";")) p++; }

        void Expect(string word)
        {
            if (AtEnd || !Peek().Is(word)) throw new SqlError(102, "Incorrect syntax: expected '" + word + "'.");
            p++;
        }

        List<Tok> ReadCondition()
        {
            var cond = new List<Tok>();
            int depth = 0;
            while (!AtEnd)
            {
                var k = Peek();
                if (depth == 0 && k.Kind == TokKind.Word && Starters.Contains(k.Text) && !k.Is("END") && !k.Is("ELSE")) break;
                if (k.IsOp("(")) depth++;
                if (k.IsOp(")")) depth--;
                cond.Add(k);
                p++;
            }
            return cond;
        }

        List<Tok> ReadSimple()
        {
            var toks = new List<Tok>();
            int depth = 0, caseDepth = 0;
            var first = Peek();
            string kind = first.Text.ToUpperInvariant();
            bool createBody = false; // CREATE VIEW/FUNCTION/PROCEDURE/TRIGGER: the rest of the batch
            if ((first.Is("CREATE") || first.Is("ALTER")) && Peek(1) != null)
            {
                int k = 1;
                if (Peek(k).Is("OR") && Peek(k + 1) != null && Peek(k + 1).Is("ALTER")) k += 2;
                var what = Peek(k);
                if (what != null && (what.Is("VIEW") || what.Is("FUNCTION") || what.Is("PROCEDURE") || what.Is("PROC") || what.Is("TRIGGER")))
                    createBody = true;
            }
            bool seenValues = false, seenSelect = false, seenSet = false;
            while (!AtEnd)
            {
                var k = Peek();
                if (createBody) { toks.Add(k); p++; continue; }
                if (depth == 0 && kind == "WITH" && toks.Count > 0 && toks[toks.Count - 1].IsOp(")") &&
                    (k.Is("SELECT") || k.Is("INSERT") || k.Is("UPDATE") || k.Is("DELETE") || k.Is("MERGE")))
                {
                    // the statement that follows the common table expressions
                    kind = k.Text.ToUpperInvariant();
                    toks.Add(k);
                    p++;
                    continue;
                }
                if (depth == 0 && toks.Count > 0)
                {
                    if (k.IsOp(";")) break;
                    if (k.Kind == TokKind.Word && Starters.Contains(k.Text) && !ContinuesStatement(kind, toks, k, caseDepth, seenValues, seenSelect, seenSet))
                        break;
                }
                if (k.IsOp("(")) depth++;
                else if (k.IsOp(")")) depth--;
                else if (k.Is("CASE")) caseDepth++;
                else if (k.Is("END") && caseDepth > 0) caseDepth--;
                if (depth == 0)
                {
                    if (k.Is("VALUES")) seenValues = true;
                    if (k.Is("SELECT") && toks.Count > 0) seenSelect = true;
                    if (k.Is("SET")) seenSet = true;
                }
                toks.Add(k);
                p++;
            }
            return toks;
        }

        static bool ContinuesStatement(string kind, List<Tok> toks, Tok k, int caseDepth, bool seenValues, bool seenSelect, bool seenSet)
        {
            var prev = toks[toks.Count - 1];
            if (caseDepth > 0 && (k.Is("END") || k.Is("ELSE"))) return true;
            if (prev.IsOp(".")) return true; // a name such as x.Update
            if (k.Is("SELECT"))
            {
                if (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || prev.Is("AS")) return true;
                if (kind == "INSERT" && !seenValues && !seenSelect) return true;
                if (kind == "WITH" && !seenSelect) return true;
                if (kind == "DECLARE" && toks.Any(x => x.Is("CURSOR"))) return true;
                return false;
            }
            if (k.Is("SET"))
            {
                if (kind == "UPDATE" && !seenSet) return true;
                if (kind == "MERGE") return true;
                if (prev.Is("ON") || prev.Is("DELETE") || prev.Is("UPDATE")) return true; // ON DELETE SET NULL
                if (kind == "ALTER" && !seenSet) return true; // ALTER DATABASE x SET ...
                return false;
            }
            if (k.Is("UPDATE") || k.Is("DELETE"))
            {
                if (prev.Is("ON") || prev.IsOp(",") || prev.Is("FOR") || prev.Is("AFTER") || prev.Is("THEN")) return true;
                return false;
            }
            if (k.Is("INSERT"))
                return prev.Is("THEN") || prev.IsOp(",") || prev.Is("FOR") || prev.Is("AFTER");
            if (k.Is("DROP") || k.Is("ALTER"))
                return kind == "ALTER" && (prev.Kind == TokKind.QIdent || prev.Kind == TokKind.Word) && (k.Is("DROP") || k.Is("ALTER")) && toks.Count >= 3;
            if (k.Is("IF")) return prev.Is("TABLE") || prev.Is("VIEW") || prev.Is("FUNCTION") || prev.Is("INDEX") || prev.Is("PROCEDURE") || prev.Is("DATABASE") || prev.Is("COLUMN") || prev.Is("CONSTRAINT");
            if (k.Is("EXEC") || k.Is("EXECUTE")) return kind == "INSERT" && !seenValues;
            if (k.Is("CREATE") || k.Is("BEGIN") || k.Is("DECLARE") || k.Is("USE")) return false;
            if (k.Is("SAVE") || k.Is("COMMIT") || k.Is("ROLLBACK")) return false;
            if (k.Is("RETURN")) return false;
            if (k.Is("END") || k.Is("ELSE")) return false;
            // remaining starters (PRINT, RAISERROR, ...) inside a statement only after WITH/ON etc.
            return false;
        }
    }
}
