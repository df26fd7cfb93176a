// Stand-in for Microsoft SQL Server: CREATE/ALTER/DROP of tables, indexes, views, functions, procedures and
// databases, TRUNCATE, EXEC, BACKUP/RESTORE, translated onto SQLite.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Microsoft.Data.Sqlite;

namespace SqlServerStub.Sql
{
    public sealed partial class Engine
    {
        /// <summary>Reads an object name (db.dbo.name, dbo.name, name, #temp) at t[i].</summary>
        (string schema, string name, string db) Target(List<Tok> t, ref int i)
        {
            var parts = TokenUtil.ReadName(t, i, out int end);
            if (parts == null) throw new SqlError(102, "Incorrect syntax: object name expected.");
            i = end;
            string name = parts[parts.Count - 1];
            if (name.StartsWith("#")) return ("temp", name, "temp");
            string db = parts.Count >= 3 ? parts[parts.Count - 3] : null;
            if (db != null && db.Equals("tempdb", StringComparison.OrdinalIgnoreCase)) return ("temp", name, "temp");
            if (db != null && db.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase)) db = null;
            return (SchemaOf(db), name, db);
        }

        void ExecDdl(List<Tok> t)
        {
            string verb = t[0].Text.ToUpperInvariant();
            int i = 1;
            bool orAlter = false;
            if (verb == "CREATE" && t.Count > 2 && t[1].Is("OR") && t[2].Is("ALTER")) { orAlter = true; i = 3; }
            if (verb == "ALTER") orAlter = true;
            if (i >= t.Count) throw new SqlError(102, "Incorrect syntax near '" + verb + "'.");
            var what = t[i];
            if (verb == "DROP") { ExecDrop(t); Done(null, 0); return; }
            if (what.Is("TABLE"))
            {
                i++;
                if (verb == "CREATE") CreateTable(t, i); else AlterTable(t, i);
            }
            else if (what.Is("VIEW")) CreateView(t, i + 1, orAlter);
            else if (what.Is("FUNCTION")) CreateFunction(t, i + 1, orAlter);
            else if (what.Is("PROCEDURE") || what.Is("PROC")) CreateProcedure(t, i + 1, orAlter);
            else if (what.Is("DATABASE"))
            {
                if (verb == "CREATE") CreateDatabase(t[i + 1].Text);
                // ALTER DATABASE ... SET ...: no effect here
            }
            else if (verb == "CREATE" && (what.Is("INDEX") || what.Is("UNIQUE") || what.Is("CLUSTERED") || what.Is("NONCLUSTERED")))
                CreateIndex(t, i);
            else
            {
                // CREATE SCHEMA/USER/LOGIN/ROLE/TRIGGER/STATISTICS, ALTER INDEX/DATABASE ...: accepted, no effect
                Console.Error.WriteLine("[sqlstub] ignored: " + Tokenizer.Join(t.Take(6).ToList()) + " ...");
            }
            SchemaChanged();
            CheckCaches();
            Done(null, 0);
        }

        // ------------------------------------------------------------------ CREATE TABLE

        void CreateTable(List<Tok> t, int i)
        {
            var (schema, name, db) = Target(t, ref i);
            if (i >= t.Count || !t[i].IsOp("(")) throw new SqlError(102, "Incorrect syntax near '" + name + "'.");
            int close = TokenUtil.MatchParen(t, i);
            var elements = TokenUtil.SplitTop(t.GetRange(i + 1, close - i - 1));
            var cols = new List<ColumnDef>();
            var tableConstraints = new List<string>();
            List<string> pk = null;
            foreach (var el in elements)
            {
                if (el.Count == 0) continue;
                int k = 0;
                if (el[0].Is("CONSTRAINT")) k = 2;
                var head = el[k];
                if (head.Is("PRIMARY") || head.Is("UNIQUE"))
                {
                    var colsList = ConstraintColumns(el, k);
                    if (head.Is("PRIMARY")) pk = colsList;
                    else tableConstraints.Add("UNIQUE (" + string.Join(", ", colsList.Select(Q)) + ")");
                    continue;
                }
                if (head.Is("FOREIGN") || head.Is("CHECK") || head.Is("INDEX") || head.Is("PERIOD")) continue;
                cols.Add(ParseColumn(el, db));
            }
            var identity = cols.FirstOrDefault(c => c.Identity);
            var sb = new List<string>();
            foreach (var c in cols)
            {
                if (c.Identity) { sb.Add(Q(c.Name) + " INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL"); continue; }
                string def = c.Sql;
                if (c.PrimaryKey) def += identity != null ? " UNIQUE" : " PRIMARY KEY";
                if (c.Unique) def += " UNIQUE";
                sb.Add(def);
            }
            if (pk != null)
            {
                if (identity != null && pk.Count == 1 && pk[0].Equals(identity.Name, StringComparison.OrdinalIgnoreCase)) { }
                else if (identity != null) sb.Add("UNIQUE (" + string.Join(", ", pk.Select(Q)) + ")");
                else sb.Add("PRIMARY KEY (" + string.Join(", ", pk.Select(Q)) + ")");
            }
            sb.AddRange(tableConstraints);
            string create = (schema == "temp" ? "CREATE TEMP TABLE " + Q(name) : "CREATE TABLE " + schema + "." + Q(name)) + " (" + string.Join(", ", sb) + ")";
            RunSql(create, null);
            // A DATE column keeps the date alone, whatever time of day the value written to it holds.
            foreach (var c in cols.Where(c => ColType.Parse(c.Type)?.Kind == ColKind.Date))
                foreach (var (ev, tag) in new[] { ("INSERT", "i"), ("UPDATE OF " + Q(c.Name), "u") })
                    Raw((schema == "temp" ? "CREATE TEMP TRIGGER " : "CREATE TRIGGER " + schema + ".") + Q("__tds_date_" + name + "_" + c.Name + "_" + tag)
                        + $" AFTER {ev} ON {Q(name)} WHEN length(NEW.{Q(c.Name)}) > 10 BEGIN UPDATE {Q(name)} SET {Q(c.Name)} = substr(NEW.{Q(c.Name)}, 1, 10) WHERE rowid = NEW.rowid; END");
            if (identity != null && schema != "temp")
            {
                if (identity.IdentitySeed != 1)
                    Raw($"INSERT INTO {schema}.sqlite_sequence (name, seq) VALUES ({Lit(name)}, {identity.IdentitySeed - 1})");
                var it = Translator.SqlTypeName(identity.Type);
                if (it != "int" && it != "integer")
                    Raw($"INSERT OR REPLACE INTO {schema}.__tds_objects (name, kind, body) VALUES ({Lit(name + "." + identity.Name)}, 'ID', {Lit(identity.Type)})");
            }
        }

        sealed class ColumnDef
        {
            public string Name, Type, Sql;
            public bool Identity, PrimaryKey, Unique, NotNull;
            public long IdentitySeed = 1;
            public string DefaultSql;
        }

