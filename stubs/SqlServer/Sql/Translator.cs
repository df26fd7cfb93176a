// Stand-in for Microsoft SQL Server: rewrites one T-SQL statement into SQLite SQL.
// One method per construct; extend here when a program sends a construct that is not covered yet.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace SqlServerStub.Sql
{
    public sealed class TableRef
    {
        public string Db;     // null = current database
        public string Name;
        public string Alias;
    }

    public sealed class FunctionDef
    {
        public string Db;
        public string Name;
        public bool IsTable;
        public List<string> Params = new List<string>();
        public List<Tok> Body; // T-SQL tokens: the SELECT of an inline table function, or the scalar expression
        public string ReturnType; // scalar functions
    }

    public interface ITranslatorContext
    {
        string CurrentDb { get; }
        /// <summary>Name of the per-connection view that stands for a view needing other databases, or null.</summary>
        string ResolveView(string db, string name);
        FunctionDef FindFunction(string db, string name);
        /// <summary>Declared SQL type of a column of a table, or null.</summary>
        string ColumnType(TableRef table, string column);
        string VariableType(string name);
        IEnumerable<string> DatabaseNames();
        long RowCount { get; }
        int TranCount { get; }
    }

    public sealed class TranslateResult
    {
        public string Sql;
        public List<Tok> Tokens;
        /// <summary>Tables and views the statement reads (FROM/JOIN/UPDATE/INTO items).</summary>
        public List<TableRef> Tables = new List<TableRef>();
        public readonly Dictionary<int, string> OrdinalHints = new Dictionary<int, string>();
        public readonly Dictionary<string, string> NameHints = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public readonly HashSet<string> Databases = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        /// <summary>Result columns that SQL Server leaves without a name (expressions without an alias).</summary>
        public readonly HashSet<int> Unnamed = new HashSet<int>();
        /// <summary>Names of the result columns as SQL Server gives them (alias, or the column's own name).</summary>
        public readonly Dictionary<int, string> OrdinalNames = new Dictionary<int, string>();
    }

    public sealed class Translator
    {
        readonly ITranslatorContext ctx;
        TranslateResult res;
        List<TableRef> tables = new List<TableRef>();

        public Translator(ITranslatorContext ctx) { this.ctx = ctx; }

        /// <summary>Database that unqualified table names belong to (a view or function body of another database).</summary>
        public string DefaultDb { get; set; }

        bool ForeignDefault => DefaultDb != null && !DefaultDb.Equals(ctx.CurrentDb, StringComparison.OrdinalIgnoreCase);

        public TranslateResult Translate(List<Tok> toks)
        {
            res = new TranslateResult();
            var t = InlineFunctions(toks, 0);
            t = ResolveNames(t);
            tables = CollectTables(t);
            res.Tables = tables;
            CollectHints(t);
            t = RewriteLevel(t);
            res.Tokens = t;
            res.Sql = Tokenizer.Join(t);
            return res;
        }

        /// <summary>Translates an expression or statement fragment (no hints), e.g. a DEFAULT or a condition.</summary>
        public List<Tok> TranslateFragment(List<Tok> toks)
        {
            res = new TranslateResult();
            var t = InlineFunctions(toks, 0);
            t = ResolveNames(t);
            tables = CollectTables(t);
            t = RewriteLevel(t);
            return t;
        }

        public IEnumerable<string> Databases => res?.Databases ?? Enumerable.Empty<string>();

        // ------------------------------------------------------------------ user functions (inlined)

        List<Tok> InlineFunctions(List<Tok> t, int depth)
        {
            if (depth > 8) throw new SqlError(217, "Maximum function nesting level exceeded.");
            var output = new List<Tok>();
            bool changed = false;
            for (int i = 0; i < t.Count; i++)
            {
                var parts = TokenUtil.ReadName(t, i, out int end);
                if (parts != null && end < t.Count && t[end].IsOp("(") && (i == 0 || !t[i - 1].IsOp(".")))
                {
                    string db = null, name = parts[parts.Count - 1];
                    if (parts.Count >= 3) db = parts[parts.Count - 3];
                    bool qualified = parts.Count >= 2;
                    var fn = (qualified || !IsBuiltinName(name)) ? ctx.FindFunction(db, name) : null;
                    if (fn != null)
                    {
                        int close = TokenUtil.MatchParen(t, end);
                        var args = close == end + 1 ? new List<List<Tok>>() : TokenUtil.SplitTop(TokenUtil.Range(t, end + 1, close));
                        if (args.Count != fn.Params.Count)
                            throw new SqlError(313, "An insufficient number of arguments were supplied for the procedure or function " + fn.Name + ".");
                        var body = new List<Tok>();
                        foreach (var k in fn.Body)
                        {
                            int pi = k.Kind == TokKind.Var ? fn.Params.FindIndex(p => p.Equals(k.Text, StringComparison.OrdinalIgnoreCase)) : -1;
                            if (pi >= 0)
                            {
                                body.Add(Tok.O("("));
                                body.AddRange(args[pi]);
                                body.Add(Tok.O(")"));
                            }
                            else body.Add(k);
                        }
                        body = QualifyForDb(body, fn.Db);
                        output.Add(Tok.O("("));
                        if (fn.IsTable) output.AddRange(body);
                        else if (fn.ReturnType != null)
                        {
                            // the declared return type gives the value its type (and the result column its SQL type)
                            output.Add(Tok.W("SELECT")); output.Add(Tok.W("CAST")); output.Add(Tok.O("(")); output.Add(Tok.O("("));
                            output.AddRange(body);
                            output.Add(Tok.O(")")); output.Add(Tok.W("AS"));
                            output.AddRange(Tokenizer.Tokenize(fn.ReturnType));
                            output.Add(Tok.O(")"));
                        }
                        else { output.Add(Tok.W("SELECT")); output.Add(Tok.O("(")); output.AddRange(body); output.Add(Tok.O(")")); }
                        output.Add(Tok.O(")"));
                        i = close;
                        changed = true;
                        continue;
                    }
                }
                output.Add(t[i]);
            }
            return changed ? InlineFunctions(output, depth + 1) : output;
        }

        /// <summary>A function body written in another database names its tables there.</summary>
        List<Tok> QualifyForDb(List<Tok> body, string db)
        {
            if (db == null || db.Equals(ctx.CurrentDb, StringComparison.OrdinalIgnoreCase)) return body;
            var o = new List<Tok>();
            for (int i = 0; i < body.Count; i++)
            {
                o.Add(body[i]);
                bool tableStart = body[i].Is("FROM") || body[i].Is("JOIN");
                if (tableStart && i + 1 < body.Count && body[i + 1].IsName)
                {
                    var parts = TokenUtil.ReadName(body, i + 1, out int end);
                    if (parts.Count == 1 || (parts.Count == 2 && parts[0].Equals("dbo", StringComparison.OrdinalIgnoreCase)))
                    {
                        o.Add(Tok.Q(db)); o.Add(Tok.O(".")); o.Add(Tok.W("dbo")); o.Add(Tok.O(".")); o.Add(Tok.Q(parts[parts.Count - 1]));
                        i = end - 1;
                    }
                }
            }
            return o;
        }

        static readonly HashSet<string> Builtins = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "COUNT","SUM","MIN","MAX","AVG","CAST","CONVERT","ISNULL","COALESCE","IIF","GETDATE","DATEADD","DATEDIFF",
            "YEAR","MONTH","DAY","LEN","LEFT","RIGHT","SUBSTRING","UPPER","LOWER","LTRIM","RTRIM","REPLACE","ROUND",
            "ABS","EXISTS","IN","VALUES","OBJECT_ID","CHARINDEX","DATEPART","FORMAT","CONCAT","NULLIF"
        };
        static bool IsBuiltinName(string n) => Builtins.Contains(n);

        // ------------------------------------------------------------------ names

        List<Tok> ResolveNames(List<Tok> t)
        {
            var o = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].IsName || (i > 0 && t[i - 1].IsOp(".")))
                {
                    o.Add(t[i]);
                    continue;
                }
                var parts = TokenUtil.ReadName(t, i, out int end);
                if (parts.Count == 1)
                {
                    var single = VirtualObject(null, null, parts[0], t, i, end);
                    if (single != null) { o.AddRange(single); i = end - 1; continue; }
                    bool tablePos = IsTablePosition(t, i) && !(end < t.Count && t[end].IsOp("("));
                    string v = tablePos ? ctx.ResolveView(ForeignDefault ? DefaultDb : null, parts[0]) : null;
                    if (v != null) { o.Add(Tok.W("temp")); o.Add(Tok.O(".")); o.Add(Tok.Q(v)); AliasBareName(o, t, i, end, parts[0]); continue; }
                    if (tablePos && ForeignDefault && !parts[0].StartsWith("#"))
                    {
                        res.Databases.Add(DefaultDb);
                        o.Add(Tok.Q(DefaultDb)); o.Add(Tok.O("."));
                    }
                    o.Add(t[i]);
                    continue;
                }
                if (parts.Count == 4 && !IsTablePosition(t, i) && (parts[1].Equals("dbo", StringComparison.OrdinalIgnoreCase) || parts[1] == ""))
                {
                    // db.dbo.table.column: the column of an unaliased FROM item (which is exposed by its bare name)
                    o.Add(Tok.Q(parts[2])); o.Add(Tok.O(".")); o.Add(Tok.Q(parts[3]));
                    i = end - 1;
                    continue;
                }
                if (parts.Count >= 4 && (parts[2].Equals("dbo", StringComparison.OrdinalIgnoreCase) || parts[2] == ""))
                    parts.RemoveAt(0); // server.db.dbo.x
                string db = null, schema = null;
                List<string> rest;
                if (parts[0].Equals("dbo", StringComparison.OrdinalIgnoreCase))
                    rest = parts.Skip(1).ToList();
                else if (parts.Count >= 3 && (parts[1] == "" || parts[1].Equals("dbo", StringComparison.OrdinalIgnoreCase)
                    || parts[1].Equals("sys", StringComparison.OrdinalIgnoreCase) || parts[1].Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase)))
                {
                    db = parts[0];
                    if (!parts[1].Equals("dbo", StringComparison.OrdinalIgnoreCase) && parts[1] != "") schema = parts[1];
                    rest = parts.Skip(2).ToList();
                }
                else if (parts[0].Equals("sys", StringComparison.OrdinalIgnoreCase) || parts[0].Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase))
                {
                    schema = parts[0];
                    rest = parts.Skip(1).ToList();
                }
                else
                {
                    // alias.column or table.column
                    for (int k = i; k < end; k++) o.Add(t[k]);
                    i = end - 1;
                    continue;
                }
                // a name of the connection's own database (in a view of another database) stays there
                bool namedCurrent = db != null && db.Equals(ctx.CurrentDb, StringComparison.OrdinalIgnoreCase);
                if (namedCurrent) db = null;
                if (db == null && schema == null && ForeignDefault && !namedCurrent && IsTablePosition(t, i)) db = DefaultDb;
                if (db != null && db.Equals("tempdb", StringComparison.OrdinalIgnoreCase)) db = "temp";
                var virt = VirtualObject(db, schema, rest[0], t, i, end);
                if (virt != null) { o.AddRange(virt); i = end - 1; continue; }
                if (schema != null)
                {
                    // sys.x or INFORMATION_SCHEMA.x that is not emulated
                    throw new SqlError(208, "Invalid object name '" + string.Join(".", parts) + "'.");
                }
                string view = rest.Count == 1 ? ctx.ResolveView(db, rest[0]) : null;
                if (view != null)
                {
                    o.Add(Tok.W("temp")); o.Add(Tok.O(".")); o.Add(Tok.Q(view));
                    AliasBareName(o, t, i, end, rest[0]);
                }
                else
                {
                    if (db != null)
                    {
                        if (db != "temp") res.Databases.Add(db);
                        o.Add(db == "temp" ? Tok.W("temp") : Tok.Q(db));
                        o.Add(Tok.O("."));
                    }
                    for (int k = 0; k < rest.Count; k++)
                    {
                        if (k > 0) o.Add(Tok.O("."));
                        o.Add(Tok.Q(rest[k]));
                    }
                }
                i = end - 1;
            }
            return o;
        }

        /// <summary>An unaliased FROM item that became a per-connection view keeps its bare name for column qualifiers.</summary>
        static void AliasBareName(List<Tok> o, List<Tok> t, int i, int end, string name)
        {
            if ((t[i - 1].Is("FROM") || t[i - 1].Is("JOIN") || t[i - 1].IsOp(",")) && !(end < t.Count && (t[end].Is("AS") || t[end].IsName && !TokenUtil.IsKeyword(t[end]))))
            { o.Add(Tok.W("AS")); o.Add(Tok.Q(name)); }
        }

        static bool IsTablePosition(List<Tok> t, int i)
        {
            if (i == 0) return false;
            var p = t[i - 1];
            return p.Is("FROM") || p.Is("JOIN") || p.Is("UPDATE") || p.Is("INTO") || p.IsOp(",") && PrecedingFrom(t, i);
        }

        static bool PrecedingFrom(List<Tok> t, int i)
        {
            int depth = 0;
            for (int k = i - 1; k >= 0; k--)
            {
                if (t[k].IsOp(")")) depth++;
                else if (t[k].IsOp("(")) { if (depth == 0) return false; depth--; }
                else if (depth == 0 && (t[k].Is("SELECT") || t[k].Is("WHERE") || t[k].Is("SET") || t[k].Is("ON"))) return false;
                else if (depth == 0 && t[k].Is("FROM")) return true;
            }
            return false;
        }

        /// <summary>System catalog objects the programs and EF read, built from SQLite's own catalog.</summary>
        List<Tok> VirtualObject(string db, string schema, string name, List<Tok> t, int i, int end)
        {
            string n = name.ToLowerInvariant();
            string s = schema?.ToLowerInvariant();
            string sch = db == null ? "main" : (db == "temp" ? "temp" : "\"" + db.Replace("\"", "\"\"") + "\"");
            if (db != null && db != "temp" && !db.Equals("master", StringComparison.OrdinalIgnoreCase)) res.Databases.Add(db);
            string objFilter = "name NOT LIKE 'sqlite!_%' ESCAPE '!' AND name NOT LIKE '!_!_tds!_%' ESCAPE '!'";
            string catalog = db == null || db == "temp" ? ctx.CurrentDb : db;
            string sql = null;
            bool inFrom = i > 0 && (t[i - 1].Is("FROM") || t[i - 1].Is("JOIN") || t[i - 1].IsOp(","));
            if (!inFrom) return null;
            if (s == "information_schema" && n == "tables")
                sql = $"SELECT '{Esc(catalog)}' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, CASE type WHEN 'table' THEN 'BASE TABLE' ELSE 'VIEW' END AS TABLE_TYPE FROM {sch}.sqlite_master WHERE type IN ('table','view') AND {objFilter}"
                    + $" UNION ALL SELECT '{Esc(catalog)}', 'dbo', name, 'VIEW' FROM {sch}.__tds_objects WHERE kind = 'V'";
            else if (s == "information_schema" && n == "views")
                sql = $"SELECT '{Esc(catalog)}' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME FROM {sch}.sqlite_master WHERE type = 'view' AND {objFilter} UNION ALL SELECT '{Esc(catalog)}', 'dbo', name FROM {sch}.__tds_objects WHERE kind = 'V'";
            else if (s == "information_schema" && n == "routines")
                sql = $"SELECT '{Esc(catalog)}' AS ROUTINE_CATALOG, 'dbo' AS ROUTINE_SCHEMA, name AS ROUTINE_NAME, name AS SPECIFIC_NAME, 'FUNCTION' AS ROUTINE_TYPE FROM {sch}.__tds_objects WHERE kind IN ('IF','FN')";
            else if (s == "information_schema" && n == "columns")
                sql = $"SELECT '{Esc(catalog)}' AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, m.name AS TABLE_NAME, p.name AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, CASE WHEN p.\"notnull\" THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, lower(CASE WHEN instr(p.type, '(') > 0 THEN substr(p.type, 1, instr(p.type, '(') - 1) ELSE p.type END) AS DATA_TYPE, p.dflt_value AS COLUMN_DEFAULT FROM {sch}.sqlite_master m JOIN pragma_table_info(m.name, '{(db == null ? "main" : db == "temp" ? "temp" : Esc(db))}') p WHERE m.type IN ('table','view') AND m.name NOT LIKE 'sqlite!_%' ESCAPE '!' AND m.name NOT LIKE '!_!_tds!_%' ESCAPE '!'";
            else if ((s == "sys" || s == null && db != null) && (n == "databases" || n == "sysdatabases") || (s == null && db == null && n == "sysdatabases"))
            {
                var names = ctx.DatabaseNames().ToList();
                var rows = new List<string>();
                int id = 1;
                foreach (var dn in new[] { "master", "tempdb", "model", "msdb" }.Concat(names.Where(x => !new[] { "master", "tempdb", "model", "msdb" }.Contains(x, StringComparer.OrdinalIgnoreCase))))
                    rows.Add($"SELECT '{Esc(dn)}' AS name, {id++} AS database_id, {id - 1} AS dbid, 0 AS state, 'ONLINE' AS state_desc");
                sql = string.Join(" UNION ALL ", rows);
            }
            else if ((s == "sys" && (n == "tables" || n == "views" || n == "objects" || n == "all_objects")) || (s == null && n == "sysobjects"))
            {
                string where = n == "tables" ? "type = 'table'" : n == "views" ? "type = 'view'" : "type IN ('table','view','index')";
                string fnWhere = n == "tables" ? "0" : n == "views" ? "kind = 'V'" : "kind IN ('V','IF','FN','P')";
                sql = $"SELECT name, rowid AS object_id, rowid AS id, 1 AS schema_id, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'PK' END AS type, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'PK' END AS xtype, CASE type WHEN 'table' THEN 'USER_TABLE' WHEN 'view' THEN 'VIEW' ELSE 'INDEX' END AS type_desc FROM {sch}.sqlite_master WHERE {where} AND {objFilter}"
                    + $" UNION ALL SELECT name, -rowid, -rowid, 1, kind, kind, CASE kind WHEN 'V' THEN 'VIEW' WHEN 'IF' THEN 'SQL_INLINE_TABLE_VALUED_FUNCTION' WHEN 'P' THEN 'SQL_STORED_PROCEDURE' ELSE 'SQL_SCALAR_FUNCTION' END FROM {sch}.__tds_objects WHERE {fnWhere}";
            }
            else if (s == "sys" && n == "columns" || (s == null && n == "syscolumns"))
                sql = $"SELECT p.name AS name, m.rowid AS object_id, m.rowid AS id, p.cid + 1 AS column_id, CASE WHEN p.\"notnull\" THEN 0 ELSE 1 END AS is_nullable FROM {sch}.sqlite_master m JOIN pragma_table_info(m.name, '{(db == null ? "main" : db == "temp" ? "temp" : Esc(db))}') p WHERE m.type IN ('table','view')";
            else if (s == "sys" && n == "schemas")
                sql = "SELECT 'dbo' AS name, 1 AS schema_id";
            if (sql == null) return null;
            var o = new List<Tok> { Tok.O("(") };
            o.AddRange(Tokenizer.Tokenize(sql));
            o.Add(Tok.O(")"));
            // keep an alias-less reference usable as a qualifier: FROM sys.tables -> (...) AS tables
            if (end >= t.Count || !(t[end].Is("AS") || (t[end].IsName && !TokenUtil.IsKeyword(t[end]))))
            {
                o.Add(Tok.W("AS"));
                o.Add(Tok.Q(name));
            }
            return o;
        }

        static string Esc(string s) => s.Replace("'", "''");

        List<TableRef> CollectTables(List<Tok> t)
        {
            var list = new List<TableRef>();
            for (int i = 0; i < t.Count; i++)
            {
                bool start = t[i].Is("FROM") || t[i].Is("JOIN") || t[i].Is("UPDATE") || t[i].Is("INTO") || (t[i].Is("TABLE") && i > 0 && (t[i - 1].Is("CREATE") || t[i - 1].Is("ALTER")))
                    || (t[i].IsOp(",") && PrecedingFrom(t, i + 1));
                if (!start || i + 1 >= t.Count || !t[i + 1].IsName) continue;
                var parts = TokenUtil.ReadName(t, i + 1, out int end);
                if (end < t.Count && t[end].IsOp("(")) continue; // function
                var tr = new TableRef { Name = parts[parts.Count - 1] };
                if (parts.Count >= 2)
                {
                    string q = parts[parts.Count - 2];
                    tr.Db = q.Equals("main", StringComparison.OrdinalIgnoreCase) ? null : q;
                }
                int a = end;
                if (a < t.Count && t[a].Is("AS")) a++;
                if (a < t.Count && t[a].IsName && !TokenUtil.IsKeyword(t[a])) tr.Alias = t[a].Name;
                list.Add(tr);
            }
            return list;
        }

        // ------------------------------------------------------------------ result column types

        void CollectHints(List<Tok> t)
        {
            var selects = new List<int>();
            int mainSelect = -1, depth = 0;
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].IsOp("(")) depth++;
                else if (t[i].IsOp(")")) depth--;
                else if (t[i].Is("SELECT"))
                {
                    selects.Add(i);
                    if (depth == 0 && mainSelect < 0) mainSelect = i;
                }
            }
            for (int si = selects.Count - 1; si >= 0; si--)
            {
                int s = selects[si];
                var items = SelectList(t, s);
                bool ordinalOk = s == mainSelect;
                for (int k = 0; k < items.Count; k++)
                {
                    var item = items[k];
                    if (item.Count == 0) continue;
                    if (item[item.Count - 1].IsOp("*")) { ordinalOk = false; continue; }
                    SplitAlias(item, out string alias, out List<Tok> expr);
                    if (alias == null && ordinalOk) res.Unnamed.Add(k);
                    if (alias != null && ordinalOk) res.OrdinalNames[k] = alias;
                    string type = ExprType(expr);
                    if (type == null) continue;
                    if (alias != null) res.NameHints[alias] = type;
                    if (ordinalOk) res.OrdinalHints[k] = type;
                }
            }
        }

        static List<List<Tok>> SelectList(List<Tok> t, int s)
        {
            int i = s + 1;
            if (i < t.Count && (t[i].Is("DISTINCT") || t[i].Is("ALL"))) i++;
            if (i < t.Count && t[i].Is("TOP"))
            {
                i++;
                if (i < t.Count && t[i].IsOp("(")) i = TokenUtil.MatchParen(t, i) + 1; else i++;
                if (i < t.Count && t[i].Is("PERCENT")) i++;
                if (i + 1 < t.Count && t[i].Is("WITH") && t[i + 1].Is("TIES")) i += 2;
            }
            int depth = 0, j = i;
            for (; j < t.Count; j++)
            {
                if (t[j].IsOp("(")) depth++;
                else if (t[j].IsOp(")")) { if (depth == 0) break; depth--; }
                else if (depth == 0 && (t[j].IsOp(";") || t[j].Kind == TokKind.Word && (t[j].Is("FROM") || t[j].Is("INTO") || t[j].Is("WHERE") || t[j].Is("GROUP")
                    || t[j].Is("ORDER") || t[j].Is("HAVING") || t[j].Is("UNION") || t[j].Is("EXCEPT") || t[j].Is("INTERSECT") || t[j].Is("OPTION")
                    || t[j].Is("FOR")))) break;
            }
            return TokenUtil.SplitTop(TokenUtil.Range(t, i, j));
        }

        static void SplitAlias(List<Tok> item, out string alias, out List<Tok> expr)
        {
            alias = null;
            expr = item;
            int n = item.Count;
            if (n >= 3 && item[n - 2].Is("AS") && (item[n - 1].IsName || item[n - 1].Kind == TokKind.Str))
            {
                alias = item[n - 1].Text;
                expr = item.GetRange(0, n - 2);
                return;
            }
            if (n >= 3 && item[0].IsName && item[1].IsOp("="))
            {
                alias = item[0].Name;
                expr = item.GetRange(2, n - 2);
                return;
            }
            if (n >= 2 && (item[n - 1].Kind == TokKind.QIdent || (item[n - 1].Kind == TokKind.Word && !TokenUtil.IsKeyword(item[n - 1])))
                && !item[n - 2].IsOp(".") && (item[n - 2].IsOp(")") || item[n - 2].IsName || item[n - 2].Kind == TokKind.Num || item[n - 2].Kind == TokKind.Str || item[n - 2].Is("END")))
            {
                alias = item[n - 1].Name;
                expr = item.GetRange(0, n - 1);
                return;
            }
            var parts = TokenUtil.ReadName(item, 0, out int end);
            if (parts != null && end == n) alias = parts[parts.Count - 1];
        }

        /// <summary>SQL Server type of an expression where it can be told from its text; null when unknown.</summary>
        string ExprType(List<Tok> e)
        {
            e = TokenUtil.StripParens(e);
            if (e.Count == 0) return null;
            if (e.Count == 1)
            {
                var k = e[0];
                if (k.Kind == TokKind.Str) return "nvarchar";
                if (k.Kind == TokKind.SysVar)
                {
                    string sv = k.Text.ToUpperInvariant();
                    if (sv == "@@IDENTITY") return "numeric(38,0)";
                    if (sv == "@@ROWCOUNT" || sv == "@@TRANCOUNT" || sv == "@@ERROR" || sv == "@@SPID") return "int";
                    if (sv == "@@VERSION" || sv == "@@SERVERNAME") return "nvarchar";
                }
                if (k.Kind == TokKind.Var) return ctx.VariableType(k.Text);
                if (k.Is("CURRENT_TIMESTAMP")) return "datetime";
            }
            if (e[0].Is("CASE"))
            {
                int th = TokenUtil.FindTop(e, 1, "THEN");
                if (th > 0)
                {
                    int stop = TokenUtil.FindTop(e, th + 1, "WHEN", "ELSE", "END");
                    if (stop > th) return ExprType(e.GetRange(th + 1, stop - th - 1));
                }
                return null;
            }
            // a name chain
            var parts = TokenUtil.ReadName(e, 0, out int end);
            if (parts != null && end == e.Count && !TokenUtil.IsKeyword(e[0]))
                return ColumnTypeOf(parts);
            // a call covering the whole expression
            if (e[0].Kind == TokKind.Word && e.Count >= 3 && e[1].IsOp("(") && TokenUtil.MatchParen(e, 1) == e.Count - 1)
            {
                string fn = e[0].Text.ToUpperInvariant();
                var inner = e.GetRange(2, e.Count - 3);
                var args = TokenUtil.SplitTop(inner);
                switch (fn)
                {
                    case "CAST":
                    case "TRY_CAST":
                        {
                            int asIdx = LastTopAs(inner);
                            return asIdx >= 0 ? TokenUtil.TypeText(inner.GetRange(asIdx + 1, inner.Count - asIdx - 1)) : null;
                        }
                    case "CONVERT":
                    case "TRY_CONVERT":
                        return TokenUtil.TypeText(args[0]);
                    case "COUNT": return "int";
                    case "COUNT_BIG": return "bigint";
                    case "GETDATE": case "GETUTCDATE": case "DATEADD": case "SYSDATETIME": case "SYSUTCDATETIME": return "datetime";
                    case "EOMONTH": case "DATEFROMPARTS": return "date";
                    case "DATEDIFF": case "DATEPART": case "YEAR": case "MONTH": case "DAY": case "LEN": case "CHARINDEX":
                    case "DATALENGTH": case "ISNUMERIC": case "PATINDEX": case "UNICODE": case "ASCII":
                        return "int";
                    case "SCOPE_IDENTITY": case "IDENT_CURRENT": return "numeric(38,0)";
                    case "ROW_NUMBER": case "RANK": case "DENSE_RANK": case "NTILE": return "bigint";
                    case "LEFT": case "RIGHT": case "SUBSTRING": case "UPPER": case "LOWER": case "LTRIM": case "RTRIM": case "TRIM":
                    case "REPLACE": case "FORMAT": case "CONCAT": case "STR": case "REPLICATE": case "SPACE": case "DATENAME":
                    case "STUFF": case "REVERSE": case "NEWID": case "DB_NAME": case "STRING_AGG": case "CHAR": case "NCHAR":
                        return fn == "NEWID" ? "uniqueidentifier" : "nvarchar";
                    case "SUM":
                        {
                            var a = args[0];
                            if (a.Count > 0 && a[0].Is("DISTINCT")) a = a.GetRange(1, a.Count - 1);
                            string at = ExprType(a);
                            if (at == null) return null;
                            var st = SqlTypeName(at);
                            if (st == "decimal" || st == "numeric" || st == "money") return "decimal(38," + Scale(at) + ")";
                            if (st == "tinyint" || st == "smallint") return "int";
                            return at;
                        }
                    case "MIN": case "MAX": case "AVG": case "ABS": case "ROUND": case "CEILING": case "FLOOR":
                        {
                            var a = args[0];
                            if (a.Count > 0 && a[0].Is("DISTINCT")) a = a.GetRange(1, a.Count - 1);
                            return ExprType(a);
                        }
                    case "ISNULL": case "COALESCE": case "NULLIF":
                        foreach (var a in args) { var r = ExprType(a); if (r != null) return r; }
                        return null;
                    case "IIF":
                        if (args.Count == 3) return ExprType(args[1]) ?? ExprType(args[2]);
                        return null;
                }
                return null;
            }
            // arithmetic: + - * / at the top
            var ops = new List<List<Tok>>();
            var cur = new List<Tok>();
            int depth = 0;
            bool hasOp = false;
            foreach (var k in e)
            {
                if (k.IsOp("(")) depth++;
                else if (k.IsOp(")")) depth--;
                if (depth == 0 && (k.IsOp("+") || k.IsOp("-") || k.IsOp("*") || k.IsOp("/")) && cur.Count > 0)
                {
                    ops.Add(cur); cur = new List<Tok>(); hasOp = true; continue;
                }
                cur.Add(k);
            }
            ops.Add(cur);
            if (!hasOp) return null;
            var types = ops.Select(o => o.Count == 1 && o[0].Kind == TokKind.Num ? (o[0].Text.Contains('.') ? "decimal(18," + (o[0].Text.Length - o[0].Text.IndexOf('.') - 1) + ")" : "int") : ExprType(o)).ToList();
            if (types.Any(x => x == null)) return null;
            var names = types.Select(SqlTypeName).ToList();
            if (names.Any(IsDateType)) return "datetime";
            if (names.Any(IsTextType)) return "nvarchar";
            if (names.Any(x => x == "float" || x == "real")) return "float";
            if (names.Any(x => x == "decimal" || x == "numeric" || x == "money" || x == "smallmoney"))
                return "decimal(38," + types.Select(Scale).Max() + ")";
            if (names.Any(x => x == "bigint")) return "bigint";
            if (names.All(x => x == "int" || x == "smallint" || x == "tinyint" || x == "bit")) return "int";
            return null;
        }

        string ColumnTypeOf(List<string> parts)
        {
            string col = parts[parts.Count - 1];
            if (parts.Count == 1 && res.NameHints.TryGetValue(col, out var h)) return h;
            string qual = parts.Count >= 2 ? parts[parts.Count - 2] : null;
            foreach (var tr in tables)
            {
                if (qual != null && !(qual.Equals(tr.Alias, StringComparison.OrdinalIgnoreCase) || qual.Equals(tr.Name, StringComparison.OrdinalIgnoreCase)))
                    continue;
                var ct = ctx.ColumnType(tr, col);
                if (ct != null) return ct;
            }
            if (res.NameHints.TryGetValue(col, out var h2)) return h2;
            return null;
        }

        static int LastTopAs(List<Tok> t)
        {
            int depth = 0, found = -1;
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].IsOp("(")) depth++;
                else if (t[i].IsOp(")")) depth--;
                else if (depth == 0 && t[i].Is("AS")) found = i;
            }
            return found;
        }

        public static string SqlTypeName(string type)
        {
            if (type == null) return null;
            int p = type.IndexOf('(');
            return (p >= 0 ? type.Substring(0, p) : type).Trim().ToLowerInvariant();
        }

        static int Scale(string type)
        {
            int c = type.IndexOf(',');
            if (c < 0) return SqlTypeName(type) == "money" ? 4 : 0;
            var s = type.Substring(c + 1).TrimEnd(')', ' ');
            return int.TryParse(s, out int v) ? v : 0;
        }

        public static bool IsDateType(string n) => n == "datetime" || n == "date" || n == "datetime2" || n == "smalldatetime" || n == "datetimeoffset";
        public static bool IsTextType(string n) => n == "nvarchar" || n == "varchar" || n == "char" || n == "nchar" || n == "text" || n == "ntext" || n == "sysname" || n == "xml";
        static bool IsNumberType(string n) => n == "int" || n == "bigint" || n == "smallint" || n == "tinyint" || n == "decimal" || n == "numeric"
            || n == "money" || n == "smallmoney" || n == "float" || n == "real" || n == "bit";

        // ------------------------------------------------------------------ rewriting, level by level

        List<Tok> RewriteLevel(List<Tok> input)
        {
            var t = new List<Tok>();
            for (int i = 0; i < input.Count; i++)
            {
                if (input[i].IsOp("("))
                {
                    int j = TokenUtil.MatchParen(input, i);
                    t.Add(input[i]);
                    t.AddRange(RewriteLevel(input.GetRange(i + 1, j - i - 1)));
                    t.Add(input[j]);
                    i = j;
                }
                else t.Add(input[i]);
            }
            t = CrossApply(t);
            t = OrderByOutputNames(t);
            t = RemoveTableHints(t);
            t = BitLiterals(t);
            t = DmlKeywords(t);
            t = AdditiveChains(t);
            t = TopToLimit(t);
            t = OffsetFetch(t);
            t = Functions(t);
            t = SystemVariables(t);
            return t;
        }

        /// <summary>ORDER BY a bare name of an output column (select item t.col): SQL Server binds it to that item
        /// first, SQLite finds the name ambiguous where joined tables both have it, so it becomes t.col.</summary>
        static List<Tok> OrderByOutputNames(List<Tok> t)
        {
            if (t.Count == 0 || !t[0].Is("SELECT") || TokenUtil.FindTop(t, 0, "UNION", "EXCEPT", "INTERSECT") >= 0) return t;
            int ob = TokenUtil.FindTop(t, 0, "ORDER");
            if (ob < 0 || ob + 1 >= t.Count || !t[ob + 1].Is("BY")) return t;
            var items = SelectList(t, 0).Where(x => x.Count >= 3 && x.Count % 2 == 1 && TokenUtil.ReadName(x, 0, out int e) != null && e == x.Count).ToList();
            if (items.Count == 0) return t;
            var o = t.GetRange(0, ob + 2);
            bool termStart = true;
            int depth = 0;
            for (int i = ob + 2; i < t.Count; i++)
            {
                var k = t[i];
                if (k.IsOp("(")) depth++;
                else if (k.IsOp(")")) depth--;
                if (depth == 0 && termStart && k.IsName && !TokenUtil.IsKeyword(k) && !(i + 1 < t.Count && (t[i + 1].IsOp(".") || t[i + 1].IsOp("("))))
                {
                    var item = items.FirstOrDefault(x => x[x.Count - 1].Name.Equals(k.Name, StringComparison.OrdinalIgnoreCase));
                    if (item != null) { o.AddRange(item); termStart = false; continue; }
                }
                termStart = depth == 0 && k.IsOp(",");
                o.Add(k);
            }
            return o;
        }

        /// <summary>CROSS/OUTER APPLY (SELECT TOP 1 ... ) alias: SQLite has no lateral joins, so each column of the
        /// applied row becomes a correlated subquery, and CROSS APPLY keeps only rows where that row exists.</summary>
        List<Tok> CrossApply(List<Tok> t)
        {
            int a = -1;
            for (int i = 0; i + 2 < t.Count; i++)
            {
                if (t[i].IsOp("(")) { i = TokenUtil.MatchParen(t, i); continue; }
                if ((t[i].Is("CROSS") || t[i].Is("OUTER")) && t[i + 1].Is("APPLY") && t[i + 2].IsOp("(")) { a = i; break; }
            }
            if (a < 0) return t;
            bool cross = t[a].Is("CROSS");
            int close = TokenUtil.MatchParen(t, a + 2);
            var sub = t.GetRange(a + 3, close - a - 3);
            int end = close + 1;
            if (end < t.Count && t[end].Is("AS")) end++;
            if (end >= t.Count || !t[end].IsName) throw new SqlError(102, "APPLY needs an alias.");
            string alias = t[end].Name;
            end++;
            int from = TokenUtil.FindTop(sub, 0, "FROM");
            int lim = TokenUtil.FindTop(sub, 0, "LIMIT");
            if (!sub[0].Is("SELECT") || from < 0 || lim < 0 || !(sub[lim + 1].Text == "1" || sub[lim + 1].IsOp("(") && sub[lim + 2].Text == "1"))
                throw new SqlError(50000, "Only CROSS/OUTER APPLY (SELECT TOP 1 ...) is supported by the SQL Server stand-in.");
            var rest = DropOuterOrderBy(sub.GetRange(from, sub.Count - from));
            var cols = new List<(string name, List<Tok> expr)>();
            foreach (var item in SelectList(sub, 0))
            {
                SplitAlias(item, out string name, out List<Tok> expr);
                var q = new List<Tok> { Tok.O("("), Tok.W("SELECT") };
                q.AddRange(expr);
                q.AddRange(rest);
                q.Add(Tok.O(")"));
                cols.Add((name, q));
            }
            var body = new List<Tok>(t.GetRange(0, a));
            body.AddRange(t.GetRange(end, t.Count - end));
            var o = new List<Tok>();
            for (int i = 0; i < body.Count; i++)
            {
                var k = body[i];
                if (k.IsName && k.Name.Equals(alias, StringComparison.OrdinalIgnoreCase) && i + 2 < body.Count && body[i + 1].IsOp(".") && (i == 0 || !body[i - 1].IsOp(".")))
                {
                    var target = body[i + 2];
                    if (target.IsOp("*"))
                    {
                        for (int c = 0; c < cols.Count; c++)
                        {
                            if (c > 0) o.Add(Tok.O(","));
                            o.AddRange(cols[c].expr);
                            o.Add(Tok.W("AS"));
                            o.Add(Tok.Q(cols[c].name ?? "Column" + (c + 1)));
                        }
                        i += 2;
                        continue;
                    }
                    var col = cols.FirstOrDefault(c => c.name != null && c.name.Equals(target.Name, StringComparison.OrdinalIgnoreCase));
                    if (col.expr != null) { o.AddRange(col.expr); i += 2; continue; }
                }
                if (k.IsName && !TokenUtil.IsKeyword(k) && (i == 0 || !body[i - 1].IsOp(".") && !body[i - 1].Is("AS")) && !(i + 1 < body.Count && (body[i + 1].IsOp(".") || body[i + 1].IsOp("("))))
                {
                    var col = cols.FirstOrDefault(c => c.name != null && c.name.Equals(k.Name, StringComparison.OrdinalIgnoreCase));
                    if (col.expr != null) { o.AddRange(col.expr); continue; }
                }
                o.Add(k);
            }
            if (cross)
            {
                var exists = new List<Tok> { Tok.W("EXISTS"), Tok.O("("), Tok.W("SELECT"), Tok.N("1") };
                exists.AddRange(rest);
                exists.Add(Tok.O(")"));
                int where = TokenUtil.FindTop(o, 0, "WHERE");
                if (where >= 0)
                {
                    int stop = TokenUtil.FindTop(o, where + 1, "GROUP", "ORDER", "LIMIT", "UNION", "EXCEPT", "INTERSECT", "HAVING");
                    if (stop < 0) stop = o.Count;
                    o.Insert(stop, Tok.O(")"));
                    exists.Add(Tok.W("AND"));
                    exists.Add(Tok.O("("));
                    o.InsertRange(where + 1, exists);
                }
                else
                {
                    int stop = TokenUtil.FindTop(o, 0, "GROUP", "ORDER", "LIMIT", "UNION", "EXCEPT", "INTERSECT", "HAVING");
                    if (stop < 0) stop = o.Count;
                    exists.Insert(0, Tok.W("WHERE"));
                    o.InsertRange(stop, exists);
                }
            }
            return CrossApply(o);
        }

        /// <summary>ORDER BY terms naming only outer tables are constant inside a correlated subquery (and SQLite
        /// cannot resolve them there): dropped.</summary>
        static List<Tok> DropOuterOrderBy(List<Tok> rest)
        {
            int ob = TokenUtil.FindTop(rest, 0, "ORDER");
            if (ob < 0 || ob + 1 >= rest.Count || !rest[ob + 1].Is("BY")) return rest;
            int stop = TokenUtil.FindTop(rest, ob + 2, "LIMIT");
            if (stop < 0) stop = rest.Count;
            var own = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i + 1 < ob; i++)
                if ((rest[i].Is("FROM") || rest[i].Is("JOIN") || rest[i].IsOp(",")) && rest[i + 1].IsName)
                {
                    var parts = TokenUtil.ReadName(rest, i + 1, out int e);
                    own.Add(parts[parts.Count - 1]);
                    if (e < rest.Count && rest[e].Is("AS")) e++;
                    if (e < rest.Count && rest[e].IsName && !TokenUtil.IsKeyword(rest[e])) own.Add(rest[e].Name);
                }
            var terms = TokenUtil.SplitTop(rest.GetRange(ob + 2, stop - ob - 2))
                .Where(term => !(term.Count >= 3 && term[0].IsName && term[1].IsOp(".") && !own.Contains(term[0].Name))).ToList();
            var o = rest.GetRange(0, ob);
            if (terms.Count > 0)
            {
                o.Add(Tok.W("ORDER")); o.Add(Tok.W("BY"));
                for (int k = 0; k < terms.Count; k++) { if (k > 0) o.Add(Tok.O(",")); o.AddRange(terms[k]); }
            }
            o.AddRange(rest.GetRange(stop, rest.Count - stop));
            return o;
        }

        static readonly HashSet<string> TableHints = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "NOLOCK", "READPAST", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "TABLOCK", "TABLOCKX", "XLOCK", "PAGLOCK", "READUNCOMMITTED",
          "READCOMMITTED", "REPEATABLEREAD", "SERIALIZABLE", "NOWAIT", "INDEX", "FORCESEEK", "NOEXPAND" };

        /// <summary>WITH (NOLOCK) and other table hints, and COLLATE clauses: dropped.</summary>
        static List<Tok> RemoveTableHints(List<Tok> t)
        {
            var o = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].IsOp("(") && i > 0 && (t[i - 1].Is("WITH") || t[i - 1].IsName))
                {
                    int j = TokenUtil.MatchParen(t, i);
                    var inner = t.GetRange(i + 1, j - i - 1);
                    if (inner.Count > 0 && inner[0].Kind == TokKind.Word && TableHints.Contains(inner[0].Text) && inner.All(k => k.IsOp(",") || k.IsOp("(") || k.IsOp(")") || k.Kind == TokKind.Word && TableHints.Contains(k.Text) || k.Kind == TokKind.Num || k.IsName))
                    {
                        if (t[i - 1].Is("WITH")) o.RemoveAt(o.Count - 1);
                        i = j;
                        continue;
                    }
                }
                if (t[i].IsOp("("))
                {
                    int j = TokenUtil.MatchParen(t, i);
                    o.AddRange(t.GetRange(i, j - i + 1));
                    i = j;
                    continue;
                }
                if (t[i].Is("COLLATE") && i + 1 < t.Count && t[i + 1].IsName) { i++; continue; }
                o.Add(t[i]);
            }
            return o;
        }

        /// <summary>bit columns compared with 'True'/'False': the strings become 1/0.</summary>
        static List<Tok> BitLiterals(List<Tok> t)
        {
            var o = new List<Tok>(t);
            int depth = 0;
            for (int i = 0; i < o.Count; i++)
            {
                var k = o[i];
                if (k.IsOp("(")) depth++;
                else if (k.IsOp(")")) depth--;
                if (depth != 0 || k.Kind != TokKind.Str) continue;
                bool isTrue = k.Text.Equals("true", StringComparison.OrdinalIgnoreCase), isFalse = k.Text.Equals("false", StringComparison.OrdinalIgnoreCase);
                if (!isTrue && !isFalse) continue;
                bool cmp = (i > 0 && IsComparison(o[i - 1])) || (i + 1 < o.Count && IsComparison(o[i + 1]));
                if (cmp) o[i] = Tok.N(isTrue ? "1" : "0");
            }
            return o;
        }

        static bool IsComparison(Tok k) => k.IsOp("=") || k.IsOp("<>") || k.IsOp("!=");

        /// <summary>INSERT without INTO, DELETE without FROM, TRUNCATE-free forms.</summary>
        static List<Tok> DmlKeywords(List<Tok> t)
        {
            var o = new List<Tok>();
            int depth = 0;
            for (int i = 0; i < t.Count; i++)
            {
                o.Add(t[i]);
                if (t[i].IsOp("(")) depth++;
                else if (t[i].IsOp(")")) depth--;
                if (depth != 0) continue;
                if (t[i].Is("INSERT") && i + 1 < t.Count && !t[i + 1].Is("INTO")) o.Add(Tok.W("INTO"));
                if (t[i].Is("DELETE") && i + 1 < t.Count && !t[i + 1].Is("FROM") && t[i + 1].IsName) o.Add(Tok.W("FROM"));
            }
            return o;
        }

        // ------------------------------------------------------------------ '+' for strings and dates

        static readonly HashSet<string> ChainStops = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT","FROM","WHERE","GROUP","ORDER","BY","HAVING","UNION","ALL","EXCEPT","INTERSECT","AS","ON","JOIN",
            "INNER","LEFT","RIGHT","OUTER","FULL","CROSS","AND","OR","NOT","IN","IS","LIKE","BETWEEN","CASE","WHEN","THEN",
            "ELSE","END","INTO","VALUES","SET","UPDATE","DELETE","INSERT","DISTINCT","TOP","ASC","DESC","EXISTS","RETURN",
            "ESCAPE","COLLATE","OVER","LIMIT","OFFSET","DECLARE","PRINT","IF","WHILE"
        };

        bool IsChainStop(Tok k) =>
            k.IsOp(",") || k.IsOp("=") || k.IsOp("<") || k.IsOp(">") || k.IsOp("<=") || k.IsOp(">=") || k.IsOp("<>") || k.IsOp("!=")
            || k.IsOp(";") || k.IsOp("!<") || k.IsOp("!>")
            || (k.Kind == TokKind.Word && ChainStops.Contains(k.Text));

        List<Tok> AdditiveChains(List<Tok> t)
        {
            if (!t.Any(k => k.IsOp("+") || k.IsOp("-"))) return t;
            var o = new List<Tok>();
            int i = 0;
            while (i < t.Count)
            {
                if (IsChainStop(t[i])) { o.Add(t[i]); i++; continue; }
                // collect a chain: operands separated by + / - (unary minus stays in its operand)
                var operands = new List<List<Tok>>();
                var opsBetween = new List<string>();
                var cur = new List<Tok>();
                int j = i;
                for (; j < t.Count; j++)
                {
                    var k = t[j];
                    if (IsChainStop(k)) break;
                    if (k.IsOp("("))
                    {
                        int m = TokenUtil.MatchParen(t, j);
                        cur.AddRange(t.GetRange(j, m - j + 1));
                        j = m;
                        continue;
                    }
                    if ((k.IsOp("+") || k.IsOp("-")) && cur.Count > 0 && !IsOperator(cur[cur.Count - 1]))
                    {
                        operands.Add(cur); opsBetween.Add(k.Text); cur = new List<Tok>();
                        continue;
                    }
                    cur.Add(k);
                }
                operands.Add(cur);
                if (operands.Count > 1 && operands.All(x => x.Count > 0))
                    o.AddRange(RewriteChain(operands, opsBetween));
                else
                    for (int k = i; k < j; k++) o.Add(t[k]);
                i = j;
            }
            return o;
        }

        static bool IsOperator(Tok k) => k.Kind == TokKind.Op && k.Text != ")" && k.Text != "(";

        List<Tok> RewriteChain(List<List<Tok>> operands, List<string> ops)
        {
            var kinds = operands.Select(OperandKind).ToList();
            // the operands end up inside new parentheses, which the later passes of this level skip
            operands = operands.Select(x => SystemVariables(Functions(x))).ToList();
            bool hasDate = kinds.Contains('d'), hasNum = kinds.Contains('n'), hasStr = kinds.Contains('s');
            var o = new List<Tok>();
            if (hasDate)
            {
                // fold left: tds_datearith(tds_datearith(a, '+', b), '-', c)
                var acc = operands[0];
                for (int k = 1; k < operands.Count; k++)
                {
                    var n = new List<Tok> { Tok.W("tds_datearith"), Tok.O("(") };
                    n.AddRange(acc); n.Add(Tok.O(",")); n.Add(Tok.S(ops[k - 1])); n.Add(Tok.O(",")); n.AddRange(operands[k]); n.Add(Tok.O(")"));
                    acc = n;
                }
                o.Add(Tok.O("(")); o.AddRange(acc); o.Add(Tok.W("COLLATE")); o.Add(Tok.W("TDSDATE")); o.Add(Tok.O(")"));
                return o;
            }
            bool concat = !hasNum && hasStr && ops.All(x => x == "+");
            for (int k = 0; k < operands.Count; k++)
            {
                if (k > 0) o.Add(Tok.O(concat ? "||" : ops[k - 1]));
                bool wrap = concat && operands[k].Count > 1 && !(operands[k][0].IsOp("(") && TokenUtil.MatchParen(operands[k], 0) == operands[k].Count - 1)
                    && !(operands[k].Count >= 2 && operands[k][0].Kind == TokKind.Word && operands[k][1].IsOp("(") && TokenUtil.MatchParen(operands[k], 1) == operands[k].Count - 1);
                if (wrap) o.Add(Tok.O("("));
                o.AddRange(operands[k]);
                if (wrap) o.Add(Tok.O(")"));
            }
            return o;
        }

        /// <summary>'s' string, 'd' date, 'n' number, '?' unknown.</summary>
        char OperandKind(List<Tok> e)
        {
            e = TokenUtil.StripParens(e);
            if (e.Count == 0) return '?';
            if (e.Count == 1)
            {
                var k = e[0];
                if (k.Kind == TokKind.Str) return 's';
                if (k.Kind == TokKind.Num) return 'n';
                if (k.Kind == TokKind.Var) return Classify(ctx.VariableType(k.Text));
                if (k.Is("CURRENT_TIMESTAMP")) return 'd';
            }
            if (e.Any(k => k.IsOp("||"))) return 's';
            if (e.Count >= 2 && e[e.Count - 1].Is("TDSDATE")) return 'd';
            if (e.Count > 1 && e[0].IsOp("-")) return OperandKind(e.GetRange(1, e.Count - 1));
            var parts = TokenUtil.ReadName(e, 0, out int end);
            if (parts != null && end == e.Count && !TokenUtil.IsKeyword(e[0])) return Classify(ColumnTypeOf(parts));
            if (e[0].Kind == TokKind.Word && e.Count >= 3 && e[1].IsOp("(") && TokenUtil.MatchParen(e, 1) == e.Count - 1)
            {
                string fn = e[0].Text.ToUpperInvariant();
                var args = TokenUtil.SplitTop(e.GetRange(2, e.Count - 3));
                if (fn == "ISNULL" || fn == "COALESCE" || fn == "NULLIF" || fn == "IFNULL")
                {
                    var ks = args.Select(OperandKind).ToList();
                    if (ks.Contains('n')) return 'n';
                    if (ks.Contains('d')) return 'd';
                    if (ks.Contains('s')) return 's';
                    return '?';
                }
            }
            return Classify(ExprType(e));
        }

        static char Classify(string type)
        {
            var n = SqlTypeName(type);
            if (n == null) return '?';
            if (IsTextType(n) || n == "uniqueidentifier") return 's';
            if (IsDateType(n)) return 'd';
            if (IsNumberType(n)) return 'n';
            return '?';
        }

        // ------------------------------------------------------------------ TOP / OFFSET-FETCH

        List<Tok> TopToLimit(List<Tok> t)
        {
            for (int s = 0; s < t.Count; s++)
            {
                if (t[s].IsOp("(")) { s = TokenUtil.MatchParen(t, s); continue; }
                if (!t[s].Is("SELECT")) continue;
                int i = s + 1;
                if (i < t.Count && (t[i].Is("DISTINCT") || t[i].Is("ALL"))) i++;
                if (i >= t.Count || !t[i].Is("TOP")) continue;
                int topStart = i;
                i++;
                List<Tok> count;
                if (i < t.Count && t[i].IsOp("("))
                {
                    int m = TokenUtil.MatchParen(t, i);
                    count = t.GetRange(i, m - i + 1);
                    i = m + 1;
                }
                else { count = new List<Tok> { t[i] }; i++; }
                bool percent = false;
                if (i < t.Count && t[i].Is("PERCENT")) { percent = true; i++; }
                if (i + 1 < t.Count && t[i].Is("WITH") && t[i + 1].Is("TIES")) i += 2;
                t.RemoveRange(topStart, i - topStart);
                if (percent) continue; // TOP 100 PERCENT: no limit
                // end of this SELECT: UNION/EXCEPT/INTERSECT or ';' or the end of the level
                int e = s + 1, depth = 0;
                for (; e < t.Count; e++)
                {
                    if (t[e].IsOp("(")) depth++;
                    else if (t[e].IsOp(")")) depth--;
                    else if (depth == 0 && (t[e].IsOp(";") || t[e].Is("UNION") || t[e].Is("EXCEPT") || t[e].Is("INTERSECT"))) break;
                }
                var limit = new List<Tok> { Tok.W("LIMIT") };
                limit.AddRange(count);
                if (e < t.Count && !t[e].IsOp(";"))
                {
                    // a compound follows: wrap this member so its LIMIT stays its own
                    limit.Add(Tok.O(")"));
                    t.InsertRange(e, limit);
                    t.InsertRange(s, new[] { Tok.W("SELECT"), Tok.O("*"), Tok.W("FROM"), Tok.O("(") });
                }
                else t.InsertRange(e, limit);
            }
            return t;
        }

        static List<Tok> OffsetFetch(List<Tok> t)
        {
            int off = -1;
            for (int i = 0; i < t.Count; i++)
                if (t[i].IsOp("(")) i = TokenUtil.MatchParen(t, i);
                else if (t[i].Is("OFFSET") && i + 2 < t.Count && (t[i + 2].Is("ROWS") || t[i + 2].Is("ROW") || t[i + 1].IsOp("(")))
                { off = i; break; }
            if (off < 0) return t;
            int j = off + 1;
            List<Tok> offsetExpr;
            if (t[j].IsOp("(")) { int m = TokenUtil.MatchParen(t, j); offsetExpr = t.GetRange(j, m - j + 1); j = m + 1; }
            else { offsetExpr = new List<Tok> { t[j] }; j++; }
            if (j < t.Count && (t[j].Is("ROWS") || t[j].Is("ROW"))) j++;
            List<Tok> fetchExpr = null;
            if (j < t.Count && t[j].Is("FETCH"))
            {
                j += 2; // FETCH NEXT|FIRST
                if (t[j].IsOp("(")) { int m = TokenUtil.MatchParen(t, j); fetchExpr = t.GetRange(j, m - j + 1); j = m + 1; }
                else { fetchExpr = new List<Tok> { t[j] }; j++; }
                if (j < t.Count && (t[j].Is("ROWS") || t[j].Is("ROW"))) j++;
                if (j < t.Count && t[j].Is("ONLY")) j++;
            }
            var rep = new List<Tok> { Tok.W("LIMIT") };
            if (fetchExpr != null) rep.AddRange(fetchExpr); else rep.Add(Tok.N("-1"));
            rep.Add(Tok.W("OFFSET"));
            rep.AddRange(offsetExpr);
            t.RemoveRange(off, j - off);
            t.InsertRange(off, rep);
            return t;
        }

        // ------------------------------------------------------------------ functions

        static readonly Dictionary<string, string> Renames = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            ["ISNULL"] = "ifnull", ["LEN"] = "tds_len", ["DATALENGTH"] = "tds_datalength", ["LEFT"] = "tds_left", ["RIGHT"] = "tds_right",
            ["SUBSTRING"] = "substr", ["COUNT_BIG"] = "count", ["STRING_AGG"] = "group_concat", ["NCHAR"] = "char", ["ASCII"] = "unicode",
            ["FORMAT"] = "tds_format", ["REPLICATE"] = "tds_replicate", ["SPACE"] = "tds_space", ["STR"] = "tds_str", ["STUFF"] = "tds_stuff",
            ["REVERSE"] = "tds_reverse", ["CHOOSE"] = "tds_choose", ["ISNUMERIC"] = "tds_isnumeric", ["CEILING"] = "tds_ceiling",
            ["FLOOR"] = "tds_floor", ["POWER"] = "tds_power", ["SQRT"] = "tds_sqrt", ["SQUARE"] = "tds_square", ["LOG"] = "tds_log",
            ["LOG10"] = "tds_log10", ["EXP"] = "tds_exp", ["PI"] = "tds_pi", ["SIGN"] = "tds_sign", ["DATENAME"] = "tds_datename",
            ["QUOTENAME"] = "tds_quotename", ["PATINDEX"] = "tds_patindex", ["SERVERPROPERTY"] = "tds_serverproperty",
        };

        static readonly HashSet<string> DateFunctions = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "GETDATE", "GETUTCDATE", "SYSDATETIME", "SYSUTCDATETIME", "DATEADD", "EOMONTH", "DATEFROMPARTS", "SYSDATETIMEOFFSET", "DATETIMEFROMPARTS" };

        List<Tok> Functions(List<Tok> t)
        {
            var o = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                var k = t[i];
                if (k.Is("CURRENT_TIMESTAMP") && !(i + 1 < t.Count && t[i + 1].IsOp("(")))
                {
                    o.AddRange(DateWrap(new List<Tok> { Tok.W("getdate"), Tok.O("("), Tok.O(")") }));
                    continue;
                }
                if ((k.Is("CURRENT_USER") || k.Is("SYSTEM_USER") || k.Is("SESSION_USER")) && !(i + 1 < t.Count && t[i + 1].IsOp("(")))
                {
                    o.Add(Tok.S("dbo"));
                    continue;
                }
                if (k.IsOp("("))
                {
                    int g = TokenUtil.MatchParen(t, i);
                    o.AddRange(t.GetRange(i, g - i + 1));
                    i = g;
                    continue;
                }
                if (k.Kind != TokKind.Word || i + 1 >= t.Count || !t[i + 1].IsOp("(") || (i > 0 && t[i - 1].IsOp(".")))
                {
                    o.Add(k);
                    continue;
                }
                int close = TokenUtil.MatchParen(t, i + 1);
                var inner = t.GetRange(i + 2, close - i - 2);
                var rep = RewriteCall(k.Text.ToUpperInvariant(), inner);
                if (rep == null)
                {
                    o.AddRange(t.GetRange(i, close - i + 1));
                    i = close;
                    continue;
                }
                o.AddRange(rep);
                i = close;
            }
            return o;
        }

        static List<Tok> Call(string name, IEnumerable<List<Tok>> args)
        {
            var o = new List<Tok> { Tok.W(name), Tok.O("(") };
            bool first = true;
            foreach (var a in args)
            {
                if (!first) o.Add(Tok.O(","));
                o.AddRange(a);
                first = false;
            }
            o.Add(Tok.O(")"));
            return o;
        }

        static List<Tok> DateWrap(List<Tok> call)
        {
            var o = new List<Tok> { Tok.O("(") };
            o.AddRange(call);
            o.Add(Tok.W("COLLATE"));
            o.Add(Tok.W("TDSDATE"));
            o.Add(Tok.O(")"));
            return o;
        }

        static List<Tok> Part(List<Tok> a) => new List<Tok> { Tok.S(a.Count == 1 ? a[0].Text : Tokenizer.Join(a)) };

        List<Tok> RewriteCall(string fn, List<Tok> inner)
        {
            var args = inner.Count == 0 ? new List<List<Tok>>() : TokenUtil.SplitTop(inner);
            switch (fn)
            {
                case "GETDATE": case "SYSDATETIME": case "SYSDATETIMEOFFSET":
                    return DateWrap(Call("getdate", args));
                case "GETUTCDATE": case "SYSUTCDATETIME":
                    return DateWrap(Call("getutcdate", args));
                case "DATEADD":
                    return DateWrap(Call("dateadd", new[] { Part(args[0]), args[1], args[2] }));
                case "DATEDIFF": case "DATEDIFF_BIG":
                    return Call("datediff", new[] { Part(args[0]), args[1], args[2] });
                case "DATEPART":
                    {
                        // An int, as in SQL Server: the CAST gives it integer affinity, so a text operand
                        // (DATEPART(Year, d) = @Year sent as '2026') is converted to a number before comparing.
                        var o = new List<Tok> { Tok.W("CAST"), Tok.O("(") };
                        o.AddRange(Call("datepart", new[] { Part(args[0]), args[1] }));
                        o.AddRange(new[] { Tok.W("AS"), Tok.W("INTEGER"), Tok.O(")") });
                        return o;
                    }
                case "DATENAME":
                    return Call("tds_datename", new[] { Part(args[0]), args[1] });
                case "EOMONTH": case "DATEFROMPARTS": case "DATETIMEFROMPARTS":
                    return DateWrap(Call(fn.ToLowerInvariant(), args));
                case "CAST": case "TRY_CAST":
                    {
                        int asIdx = LastTopAs(inner);
                        if (asIdx < 0) return null;
                        var type = TokenUtil.TypeText(inner.GetRange(asIdx + 1, inner.Count - asIdx - 1));
                        var expr = inner.GetRange(0, asIdx);
                        var call = Call(fn == "CAST" ? "tds_convert" : "tds_try_convert", new[] { new List<Tok> { Tok.S(type) }, expr });
                        return IsDateType(SqlTypeName(type)) ? DateWrap(call) : call;
                    }
                case "CONVERT": case "TRY_CONVERT":
                    {
                        var type = TokenUtil.TypeText(args[0]);
                        var list = new List<List<Tok>> { new List<Tok> { Tok.S(type) }, args[1] };
                        if (args.Count > 2) list.Add(args[2]);
                        var call = Call(fn == "CONVERT" ? "tds_convert" : "tds_try_convert", list);
                        return IsDateType(SqlTypeName(type)) ? DateWrap(call) : call;
                    }
                case "SCOPE_IDENTITY":
                    return new List<Tok> { Tok.W("last_insert_rowid"), Tok.O("("), Tok.O(")") };
                case "IDENT_CURRENT":
                    {
                        var n = args[0].Count == 1 && args[0][0].Kind == TokKind.Str ? ObjectName(args[0][0].Text) : null;
                        if (n == null) return null;
                        return Tokenizer.Tokenize($"(SELECT seq FROM {n.Value.schema}.sqlite_sequence WHERE name = '{Esc(n.Value.name)}' COLLATE NOCASE)");
                    }
                case "OBJECT_ID":
                    {
                        if (args.Count < 1 || args[0].Count != 1 || args[0][0].Kind != TokKind.Str) return null;
                        var n = ObjectName(args[0][0].Text);
                        string type = args.Count > 1 && args[1].Count == 1 && args[1][0].Kind == TokKind.Str ? args[1][0].Text.Trim().ToUpperInvariant() : null;
                        string masterType = type == null ? "type IN ('table','view')" : type == "U" ? "type = 'table'" : type == "V" ? "type = 'view'" : "0";
                        string objType = type == null ? "1" : $"kind = '{Esc(type)}'";
                        if (type == "IF" || type == "FN" || type == "TF") masterType = "0";
                        return Tokenizer.Tokenize($"(SELECT coalesce((SELECT rowid FROM {n.Value.schema}.sqlite_master WHERE name = '{Esc(n.Value.name)}' COLLATE NOCASE AND {masterType}), "
                            + (n.Value.schema == "temp" ? "NULL" : $"(SELECT -rowid FROM {n.Value.schema}.__tds_objects WHERE name = '{Esc(n.Value.name)}' COLLATE NOCASE AND {objType})") + "))");
                    }
                case "DB_NAME":
                    return args.Count == 0 ? new List<Tok> { Tok.S(ctx.CurrentDb) } : Call("tds_db_name", args);
                case "DB_ID":
                    return Call("tds_db_id", args);
                case "USER_NAME": case "SUSER_NAME": case "SUSER_SNAME": case "USER":
                    return new List<Tok> { Tok.S("dbo") };
                case "HOST_NAME": case "APP_NAME":
                    return new List<Tok> { Tok.S(fn == "HOST_NAME" ? Environment.MachineName : "") };
                case "NEWID":
                    return Call("newid", args);
                case "ROUND":
                    return args.Count == 3 ? Call("tds_round", args) : null;
            }
            if (Renames.TryGetValue(fn, out var newName)) return Call(newName, args);
            return null;
        }

        (string schema, string name)? ObjectName(string text)
        {
            var toks = Tokenizer.Tokenize(text);
            var parts = TokenUtil.ReadName(toks, 0, out _);
            if (parts == null || parts.Count == 0) return null;
            string name = parts[parts.Count - 1];
            string db = parts.Count >= 3 ? parts[parts.Count - 3] : null;
            string schema = "main";
            if (name.StartsWith("#")) schema = "temp";
            else if (db != null && !db.Equals(ctx.CurrentDb, StringComparison.OrdinalIgnoreCase))
            {
                if (db.Equals("tempdb", StringComparison.OrdinalIgnoreCase)) schema = "temp";
                else { res.Databases.Add(db); schema = "\"" + db.Replace("\"", "\"\"") + "\""; }
            }
            return (schema, name);
        }

        List<Tok> SystemVariables(List<Tok> t)
        {
            var o = new List<Tok>();
            foreach (var k in t)
            {
                if (k.Kind != TokKind.SysVar) { o.Add(k); continue; }
                switch (k.Text.ToUpperInvariant())
                {
                    case "@@IDENTITY": o.AddRange(new[] { Tok.W("last_insert_rowid"), Tok.O("("), Tok.O(")") }); break;
                    case "@@ROWCOUNT": o.Add(Tok.N(ctx.RowCount.ToString(CultureInfo.InvariantCulture))); break;
                    case "@@TRANCOUNT": o.Add(Tok.N(ctx.TranCount.ToString(CultureInfo.InvariantCulture))); break;
                    case "@@ERROR": o.Add(Tok.N("0")); break;
                    case "@@SPID": o.Add(Tok.N("51")); break;
                    case "@@FETCH_STATUS": o.Add(Tok.N("-1")); break;
                    case "@@DATEFIRST": o.Add(Tok.N("7")); break;
                    case "@@VERSION": o.Add(Tok.S(Engine.ServerInfo.VersionText)); break;
                    case "@@SERVERNAME": o.Add(Tok.S(Environment.MachineName)); break;
                    case "@@LANGUAGE": o.Add(Tok.S("us_english")); break;
                    default: throw new SqlError(137, "Must declare the scalar variable \"" + k.Text + "\".");
                }
            }
            return o;
        }
    }
}