        static List<string> ConstraintColumns(List<Tok> el, int k)
        {
            int open = el.FindIndex(k, x => x.IsOp("("));
            if (open < 0) return new List<string>();
            int close = TokenUtil.MatchParen(el, open);
            return TokenUtil.SplitTop(el.GetRange(open + 1, close - open - 1)).Where(p => p.Count > 0).Select(p => p[0].Name).ToList();
        }

        ColumnDef ParseColumn(List<Tok> el, string db)
        {
            var c = new ColumnDef { Name = el[0].Name };
            int j = 1;
            if (j < el.Count && el[j].Is("AS"))
            {
                // computed column
                int end = el.FindIndex(j + 1, x => x.Is("PERSISTED"));
                var expr = el.GetRange(j + 1, (end < 0 ? el.Count : end) - j - 1);
                var tr = new Translator(this) { DefaultDb = db };
                c.Sql = Q(c.Name) + " AS (" + Tokenizer.Join(tr.TranslateFragment(expr)) + ")";
                return c;
            }
            // type: name, or [dbo].[udt], with optional (args)
            var typeName = el[j].Name;
            j++;
            while (j + 1 < el.Count && el[j].IsOp(".") && el[j + 1].IsName) { typeName = el[j + 1].Name; j += 2; }
            string args = "";
            if (j < el.Count && el[j].IsOp("("))
            {
                int m = TokenUtil.MatchParen(el, j);
                args = "(" + string.Join(",", TokenUtil.SplitTop(el.GetRange(j + 1, m - j - 1)).Select(a => a.Count == 1 && a[0].Is("max") ? "2147483647" : Tokenizer.Join(a))) + ")";
                j = m + 1;
            }
            c.Type = typeName.ToLowerInvariant() + args;
            string collate = null;
            var ct = ColType.Parse(c.Type);
            if (ct != null && ct.IsText) collate = "TDSTEXT";
            if (ct != null && ct.IsDate) collate = "TDSDATE";
            var extra = new List<string>();
            while (j < el.Count)
            {
                var k = el[j];
                if (k.Is("IDENTITY"))
                {
                    c.Identity = true;
                    j++;
                    if (j < el.Count && el[j].IsOp("("))
                    {
                        int m = TokenUtil.MatchParen(el, j);
                        var a = TokenUtil.SplitTop(el.GetRange(j + 1, m - j - 1));
                        if (a.Count > 0 && a[0].Count > 0) long.TryParse(Tokenizer.Join(a[0]).Replace(" ", ""), NumberStyles.Integer, CultureInfo.InvariantCulture, out c.IdentitySeed);
                        j = m + 1;
                    }
                    continue;
                }
                if (k.Is("NOT") && j + 1 < el.Count && el[j + 1].Is("NULL")) { c.NotNull = true; j += 2; continue; }
                if (k.Is("NOT") && j + 1 < el.Count && el[j + 1].Is("FOR")) { j += 3; continue; } // NOT FOR REPLICATION
                if (k.Is("NULL")) { j++; continue; }
                if (k.Is("CONSTRAINT")) { j += 2; continue; }
                if (k.Is("DEFAULT"))
                {
                    j++;
                    List<Tok> expr;
                    if (el[j].IsOp("(")) { int m = TokenUtil.MatchParen(el, j); expr = el.GetRange(j, m - j + 1); j = m + 1; }
                    else if (el[j].IsOp("-") || el[j].IsOp("+")) { expr = el.GetRange(j, 2); j += 2; }
                    else if (el[j].Kind == TokKind.Word && j + 1 < el.Count && el[j + 1].IsOp("("))
                    { int m = TokenUtil.MatchParen(el, j + 1); expr = el.GetRange(j, m - j + 1); j = m + 1; }
                    else { expr = new List<Tok> { el[j] }; j++; }
                    var tr = new Translator(this) { DefaultDb = db };
                    c.DefaultSql = Tokenizer.Join(tr.TranslateFragment(expr));
                    continue;
                }
                if (k.Is("PRIMARY")) { c.PrimaryKey = true; j += 2; SkipIndexOptions(el, ref j); continue; }
                if (k.Is("UNIQUE")) { c.Unique = true; j++; SkipIndexOptions(el, ref j); continue; }
                if (k.Is("REFERENCES"))
                {
                    j++;
                    TokenUtil.ReadName(el, j, out j);
                    if (j < el.Count && el[j].IsOp("(")) j = TokenUtil.MatchParen(el, j) + 1;
                    while (j + 2 < el.Count && el[j].Is("ON") && (el[j + 1].Is("DELETE") || el[j + 1].Is("UPDATE")))
                    {
                        j += 2;
                        if (el[j].Is("NO") || el[j].Is("SET")) j += 2; else j++;
                    }
                    continue;
                }
                if (k.Is("FOREIGN")) { j += 2; continue; }
                if (k.Is("CHECK")) { j++; if (j < el.Count && el[j].IsOp("(")) j = TokenUtil.MatchParen(el, j) + 1; continue; }
                if (k.Is("COLLATE")) { j += 2; continue; }
                if (k.Is("WITH")) { j++; if (j < el.Count && el[j].IsOp("(")) j = TokenUtil.MatchParen(el, j) + 1; continue; }
                // ROWGUIDCOL, SPARSE, FILESTREAM, CLUSTERED ...
                j++;
            }
            string sql = Q(c.Name) + " " + c.Type;
            if (collate != null) sql += " COLLATE " + collate;
            if (c.NotNull) sql += " NOT NULL";
            if (c.DefaultSql != null) sql += " DEFAULT (" + c.DefaultSql + ")";
            c.Sql = sql;
            return c;
        }

        static void SkipIndexOptions(List<Tok> el, ref int j)
        {
            while (j < el.Count && (el[j].Is("CLUSTERED") || el[j].Is("NONCLUSTERED") || el[j].Is("ASC") || el[j].Is("DESC") || el[j].Is("KEY"))) j++;
            if (j < el.Count && el[j].Is("WITH") && j + 1 < el.Count && el[j + 1].IsOp("(")) j = TokenUtil.MatchParen(el, j + 1) + 1;
            if (j + 1 < el.Count && el[j].Is("ON") && el[j + 1].IsName) j += 2;
        }

        // ------------------------------------------------------------------ ALTER TABLE

        void AlterTable(List<Tok> t, int i)
        {
            var (schema, name, db) = Target(t, ref i);
            if (i < t.Count && t[i].Is("WITH")) i += 2; // WITH CHECK / NOCHECK
            if (i >= t.Count) return;
            var op = t[i];
            if (op.Is("ADD"))
            {
                i++;
                foreach (var el in TokenUtil.SplitTop(t.GetRange(i, t.Count - i)))
                {
                    if (el.Count == 0) continue;
                    int k = 0;
                    if (el[0].Is("CONSTRAINT")) k = 2;
                    var head = el[k];
                    if (head.Is("DEFAULT"))
                    {
                        int forIdx = el.FindIndex(k, x => x.Is("FOR"));
                        if (forIdx < 0) continue;
                        var expr = el.GetRange(k + 1, forIdx - k - 1);
                        var tr = new Translator(this) { DefaultDb = db };
                        string dsql = Tokenizer.Join(tr.TranslateFragment(expr));
                        string col = el[forIdx + 1].Name;
                        RewriteColumn(schema, name, col, defTokens => WithDefault(defTokens, dsql));
                        continue;
                    }
                    if (head.Is("PRIMARY") || head.Is("UNIQUE"))
                    {
                        var cols = ConstraintColumns(el, k);
                        string idx = (k == 2 ? el[1].Name : "UQ_" + string.Join("_", cols));
                        RunSql($"CREATE UNIQUE INDEX IF NOT EXISTS {schema}.{Q(name + "." + idx)} ON {Q(name)} ({string.Join(", ", cols.Select(Q))})", null);
                        continue;
                    }
                    if (head.Is("FOREIGN") || head.Is("CHECK")) continue;
                    var c = ParseColumn(el, db);
                    string sql = c.Sql;
                    if (c.NotNull && c.DefaultSql == null) sql = sql.Replace(" NOT NULL", "");
                    try { RunSql($"ALTER TABLE {schema}.{Q(name)} ADD COLUMN {sql}", null); }
                    catch (SqlError) when (c.DefaultSql != null)
                    {
                        // SQLite refuses non-constant defaults here: add the column, then set its default in the schema
                        RunSql($"ALTER TABLE {schema}.{Q(name)} ADD COLUMN {sql.Substring(0, sql.IndexOf(" DEFAULT (")).Replace(" NOT NULL", "")}", null);
                        string dsql = c.DefaultSql;
                        RewriteColumn(schema, name, c.Name, defTokens => WithDefault(defTokens, dsql));
                    }
                    if (c.Unique || c.PrimaryKey)
                        RunSql($"CREATE UNIQUE INDEX IF NOT EXISTS {schema}.{Q(name + ".UQ_" + c.Name)} ON {Q(name)} ({Q(c.Name)})", null);
                }
                return;
            }
            if (op.Is("DROP"))
            {
                i++;
                if (i < t.Count && t[i].Is("COLUMN"))
                {
                    i++;
                    if (i + 1 < t.Count && t[i].Is("IF") && t[i + 1].Is("EXISTS")) i += 2;
                    foreach (var el in TokenUtil.SplitTop(t.GetRange(i, t.Count - i)))
                        if (el.Count > 0) RunSql($"ALTER TABLE {schema}.{Q(name)} DROP COLUMN {Q(el[0].Name)}", null);
                }
                return; // DROP CONSTRAINT: no constraints are kept
            }
            if (op.Is("ALTER") && i + 1 < t.Count && t[i + 1].Is("COLUMN"))
            {
                var el = t.GetRange(i + 2, t.Count - i - 2);
                var c = ParseColumn(el, db);
                RewriteColumn(schema, name, c.Name, old =>
                {
                    // keep the old default, take the new type and nullability
                    var oldDefault = ExtractDefault(old);
                    var n = Tokenizer.Tokenize(c.Sql);
                    return oldDefault == null ? n : WithDefault(n, oldDefault);
                });
                return;
            }
            // CHECK/NOCHECK CONSTRAINT, ENABLE/DISABLE TRIGGER, SET (...): no effect here
        }

        static List<Tok> WithDefault(List<Tok> def, string defaultSql)
        {
            var o = new List<Tok>();
            for (int k = 0; k < def.Count; k++)
            {
                if (def[k].Is("DEFAULT"))
                {
                    k++;
                    if (k < def.Count && def[k].IsOp("(")) k = TokenUtil.MatchParen(def, k);
                    continue;
                }
                o.Add(def[k]);
            }
            o.Add(Tok.W("DEFAULT"));
            o.Add(Tok.O("("));
            o.AddRange(Tokenizer.Tokenize(defaultSql));
            o.Add(Tok.O(")"));
            return o;
        }

        static string ExtractDefault(List<Tok> def)
        {
            int k = def.FindIndex(x => x.Is("DEFAULT"));
            if (k < 0 || k + 1 >= def.Count || !def[k + 1].IsOp("(")) return null;
            int m = TokenUtil.MatchParen(def, k + 1);
            return Tokenizer.Join(def.GetRange(k + 2, m - k - 2));
        }

        /// <summary>Changes one column definition in the stored CREATE TABLE text (SQLite's documented way for
        /// changes that leave the stored rows as they are, such as a new default).</summary>
        void RewriteColumn(string schema, string table, string column, Func<List<Tok>, List<Tok>> change)
        {
            var r = RunSql($"SELECT sql FROM {schema}.sqlite_master WHERE type = 'table' AND name = {Lit(table)} COLLATE NOCASE", null);
            if (r.Rows.Count == 0) throw new SqlError(4902, "Cannot find the object \"" + table + "\".");
            var toks = Tokenizer.Tokenize((string)r.Rows[0][0]);
            int open = toks.FindIndex(x => x.IsOp("("));
            int close = TokenUtil.MatchParen(toks, open);
            var defs = TokenUtil.SplitTop(toks.GetRange(open + 1, close - open - 1));
            bool found = false;
            for (int d = 0; d < defs.Count; d++)
                if (defs[d].Count > 0 && defs[d][0].IsName && defs[d][0].Name.Equals(column, StringComparison.OrdinalIgnoreCase))
                {
                    defs[d] = change(defs[d]);
                    found = true;
                }
            if (!found) throw new SqlError(4924, "Invalid column name '" + column + "'.");
            var n = toks.GetRange(0, open + 1);
            for (int d = 0; d < defs.Count; d++)
            {
                if (d > 0) n.Add(Tok.O(","));
                n.AddRange(defs[d]);
            }
            n.AddRange(toks.GetRange(close, toks.Count - close));
            string newSql = Tokenizer.Join(n);
            bool own = tranCount == 0;
            if (own) Raw("BEGIN");
            try
            {
                var ver = RunSql($"PRAGMA {schema}.schema_version", null);
                long v = (long)ver.Rows[0][0];
                Raw("PRAGMA writable_schema = ON");
                Raw($"UPDATE {schema}.sqlite_master SET sql = {Lit(newSql)} WHERE type = 'table' AND name = {Lit(table)} COLLATE NOCASE");
                Raw($"PRAGMA {schema}.schema_version = {v + 1}");
                Raw("PRAGMA writable_schema = OFF");
                if (own) Raw("COMMIT");
            }
            catch
            {
                try { Raw("PRAGMA writable_schema = OFF"); } catch (SqlError) { }
                if (own) try { Raw("ROLLBACK"); } catch (SqlError) { }
                throw;
            }
            SchemaChanged();
        }

        // ------------------------------------------------------------------ indexes, views, functions, procedures

        void CreateIndex(List<Tok> t, int i)
        {
            bool unique = false;
            while (i < t.Count && !t[i].Is("INDEX")) { if (t[i].Is("UNIQUE")) unique = true; i++; }
            i++;
            string idx = t[i].Name;
            i++;
            if (!t[i].Is("ON")) throw new SqlError(102, "Incorrect syntax near '" + t[i].Text + "'.");
            i++;
            var (schema, table, db) = Target(t, ref i);
            int close = TokenUtil.MatchParen(t, i);
            var cols = TokenUtil.SplitTop(t.GetRange(i + 1, close - i - 1))
                .Select(c => Q(c[0].Name) + (c.Count > 1 && c[1].Is("DESC") ? " DESC" : "")).ToList();
            string where = "";
            int w = TokenUtil.FindTop(t, close + 1, "WHERE");
            if (w > 0)
            {
                int stop = TokenUtil.FindTop(t, w + 1, "WITH", "ON");
                var tr = new Translator(this) { DefaultDb = db };
                where = " WHERE " + Tokenizer.Join(tr.TranslateFragment(t.GetRange(w + 1, (stop < 0 ? t.Count : stop) - w - 1)));
            }
            string on = schema == "temp" ? "temp." : schema + ".";
            RunSql($"CREATE {(unique ? "UNIQUE " : "")}INDEX {on}{Q(table + "." + idx)} ON {Q(table)} ({string.Join(", ", cols)}){where}", null);
        }

        void CreateView(List<Tok> t, int i, bool replace)
        {
            var (schema, name, db) = Target(t, ref i);
            string colList = null;
            if (i < t.Count && t[i].IsOp("("))
            {
                int m = TokenUtil.MatchParen(t, i);
                colList = string.Join(", ", TokenUtil.SplitTop(t.GetRange(i + 1, m - i - 1)).Select(c => Q(c[0].Name)));
                i = m + 1;
            }
            if (i < t.Count && t[i].Is("WITH")) { i++; while (i < t.Count && !t[i].Is("AS")) i++; }
            if (i >= t.Count || !t[i].Is("AS")) throw new SqlError(102, "Incorrect syntax near the view name.");
            var body = t.GetRange(i + 1, t.Count - i - 1);
            int chk = body.Count >= 3 && body[body.Count - 1].Is("OPTION") && body[body.Count - 2].Is("CHECK") ? body.Count - 3 : -1;
            if (chk > 0) body = body.GetRange(0, chk);
            if (body.Count > 0 && body[body.Count - 1].IsOp(";")) body.RemoveAt(body.Count - 1);
            if (replace) DropView(schema, name, db, true);
            var tr = new Translator(this) { DefaultDb = db }.Translate(body);
            foreach (var a in tr.Databases) Attach(a);
            bool crossDb = tr.Databases.Count > 0 || tr.Tokens.Any(x => x.Is("temp"));
            if (crossDb || schema == "temp")
            {
                // SQLite views may not reach other databases: kept as text and built per connection as a TEMP view
                if (ExistsObject(schema, name)) throw new SqlError(2714, "There is already an object named '" + name + "' in the database.");
                Raw($"INSERT INTO {schema}.__tds_objects (name, kind, params, body) VALUES ({Lit(name)}, 'V', {(colList == null ? "NULL" : Lit(colList))}, {Lit(Tokenizer.Join(body))})");
            }
            else
                RunSql($"CREATE VIEW {schema}.{Q(name)}{(colList != null ? " (" + colList + ")" : "")} AS {tr.Sql}", null);
            // SQLite keeps no type for a view column that is an expression (CAST(x AS bit)): the SQL Server types are kept
            if (schema != "temp")
            {
                var names = colList?.Split(", ").Select(x => x.Trim('"')).ToList();
                foreach (var (k, type) in tr.OrdinalHints)
                {
                    string col = names != null ? (k < names.Count ? names[k] : null) : tr.OrdinalNames.TryGetValue(k, out var n) ? n : null;
                    if (col != null)
                        RunSql($"INSERT OR REPLACE INTO {schema}.__tds_objects (name, kind, body) VALUES ({Lit(name + "." + col)}, 'VT', {Lit(type)})", null);
                }
            }
        }

        bool ExistsObject(string schema, string name)
        {
            var r = RunSql($"SELECT 1 FROM {schema}.sqlite_master WHERE name = {Lit(name)} COLLATE NOCASE UNION ALL SELECT 1 FROM {schema}.__tds_objects WHERE name = {Lit(name)} AND kind IN ('V','IF','FN','P')", null);
            return r.Rows.Count > 0;
        }

        void DropView(string schema, string name, string db, bool ifExists)
        {
            if (schema != "temp") RunSql($"DELETE FROM {schema}.__tds_objects WHERE kind = 'VT' AND name LIKE {Lit(name.Replace("_", "!_").Replace("%", "!%") + ".%")} ESCAPE '!'", null);
            var r = RunSql($"SELECT 1 FROM {schema}.sqlite_master WHERE type = 'view' AND name = {Lit(name)} COLLATE NOCASE", null);
            if (r.Rows.Count > 0) { RunSql($"DROP VIEW {schema}.{Q(name)}", null); return; }
            r = RunSql($"SELECT 1 FROM {schema}.__tds_objects WHERE kind = 'V' AND name = {Lit(name)}", null);
            if (r.Rows.Count > 0)
            {
                RunSql($"DELETE FROM {schema}.__tds_objects WHERE kind = 'V' AND name = {Lit(name)}", null);
                string temp = (db ?? CurrentDb) + "." + name;
                Raw("DROP VIEW IF EXISTS temp." + Q(temp));
                tempViews.Remove(temp);
                return;
            }
            if (!ifExists) throw new SqlError(3701, "Cannot drop the view '" + name + "', because it does not exist or you do not have permission.");
        }

        void CreateFunction(List<Tok> t, int i, bool replace)
        {
            var (schema, name, db) = Target(t, ref i);
            if (schema == "temp") throw new SqlError(50000, "Temporary functions are not supported.");
            int close = TokenUtil.MatchParen(t, i);
            var ps = TokenUtil.SplitTop(t.GetRange(i + 1, close - i - 1)).Where(p => p.Count > 0).Select(p => p[0].Text).ToList();
            i = close + 1;
            if (!t[i].Is("RETURNS")) throw new SqlError(102, "Incorrect syntax: RETURNS expected.");
            i++;
            string kind;
            List<Tok> body;
            string returnType = null;
            if (t[i].Is("TABLE"))
            {
                kind = "IF";
                int ret = TokenUtil.FindTop(t, i, "RETURN");
                if (ret < 0) throw new SqlError(102, "Incorrect syntax: RETURN expected.");
                body = TokenUtil.StripParens(t.GetRange(ret + 1, t.Count - ret - 1).Where((x, k) => !(k == t.Count - ret - 2 && x.IsOp(";"))).ToList());
            }
            else if (t[i].Kind == TokKind.Var)
                throw new SqlError(50000, "Multi-statement table-valued functions are not supported by the SQL Server stand-in (write it as RETURNS TABLE AS RETURN SELECT ...).");
            else
            {
                kind = "FN";
                int typeEnd = i + 1;
                if (typeEnd < t.Count && t[typeEnd].IsOp("(")) typeEnd = TokenUtil.MatchParen(t, typeEnd) + 1;
                returnType = TokenUtil.TypeText(t.GetRange(i, typeEnd - i)).ToLowerInvariant();
                int asIdx = TokenUtil.FindTop(t, i, "AS");
                int begin = TokenUtil.FindTop(t, i, "BEGIN");
                if (asIdx < 0 && begin < 0) throw new SqlError(102, "Incorrect syntax: AS expected.");
                int s = begin >= 0 ? begin : asIdx + 1;
                var stmts = StatementParser.Parse(t.GetRange(s, t.Count - s));
                body = ScalarBody(stmts);
            }
            string text = Tokenizer.Join(body);
            // check that it translates (unknown names fail later, at use)
            if (replace) RunSql($"DELETE FROM {schema}.__tds_objects WHERE name = {Lit(name)} AND kind IN ('IF','FN')", null);
            else if (ExistsObject(schema, name)) throw new SqlError(2714, "There is already an object named '" + name + "' in the database.");
            RunSql($"INSERT INTO {schema}.__tds_objects (name, kind, params, body) VALUES ({Lit(name)}, '{kind}', {Lit(string.Join("|", ps) + (returnType != null ? "\n" + returnType : ""))}, {Lit(text)})", null);
        }

        /// <summary>A scalar function body (DECLARE/SET/SELECT @v = .../RETURN) folded into one expression.</summary>
        static List<Tok> ScalarBody(List<Stmt> stmts)
        {
            var env = new Dictionary<string, List<Tok>>(StringComparer.OrdinalIgnoreCase);
            List<Tok> Subst(List<Tok> e)
            {
                var o = new List<Tok>();
                foreach (var k in e)
                {
                    if (k.Kind == TokKind.Var && env.TryGetValue(k.Text, out var v)) { o.Add(Tok.O("(")); o.AddRange(v); o.Add(Tok.O(")")); }
                    else o.Add(k);
                }
                return o;
            }
            var flat = new List<Stmt>();
            void Flatten(Stmt s) { if (s is BlockStmt b) b.Body.ForEach(Flatten); else flat.Add(s); }
            stmts.ForEach(Flatten);
            foreach (var s in flat)
            {
                if (!(s is SimpleStmt ss)) throw new SqlError(50000, "Scalar function bodies with IF/WHILE are not supported by the SQL Server stand-in (fold them into one RETURN expression).");
                var t = ss.Toks;
                if (t.Count == 0) continue;
                if (t[0].Is("RETURN")) return Subst(t.GetRange(1, t.Count - 1));
                if (t[0].Is("DECLARE"))
                {
                    foreach (var part in TokenUtil.SplitTop(t.GetRange(1, t.Count - 1)))
                    {
                        int eq = part.FindIndex(x => x.IsOp("="));
                        env[part[0].Text] = eq < 0 ? new List<Tok> { Tok.W("NULL") } : Subst(part.GetRange(eq + 1, part.Count - eq - 1));
                    }
                    continue;
                }
                if (t[0].Is("SET") && t.Count > 3 && t[1].Kind == TokKind.Var && t[2].IsOp("="))
                {
                    env[t[1].Text] = Subst(t.GetRange(3, t.Count - 3));
                    continue;
                }
                if (t[0].Is("SELECT") && t.Count > 3 && t[1].Kind == TokKind.Var && t[2].IsOp("="))
                {
                    int from = TokenUtil.FindTop(t, 3, "FROM");
                    var items = TokenUtil.SplitTop(t.GetRange(1, (from < 0 ? t.Count : from) - 1));
                    var rest = from < 0 ? new List<Tok>() : t.GetRange(from, t.Count - from);
                    var newEnv = new List<(string, List<Tok>)>();
                    foreach (var it in items)
                    {
                        var e = new List<Tok> { Tok.W("SELECT") };
                        e.AddRange(Subst(it.GetRange(2, it.Count - 2)));
                        e.AddRange(Subst(rest));
                        newEnv.Add((it[0].Text, e));
                    }
                    foreach (var (n, e) in newEnv) env[n] = e;
                    continue;
                }
                throw new SqlError(50000, "Statement not supported in a scalar function body: " + Tokenizer.Join(t));
            }
            throw new SqlError(455, "The last statement included within a function must be a return statement.");
        }

        void CreateProcedure(List<Tok> t, int i, bool replace)
        {
            var (schema, name, db) = Target(t, ref i);
            int asIdx = TokenUtil.FindTop(t, i, "AS");
            if (asIdx < 0) throw new SqlError(102, "Incorrect syntax: AS expected.");
            var head = t.GetRange(i, asIdx - i);
            int withIdx = TokenUtil.FindTop(head, 0, "WITH");
            if (withIdx >= 0) head = head.GetRange(0, withIdx);
            head = TokenUtil.StripParens(head);
            var ps = new List<string>();
            foreach (var p in TokenUtil.SplitTop(head))
            {
                if (p.Count == 0) continue;
                int eq = p.FindIndex(x => x.IsOp("="));
                bool output = p.Any(x => x.Is("OUTPUT") || x.Is("OUT"));
                var typeEnd = eq >= 0 ? eq : p.FindIndex(1, x => x.Is("OUTPUT") || x.Is("OUT") || x.Is("READONLY"));
                string type = TokenUtil.TypeText(p.GetRange(1, (typeEnd < 0 ? p.Count : typeEnd) - 1).Where(x => !x.Is("AS")).ToList());
                string def = "";
                if (eq >= 0)
                {
                    var d = p.GetRange(eq + 1, p.Count - eq - 1).Where(x => !x.Is("OUTPUT") && !x.Is("OUT")).ToList();
                    def = Tokenizer.Join(d);
                }
                ps.Add(p[0].Text + "\t" + type + "\t" + def + "\t" + (output ? "1" : "0"));
            }
            var body = t.GetRange(asIdx + 1, t.Count - asIdx - 1);
            if (replace) RunSql($"DELETE FROM {schema}.__tds_objects WHERE name = {Lit(name)} AND kind = 'P'", null);
            RunSql($"INSERT OR REPLACE INTO {schema}.__tds_objects (name, kind, params, body) VALUES ({Lit(name)}, 'P', {Lit(string.Join("\n", ps))}, {Lit(Tokenizer.Join(body))})", null);
        }

        void CreateDatabase(string name)
        {
            if (DbPath(name, false) != null) throw new SqlError(1801, "Database '" + name + "' already exists. Choose a different database name.");
            string path = DbPath(name, true);
            using (var c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, Mode = SqliteOpenMode.ReadWriteCreate, Pooling = false }.ToString()))
            {
                c.Open();
                using (var cmd = c.CreateCommand())
                {
                    cmd.CommandText = "PRAGMA journal_mode = WAL; CREATE TABLE IF NOT EXISTS __tds_objects (name TEXT NOT NULL COLLATE NOCASE, kind TEXT NOT NULL, params TEXT, body TEXT, PRIMARY KEY (name, kind))";
                    cmd.ExecuteNonQuery();
                }
            }
        }

        // ------------------------------------------------------------------ DROP, TRUNCATE

        void ExecDrop(List<Tok> t)
        {
            int i = 1;
            var what = t[i].Text.ToUpperInvariant();
            i++;
            bool ifExists = false;
            if (i + 1 < t.Count && t[i].Is("IF") && t[i + 1].Is("EXISTS")) { ifExists = true; i += 2; }
            if (what == "DATABASE")
            {
                foreach (var el in TokenUtil.SplitTop(t.GetRange(i, t.Count - i)))
                    DropDatabase(el[0].Name, ifExists);
                SchemaChanged();
                return;
            }
            if (what == "INDEX")
            {
                // DROP INDEX name ON table | DROP INDEX table.name
                var parts = TokenUtil.ReadName(t, i, out int end);
                string idx, table;
                string schema = "main";
                if (end < t.Count && t[end].Is("ON"))
                {
                    idx = parts[parts.Count - 1];
                    int k = end + 1;
                    var tg = Target(t, ref k);
                    schema = tg.schema; table = tg.name;
                }
                else { idx = parts[parts.Count - 1]; table = parts.Count >= 2 ? parts[parts.Count - 2] : ""; }
                RunSql($"DROP INDEX {(ifExists ? "IF EXISTS " : "")}{schema}.{Q(table + "." + idx)}", null);
                SchemaChanged();
                return;
            }
            var names = new List<(string schema, string name, string db)>();
            while (i < t.Count)
            {
                names.Add(Target(t, ref i));
                if (i < t.Count && t[i].IsOp(",")) i++; else break;
            }
            foreach (var (schema, name, db) in names)
            {
                switch (what)
                {
                    case "TABLE":
                        if (!ifExists && RunSql($"SELECT 1 FROM {schema}.sqlite_master WHERE type = 'table' AND name = {Lit(name)} COLLATE NOCASE", null).Rows.Count == 0)
                            throw new SqlError(3701, "Cannot drop the table '" + name + "', because it does not exist or you do not have permission.");
                        RunSql($"DROP TABLE IF EXISTS {schema}.{Q(name)}", null);
                        if (schema != "temp") RunSql($"DELETE FROM {schema}.__tds_objects WHERE kind = 'ID' AND name LIKE {Lit(name + ".%")}", null);
                        break;
                    case "VIEW": DropView(schema, name, db, ifExists); break;
                    case "FUNCTION": case "PROCEDURE": case "PROC":
                        {
                            string kinds = what == "FUNCTION" ? "('IF','FN')" : "('P')";
                            var r = RunSql($"DELETE FROM {schema}.__tds_objects WHERE name = {Lit(name)} AND kind IN {kinds}", null);
                            if (r.Changes == 0 && !ifExists) throw new SqlError(3701, "Cannot drop the " + what.ToLowerInvariant() + " '" + name + "', because it does not exist or you do not have permission.");
                            break;
                        }
                    default:
                        Console.Error.WriteLine("[sqlstub] ignored: DROP " + what + " " + name);
                        break;
                }
            }
            SchemaChanged();
            CheckCaches();
        }

        void DropDatabase(string name, bool ifExists)
        {
            string path = DbPath(name, false);
            if (path == null)
            {
                if (ifExists) return;
                throw new SqlError(3701, "Cannot drop the database '" + name + "', because it does not exist or you do not have permission.");
            }
            if (name.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase)) throw new SqlError(3702, "Cannot drop database \"" + name + "\" because it is currently in use.");
            if (attached.Contains(name)) { Raw("DETACH DATABASE " + Q(name)); attached.Remove(name); }
            foreach (var f in new[] { path, path + "-wal", path + "-shm" })
                if (File.Exists(f)) File.Delete(f);
        }

        void ExecTruncate(List<Tok> t)
        {
            int i = 1;
            if (i < t.Count && t[i].Is("TABLE")) i++;
            var (schema, name, db) = Target(t, ref i);
            RunSql($"DELETE FROM {schema}.{Q(name)}", null);
            if (RunSql($"SELECT 1 FROM {schema}.sqlite_master WHERE name = 'sqlite_sequence'", null).Rows.Count > 0)
                RunSql($"DELETE FROM {schema}.sqlite_sequence WHERE name = {Lit(name)} COLLATE NOCASE", null);
            Done(null, 0);
        }

        // ------------------------------------------------------------------ EXEC

        static readonly HashSet<string> IgnoredProcs = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "sp_addextendedproperty", "sp_updateextendedproperty", "sp_dropextendedproperty", "sp_configure", "sp_refreshview", "sp_updatestats",
          "sp_MSforeachtable", "sp_changedbowner", "sp_addrolemember", "sp_addlogin", "sp_adduser", "sp_grantdbaccess", "sp_recompile" };

        void ExecExec(List<Tok> t)
        {
            int i = 1;
            if (i < t.Count && t[i].IsOp("("))
            {
                int m = TokenUtil.MatchParen(t, i);
                string sql = SqlValues.ToText(EvalScalar(t.GetRange(i + 1, m - i - 1)));
                ExecuteNested(sql, null);
                return;
            }
            string returnVar = null;
            if (i + 1 < t.Count && t[i].Kind == TokKind.Var && t[i + 1].IsOp("=")) { returnVar = t[i].Text; i += 2; }
            var parts = TokenUtil.ReadName(t, i, out int end);
            if (parts == null) throw new SqlError(102, "Incorrect syntax near 'EXEC'.");
            string name = parts[parts.Count - 1];
            string db = parts.Count >= 3 ? parts[parts.Count - 3] : null;
            var args = end < t.Count ? TokenUtil.SplitTop(t.GetRange(end, t.Count - end)) : new List<List<Tok>>();
            var list = new List<(string name, List<Tok> expr, bool output)>();
            foreach (var a in args)
            {
                if (a.Count == 0) continue;
                bool output = a[a.Count - 1].Is("OUTPUT") || a[a.Count - 1].Is("OUT");
                var e = output ? a.GetRange(0, a.Count - 1) : a;
                if (e.Count >= 3 && e[0].Kind == TokKind.Var && e[1].IsOp("=")) list.Add((e[0].Text, e.GetRange(2, e.Count - 2), output));
                else list.Add((null, e, output));
            }
            object ret;
            if (name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                string sql = SqlValues.ToText(EvalScalar(list[0].expr));
                var decl = list.Count > 1 && list[1].name == null ? SqlValues.ToText(EvalScalar(list[1].expr)) : null;
                var types = ParseParamDecl(decl);
                var ps = new List<ParamIn>();
                int pos = 0;
                foreach (var a in list.Skip(decl != null ? 2 : 1))
                {
                    string pn = a.name ?? (pos < types.Count ? types[pos].name : null);
                    pos++;
                    if (pn == null) continue;
                    var ty = types.FirstOrDefault(x => x.name.Equals(pn, StringComparison.OrdinalIgnoreCase)).type;
                    ps.Add(new ParamIn { Name = pn, Type = ty, Value = SqlToValue(EvalScalar(a.expr), ty), Output = a.output });
                }
                foreach (var ty in types)
                    if (!ps.Any(p => p.Name.Equals(ty.name, StringComparison.OrdinalIgnoreCase)))
                        ps.Add(new ParamIn { Name = ty.name, Type = ty.type });
                var fin = ExecuteNested(sql, ps);
                foreach (var a in list.Where(x => x.output && x.expr.Count == 1 && x.expr[0].Kind == TokKind.Var))
                    if (fin.TryGetValue(a.name, out var v) && vars.ContainsKey(a.expr[0].Text)) vars[a.expr[0].Text].Value = v.Value;
                ret = 0L;
            }
            else if (IgnoredProcs.Contains(name)) ret = 0L;
            else if (name.Equals("sp_rename", StringComparison.OrdinalIgnoreCase))
            {
                string from = SqlValues.ToText(EvalScalar(list[0].expr)), to = SqlValues.ToText(EvalScalar(list[1].expr));
                string type = list.Count > 2 ? SqlValues.ToText(EvalScalar(list[2].expr)) : null;
                var fp = TokenUtil.ReadName(Tokenizer.Tokenize(from), 0, out _);
                if (type != null && type.Equals("COLUMN", StringComparison.OrdinalIgnoreCase))
                    RunSql($"ALTER TABLE {Q(fp[fp.Count - 2])} RENAME COLUMN {Q(fp[fp.Count - 1])} TO {Q(to)}", null);
                else
                    RunSql($"ALTER TABLE {Q(fp[fp.Count - 1])} RENAME TO {Q(to)}", null);
                SchemaChanged();
                ret = 0L;
            }
            else
            {
                ret = ExecProcedure(db, name, list.Select(a => (a.name, a.expr.Count == 1 && a.expr[0].Kind == TokKind.Var ? a.expr[0].Text : null, EvalScalar(a.expr), a.output)).ToList(), true);
            }
            if (returnVar != null) SetVar(returnVar, ret ?? 0L);
            Done(null, 0);
        }

        static object SqlToValue(object sqliteValue, string type)
        {
            var ct = ColType.Parse(type);
            if (ct == null || sqliteValue == null) return sqliteValue;
            try { return SqlValues.FromSqlite(sqliteValue, ct); } catch (FormatException) { return sqliteValue; }
        }

        public static List<(string name, string type)> ParseParamDecl(string decl)
        {
            var list = new List<(string, string)>();
            if (string.IsNullOrWhiteSpace(decl)) return list;
            foreach (var p in TokenUtil.SplitTop(Tokenizer.Tokenize(decl)))
            {
                if (p.Count < 2 || p[0].Kind != TokKind.Var) continue;
                var typeToks = p.Skip(1).TakeWhile(x => !x.Is("OUTPUT") && !x.Is("OUT") && !x.IsOp("=")).Where(x => !x.Is("AS")).ToList();
                list.Add((p[0].Text, TokenUtil.TypeText(typeToks)));
            }
            return list;
        }

        Dictionary<string, Variable> ExecuteNested(string sql, IList<ParamIn> ps)
        {
            var saved = vars;
            var scope = new Dictionary<string, Variable>(StringComparer.OrdinalIgnoreCase);
            if (ps != null) foreach (var p in ps) scope[p.Name] = new Variable { Type = p.Type, Value = p.Value };
            vars = scope;
            try
            {
                foreach (var batch in StatementParser.ParseBatches(sql)) ExecList(batch);
            }
            catch (ReturnSignal) { }
            finally { vars = saved; }
            return scope;
        }

        /// <summary>Runs a stored procedure kept by CREATE PROCEDURE; arguments by name or position.
        /// Returns the RETURN value; OUTPUT arguments written back to the caller's variables.</summary>
        object ExecProcedure(string db, string name, List<(string name, string callerVar, object value, bool output)> args, bool sqliteValues)
        {
            var objs = Objects(db);
            if (!objs.TryGetValue("P:" + name, out var def))
                throw new SqlError(2812, "Could not find stored procedure '" + name + "'.");
            var ps = (def.parms ?? "").Split('\n', StringSplitOptions.RemoveEmptyEntries).Select(l => l.Split('\t')).ToList();
            var saved = vars;
            var scope = new Dictionary<string, Variable>(StringComparer.OrdinalIgnoreCase);
            for (int k = 0; k < ps.Count; k++)
            {
                string pn = ps[k][0], type = ps[k][1], dflt = ps[k].Length > 2 ? ps[k][2] : "";
                int ai = args.FindIndex(a => a.name != null && a.name.Equals(pn, StringComparison.OrdinalIgnoreCase));
                if (ai < 0 && k < args.Count && args[k].name == null) ai = k;
                object value;
                if (ai >= 0) value = sqliteValues ? SqlToValue(args[ai].value, type) : args[ai].value;
                else if (dflt != "") value = SqlToValue(EvalScalar(Tokenizer.Tokenize(dflt)), type);
                else throw new SqlError(201, "Procedure or function '" + name + "' expects parameter '" + pn + "', which was not supplied.");
                scope[pn] = new Variable { Type = type, Value = value };
            }
            vars = scope;
            object ret = 0L;
            try
            {
                ExecList(StatementParser.Parse(Tokenizer.Tokenize(def.body)));
            }
            catch (ReturnSignal r) { ret = r.Value ?? 0L; }
            finally { vars = saved; }
            lastProcScope = scope;
            foreach (var a in args.Where(a => a.output && a.callerVar != null))
            {
                var pn = a.name ?? (args.IndexOf(a) < ps.Count ? ps[args.IndexOf(a)][0] : null);
                if (pn != null && scope.TryGetValue(pn, out var v) && vars.ContainsKey(a.callerVar)) vars[a.callerVar].Value = v.Value;
            }
            return ret;
        }

        Dictionary<string, Variable> lastProcScope;

        /// <summary>An RPC call of a stored procedure by name (CommandType.StoredProcedure).</summary>
        public List<Output> ExecuteProcedureRpc(string procName, IList<ParamIn> parameters, out Dictionary<string, Variable> finalVars, out int returnStatus)
        {
            outputs = new List<Output>();
            vars = new Dictionary<string, Variable>(StringComparer.OrdinalIgnoreCase);
            finalVars = new Dictionary<string, Variable>(StringComparer.OrdinalIgnoreCase);
            returnStatus = 0;
            try
            {
                CheckCaches();
                var parts = TokenUtil.ReadName(Tokenizer.Tokenize(procName), 0, out _);
                string db = parts.Count >= 3 ? parts[parts.Count - 3] : null;
                var r = ExecProcedure(db, parts[parts.Count - 1], parameters.Select(p => (p.Name, (string)null, p.Value, p.Output)).ToList(), false);
                returnStatus = (int)SqlValues.ToLong(r ?? 0L);
                if (lastProcScope != null) finalVars = lastProcScope;
            }
            catch (SqlError e) { AddError(e); returnStatus = -6; }
            catch (Exception e) when (!(e is OutOfMemoryException))
            {
                Console.Error.WriteLine("[sqlstub] internal error: " + e);
                AddError(new SqlError(50000, e.Message));
            }
            var o = outputs;
            outputs = null;
            return o;
        }

        // ------------------------------------------------------------------ BACKUP / RESTORE

        string ArgText(List<Tok> e) => SqlValues.ToText(EvalScalar(e));

        /// <summary>A Windows path (C:\x\y.bak) becomes DATA/drives/c/x/y.bak; a relative one lies in the data folder.</summary>
        string MapPath(string p)
        {
            p = p.Replace('\\', '/');
            if (p.Length >= 2 && p[1] == ':' && char.IsLetter(p[0]))
                p = Path.Combine(Path.GetFullPath(opt.DataDir), "drives", char.ToLowerInvariant(p[0]).ToString(), p.Substring(2).TrimStart('/'));
            else if (p.StartsWith("//"))
                p = Path.Combine(Path.GetFullPath(opt.DataDir), "unc", p.TrimStart('/'));
            else if (!Path.IsPathRooted(p))
                p = Path.Combine(Path.GetFullPath(opt.DataDir), p);
            return p;
        }

        void ExecBackupRestore(List<Tok> t)
        {
            bool backup = t[0].Is("BACKUP");
            int i = 1;
            if (!backup && t[i].Is("VERIFYONLY") || !backup && (t[i].Is("FILELISTONLY") || t[i].Is("HEADERONLY") || t[i].Is("LABELONLY")))
            {
                string mode = t[i].Text.ToUpperInvariant();
                int dk = t.FindIndex(x => x.Is("DISK"));
                string file = MapPath(ArgText(DiskExpr(t, dk)));
                VerifyBackup(file);
                if (mode == "FILELISTONLY")
                {
                    var rs = new ResultSetOut();
                    rs.Columns.Add(new ResultColumn { Name = "LogicalName", Type = new ColType { Kind = ColKind.NVarChar, Length = 128 } });
                    rs.Columns.Add(new ResultColumn { Name = "PhysicalName", Type = new ColType { Kind = ColKind.NVarChar, Length = 260 } });
                    rs.Columns.Add(new ResultColumn { Name = "Type", Type = new ColType { Kind = ColKind.NVarChar, Length = 1 } });
                    rs.Rows.Add(new object[] { Path.GetFileNameWithoutExtension(file), file, "D" });
                    outputs.Add(rs);
                }
                outputs.Add(new InfoOut { Message = "The backup set on file 1 is valid." });
                Done(null, 0);
                return;
            }
            if (!(t[i].Is("DATABASE") || t[i].Is("LOG"))) throw new SqlError(102, "Incorrect syntax near '" + t[i].Text + "'.");
            i++;
            string db = t[i].Kind == TokKind.Var ? ArgText(new List<Tok> { t[i] }) : t[i].Name;
            int diskIdx = t.FindIndex(x => x.Is("DISK"));
            if (diskIdx < 0) throw new SqlError(102, "Incorrect syntax: DISK = expected.");
            string path = MapPath(ArgText(DiskExpr(t, diskIdx)));
            if (backup)
            {
                if (tranCount > 0) throw new SqlError(3021, "Cannot perform a backup or restore operation within a transaction.");
                Directory.CreateDirectory(Path.GetDirectoryName(path));
                if (File.Exists(path)) File.Delete(path);
                string schema = SchemaOf(db.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase) ? null : db);
                Raw($"VACUUM {schema} INTO {Lit(path)}");
                outputs.Add(new InfoOut { Number = 3014, Message = "BACKUP DATABASE successfully processed." });
            }
            else
            {
                if (tranCount > 0) throw new SqlError(3021, "Cannot perform a backup or restore operation within a transaction.");
                VerifyBackup(path);
                using (var src = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, Mode = SqliteOpenMode.ReadOnly, Pooling = false }.ToString()))
                {
                    src.Open();
                    if (db.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase)) src.BackupDatabase(conn, "main", "main");
                    else if (attached.Contains(db)) src.BackupDatabase(conn, db, "main");
                    else
                    {
                        using (var dst = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = DbPath(db, true), Mode = SqliteOpenMode.ReadWriteCreate, Pooling = false }.ToString()))
                        {
                            dst.Open();
                            src.BackupDatabase(dst);
                        }
                    }
                }
                SchemaChanged();
                outputs.Add(new InfoOut { Number = 3014, Message = "RESTORE DATABASE successfully processed." });
            }
            Done(null, 0);
        }

        static List<Tok> DiskExpr(List<Tok> t, int diskIdx)
        {
            int s = diskIdx + 1;
            if (s < t.Count && t[s].IsOp("=")) s++;
            int e = s;
            while (e < t.Count && !t[e].Is("WITH") && !t[e].IsOp(",") && !t[e].IsOp(";")) e++;
            return t.GetRange(s, e - s);
        }

        static void VerifyBackup(string file)
        {
            if (!File.Exists(file)) throw new SqlError(3201, "Cannot open backup device '" + file + "'. Operating system error 2(The system cannot find the file specified.).");
            try
            {
                using (var c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = file, Mode = SqliteOpenMode.ReadOnly, Pooling = false }.ToString()))
                {
                    c.Open();
                    using (var cmd = c.CreateCommand())
                    {
                        cmd.CommandText = "PRAGMA quick_check";
                        if (!"ok".Equals(cmd.ExecuteScalar() as string)) throw new SqlError(3241, "The media family on device '" + file + "' is incorrectly formed.");
                    }
                }
            }
            catch (SqliteException)
            {
                throw new SqlError(3241, "The media family on device '" + file + "' is incorrectly formed. SQL Server cannot process this media family.");
            }
        }
    }
}
