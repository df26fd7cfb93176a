// Stand-in for Microsoft SQL Server: the database engine of one client connection. It runs T-SQL batches against
// SQLite files (one per database in the data folder; other databases attached for three-part names), keeps the
// connection's state (current database, variables, transaction, NOCOUNT) and returns typed results.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using Microsoft.Data.Sqlite;
using SQLitePCL;

namespace SqlServerStub.Sql
{
    public sealed class ServerOptions
    {
        public int Port = 1433;
        public string DataDir = "data";
        public bool Verbose;
        public int Lcid = 0x0401; // Arabic_CI_AS: the collation whose code page varchar/text parameters use
    }

    public sealed partial class Engine : ITranslatorContext, IDisposable
    {
        public static class ServerInfo
        {
            public const byte Major = 13, Minor = 0;
            public const ushort Build = 4001;
            public const string ProductVersion = "13.0.4001.0";
            public const string VersionText = "Microsoft SQL Server 2016 (SP1) - 13.0.4001.0 (X64) (SQLite stand-in)";
        }

        static long schemaVersion;
        static readonly object FileLock = new object();

        readonly ServerOptions opt;
        SqliteConnection conn;
        public string CurrentDb { get; private set; }
        readonly HashSet<string> attached = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        int tranCount;
        long rowCount;
        long tranId = 0x1000;
        byte[] tranDescriptor = new byte[8];
        public bool NoCount, FmtOnly, BrowseMode;
        Dictionary<string, Variable> vars = new Dictionary<string, Variable>(StringComparer.OrdinalIgnoreCase);
        List<Output> outputs;
        SqlError lastError;

        // caches, valid while cacheVersion == schemaVersion
        long cacheVersion = -1;
        readonly Dictionary<string, Dictionary<string, string>> columnCache = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<string, Dictionary<string, (string kind, string parms, string body)>> objectCache = new Dictionary<string, Dictionary<string, (string, string, string)>>(StringComparer.OrdinalIgnoreCase);
        readonly HashSet<string> tempViews = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        public int TranCount => tranCount;
        public long RowCount => rowCount;
        public byte[] TranDescriptor => tranCount > 0 ? tranDescriptor : new byte[8];

        public Engine(ServerOptions opt, string database)
        {
            this.opt = opt;
            Directory.CreateDirectory(opt.DataDir);
            Open(string.IsNullOrEmpty(database) ? "master" : database);
        }

        public void Dispose()
        {
            try { conn?.Dispose(); } catch { }
            conn = null;
        }

        /// <summary>Stops the statement running now (a client's attention/cancel); safe from another thread.</summary>
        public void Interrupt()
        {
            try { var c = conn; if (c != null) raw.sqlite3_interrupt(c.Handle); } catch (Exception) { }
        }

        void Log(string s)
        {
            if (opt.Verbose) Console.Error.WriteLine(s);
        }

        // ------------------------------------------------------------------ database files

        public static bool ValidName(string db) =>
            !string.IsNullOrWhiteSpace(db) && db.Length <= 128 && db.IndexOfAny(Path.GetInvalidFileNameChars()) < 0 && db != "." && db != "..";

        string DbPath(string db, bool create)
        {
            if (!ValidName(db)) throw new SqlError(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly.");
            lock (FileLock)
            {
                foreach (var f in Directory.GetFiles(opt.DataDir, "*.db"))
                    if (Path.GetFileNameWithoutExtension(f).Equals(db, StringComparison.OrdinalIgnoreCase)) return f;
                if (!create) return null;
                return Path.Combine(opt.DataDir, db + ".db");
            }
        }

        public IEnumerable<string> DatabaseNames()
        {
            lock (FileLock)
                return Directory.GetFiles(opt.DataDir, "*.db").Select(Path.GetFileNameWithoutExtension).OrderBy(x => x, StringComparer.OrdinalIgnoreCase).ToList();
        }

        /// <summary>Database ids as sys.databases numbers them: the system databases, then the others by name.</summary>
        public List<string> DatabaseIds()
        {
            var system = new[] { "master", "tempdb", "model", "msdb" };
            return system.Concat(DatabaseNames().Where(x => !system.Contains(x, StringComparer.OrdinalIgnoreCase))).ToList();
        }

        long? DatabaseId(string name)
        {
            int i = name == null ? -1 : DatabaseIds().FindIndex(x => x.Equals(name.Trim('[', ']'), StringComparison.OrdinalIgnoreCase));
            return i < 0 ? null : i + 1;
        }

        void Open(string db)
        {
            string path = DbPath(db, true);
            var old = conn;
            var c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, Mode = SqliteOpenMode.ReadWriteCreate, Pooling = false, DefaultTimeout = 30 }.ToString());
            c.Open();
            Functions.Register(c, () => CurrentDb);
            c.CreateFunction("lower", (object s) => Functions.Case(s, false, opt.Lcid));
            c.CreateFunction("upper", (object s) => Functions.Case(s, true, opt.Lcid));
            c.CreateFunction("error_message", () => lastError?.Message);
            c.CreateFunction("error_number", () => (long)(lastError?.Number ?? 0));
            c.CreateFunction("error_severity", () => (long)(lastError?.Class ?? 0));
            c.CreateFunction("error_state", () => 1L);
            c.CreateFunction("error_line", () => 1L);
            c.CreateFunction("error_procedure", () => (string)null);
            c.CreateFunction("tds_db_id", () => DatabaseId(CurrentDb));
            c.CreateFunction("tds_db_id", (string name) => DatabaseId(name));
            c.CreateFunction("tds_db_name", (long? id) => id == null ? null : DatabaseIds().ElementAtOrDefault((int)id.Value - 1));
            conn = c;
            Raw("PRAGMA busy_timeout = 30000");
            Raw("PRAGMA journal_mode = WAL");
            EnsureObjectTable("main");
            old?.Dispose();
            attached.Clear();
            tempViews.Clear();
            CurrentDb = Path.GetFileNameWithoutExtension(path);
        }

        void EnsureObjectTable(string schema)
        {
            Raw($"CREATE TABLE IF NOT EXISTS {schema}.__tds_objects (name TEXT NOT NULL COLLATE NOCASE, kind TEXT NOT NULL, params TEXT, body TEXT, PRIMARY KEY (name, kind))");
        }

        static string Q(string name) => "\"" + name.Replace("\"", "\"\"") + "\"";
        static string Lit(string s) => "'" + s.Replace("'", "''") + "'";

        /// <summary>Schema name of a database on this connection (main, or its attached name).</summary>
        string SchemaOf(string db)
        {
            if (db == null || db.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase) || db.Equals("main", StringComparison.OrdinalIgnoreCase)) return "main";
            if (db.Equals("temp", StringComparison.OrdinalIgnoreCase)) return "temp";
            Attach(db);
            return Q(db);
        }

        public void Attach(string db)
        {
            if (db == null || db.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase) || attached.Contains(db) || db.Equals("temp", StringComparison.OrdinalIgnoreCase)) return;
            if (db.Equals("master", StringComparison.OrdinalIgnoreCase) || db.Equals("tempdb", StringComparison.OrdinalIgnoreCase) || db.Equals("msdb", StringComparison.OrdinalIgnoreCase))
                throw new SqlError(208, "System database '" + db + "' holds no user objects in this server.");
            string path = DbPath(db, false) ?? throw new SqlError(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly.");
            if (tranCount > 0) throw new SqlError(3930, "Database '" + db + "' is first used inside a transaction; reference it once before BEGIN TRANSACTION.");
            Raw($"ATTACH DATABASE {Lit(path)} AS {Q(db)}");
            attached.Add(db);
            try { Raw($"PRAGMA {Q(db)}.journal_mode = WAL"); } catch (SqlError) { }
            EnsureObjectTable(Q(db));
        }

        void CheckCaches()
        {
            long v = Interlocked.Read(ref schemaVersion);
            if (v == cacheVersion) return;
            columnCache.Clear();
            objectCache.Clear();
            foreach (var tv in tempViews.ToList())
                try { Raw("DROP VIEW IF EXISTS temp." + Q(tv)); } catch (SqlError) { }
            tempViews.Clear();
            cacheVersion = v;
        }

        static void SchemaChanged() => Interlocked.Increment(ref schemaVersion);

        // ------------------------------------------------------------------ raw SQLite

        void Raw(string sql)
        {
            Log("  sqlite> " + sql);
            int rc = raw.sqlite3_exec(conn.Handle, sql, null, null, out string err);
            if (rc != raw.SQLITE_OK) throw MapError(err ?? raw.sqlite3_errstr(rc).utf8_to_string(), sql);
        }

        sealed class RawResult
        {
            public List<string> Names = new List<string>();
            public List<string> DeclTypes = new List<string>();
            public List<(string db, string table, string column)> Origins = new List<(string, string, string)>();
            public List<object[]> Rows = new List<object[]>();
            public long Changes;
            public bool IsQuery;
        }

        RawResult RunSql(string sql, IDictionary<string, Variable> bind)
        {
            Log("  sqlite> " + sql);
            var db = conn.Handle;
            int rc = raw.sqlite3_prepare_v2(db, sql, out sqlite3_stmt stmt, out string tail);
            if (rc != raw.SQLITE_OK) throw MapError(raw.sqlite3_errmsg(db).utf8_to_string(), sql);
            using (stmt)
            {
                if (stmt == null || stmt.IsInvalid) return new RawResult();
                int pc = raw.sqlite3_bind_parameter_count(stmt);
                for (int i = 1; i <= pc; i++)
                {
                    string name = raw.sqlite3_bind_parameter_name(stmt, i).utf8_to_string();
                    if (name == null) continue;
                    if (bind == null || !bind.TryGetValue(name, out var v))
                        throw new SqlError(137, "Must declare the scalar variable \"" + name + "\".");
                    BindValue(stmt, i, SqlValues.ToSqlite(v.Value));
                }
                var r = new RawResult();
                int cols = raw.sqlite3_column_count(stmt);
                r.IsQuery = cols > 0;
                for (int i = 0; i < cols; i++)
                {
                    r.Names.Add(raw.sqlite3_column_name(stmt, i).utf8_to_string() ?? "");
                    r.DeclTypes.Add(raw.sqlite3_column_decltype(stmt, i).utf8_to_string());
                    r.Origins.Add((raw.sqlite3_column_database_name(stmt, i).utf8_to_string(), raw.sqlite3_column_table_name(stmt, i).utf8_to_string(),
                        raw.sqlite3_column_origin_name(stmt, i).utf8_to_string()));
                }
                while (true)
                {
                    rc = raw.sqlite3_step(stmt);
                    if (rc == raw.SQLITE_ROW)
                    {
                        var row = new object[cols];
                        for (int i = 0; i < cols; i++)
                        {
                            switch (raw.sqlite3_column_type(stmt, i))
                            {
                                case raw.SQLITE_INTEGER: row[i] = raw.sqlite3_column_int64(stmt, i); break;
                                case raw.SQLITE_FLOAT: row[i] = raw.sqlite3_column_double(stmt, i); break;
                                case raw.SQLITE_TEXT: row[i] = raw.sqlite3_column_text(stmt, i).utf8_to_string(); break;
                                case raw.SQLITE_BLOB: row[i] = raw.sqlite3_column_blob(stmt, i).ToArray(); break;
                                default: row[i] = null; break;
                            }
                        }
                        r.Rows.Add(row);
                        continue;
                    }
                    if (rc == raw.SQLITE_DONE) break;
                    throw MapError(raw.sqlite3_errmsg(db).utf8_to_string(), sql);
                }
                if (!r.IsQuery) r.Changes = raw.sqlite3_changes(db);
                CheckAutocommit();
                return r;
            }
        }

        static void BindValue(sqlite3_stmt stmt, int i, object v)
        {
            switch (v)
            {
                case null: raw.sqlite3_bind_null(stmt, i); break;
                case long l: raw.sqlite3_bind_int64(stmt, i, l); break;
                case double d: raw.sqlite3_bind_double(stmt, i, d); break;
                case byte[] b: raw.sqlite3_bind_blob(stmt, i, b); break;
                default: raw.sqlite3_bind_text(stmt, i, Convert.ToString(v, CultureInfo.InvariantCulture)); break;
            }
        }

        /// <summary>SQLite rolls a transaction back by itself after some errors; the client must hear of it.</summary>
        void CheckAutocommit()
        {
            if (tranCount > 0 && raw.sqlite3_get_autocommit(conn.Handle) != 0)
            {
                tranCount = 0;
                outputs?.Add(new EnvChangeOut { Kind = EnvKind.RollbackTran, OldBytes = tranDescriptor, NewBytes = new byte[0] });
            }
        }

        SqlError MapError(string msg, string sql)
        {
            // every failed statement is logged, so that T-SQL the translator misses shows up in the server's log
            Console.Error.WriteLine("[sqlstub] error: " + msg + "\n  in: " + sql);
            msg = msg ?? "unknown error";
            if (msg == "interrupted") return new SqlError(3617, "The operation was cancelled.", 11);
            if (msg.StartsWith("no such table: ")) return new SqlError(208, "Invalid object name '" + Strip(msg.Substring(15)) + "'.");
            if (msg.StartsWith("no such column: ")) return new SqlError(207, "Invalid column name '" + Strip(msg.Substring(16)) + "'.");
            if (msg.StartsWith("UNIQUE constraint failed: ")) return new SqlError(2627, "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key (" + msg.Substring(26) + ").", 14);
            if (msg.StartsWith("NOT NULL constraint failed: "))
            {
                var c = msg.Substring(28);
                int dot = c.LastIndexOf('.');
                return new SqlError(515, "Cannot insert the value NULL into column '" + c.Substring(dot + 1) + "', table '" + (dot > 0 ? c.Substring(0, dot) : "") + "'; column does not allow nulls.");
            }
            if (msg.StartsWith("table ") && msg.Contains("already exists")) return new SqlError(2714, "There is already an object named '" + Strip(msg.Substring(6, msg.IndexOf(" already") - 6)) + "' in the database.");
            if (msg.Contains("syntax error")) return new SqlError(102, "Incorrect syntax (" + msg + ").");
            if (msg.StartsWith("no such function: ")) return new SqlError(195, "'" + msg.Substring(18) + "' is not a recognized built-in function name.");
            return new SqlError(50000, msg);
        }

        static string Strip(string s) => s.Trim().Trim('"');

        // ------------------------------------------------------------------ batches

        /// <summary>Runs a batch (SQL text with optional parameters) and returns what the client is sent.</summary>
        public List<Output> ExecuteBatch(string sql, IList<ParamIn> parameters, out Dictionary<string, Variable> finalVars)
        {
            outputs = new List<Output>();
            vars = new Dictionary<string, Variable>(StringComparer.OrdinalIgnoreCase);
            if (parameters != null)
                foreach (var p in parameters)
                    vars[p.Name.StartsWith("@") ? p.Name : "@" + p.Name] = new Variable { Type = p.Type, Value = p.Value };
            Log("batch> " + sql);
            try
            {
                CheckCaches();
                foreach (var batch in StatementParser.ParseBatches(sql))
                    ExecList(batch);
            }
            catch (ReturnSignal) { }
            catch (SqlError e) { AddError(e); }
            catch (Exception e) when (!(e is OutOfMemoryException))
            {
                Console.Error.WriteLine("[sqlstub] internal error: " + e);
                AddError(new SqlError(50000, e.Message));
            }
            finalVars = vars;
            var o = outputs;
            outputs = null;
            return o;
        }

        void AddError(SqlError e)
        {
            lastError = e;
            outputs.Add(new ErrorOut { Number = e.Number, Message = e.Message, Class = e.Class });
        }

        sealed class ReturnSignal : Exception { public object Value; }
        sealed class BreakSignal : Exception { }
        sealed class ContinueSignal : Exception { }

        void ExecList(List<Stmt> list)
        {
            foreach (var s in list) Exec(s);
        }

        void Exec(Stmt s)
        {
            CheckCaches();
            switch (s)
            {
                case BlockStmt b: ExecList(b.Body); break;
                case IfStmt i:
                    if (EvalCondition(i.Cond)) Exec(i.Then);
                    else if (i.Else != null) Exec(i.Else);
                    break;
                case WhileStmt w:
                    for (int n = 0; EvalCondition(w.Cond); n++)
                    {
                        if (n > 1000000) throw new SqlError(50000, "WHILE loop ran too long.");
                        try { Exec(w.Body); }
                        catch (BreakSignal) { break; }
                        catch (ContinueSignal) { }
                    }
                    break;
                case TryStmt t:
                    try { Exec(t.Try); }
                    catch (SqlError e)
                    {
                        lastError = e;
                        if (t.Catch != null) Exec(t.Catch);
                    }
                    break;
                case SimpleStmt ss: ExecSimple(ss.Toks); break;
            }
        }

        bool EvalCondition(List<Tok> cond)
        {
            var toks = new List<Tok> { Tok.W("SELECT"), Tok.W("CASE"), Tok.W("WHEN"), Tok.O("(") };
            toks.AddRange(cond);
            toks.AddRange(new[] { Tok.O(")"), Tok.W("THEN"), Tok.N("1"), Tok.W("ELSE"), Tok.N("0"), Tok.W("END") });
            var r = Query(toks);
            return r.Rows.Count > 0 && r.Rows[0][0] is long l && l == 1;
        }

        object EvalScalar(List<Tok> expr)
        {
            var toks = new List<Tok> { Tok.W("SELECT") };
            toks.AddRange(expr);
            var r = Query(toks);
            return r.Rows.Count > 0 ? r.Rows[0][0] : null;
        }

        RawResult Query(List<Tok> toks, TranslateResult tr = null)
        {
            tr = tr ?? new Translator(this).Translate(toks);
            foreach (var db in tr.Databases) Attach(db);
            return RunSql(tr.Sql, vars);
        }

        void ExecSimple(List<Tok> t)
        {
            if (t.Count == 0) return;
            var f = t[0];
            string w = f.Kind == TokKind.Word ? f.Text.ToUpperInvariant() : "";
            switch (w)
            {
                case "SELECT":
                    if (IsAssignSelect(t)) { AssignSelect(t); return; }
                    RunStatement(t, 0xC1);
                    return;
                case "WITH": RunStatement(t, 0xC1); return;
                case "INSERT": RunStatement(t, 0xC3); return;
                case "UPDATE": RunStatement(t, 0xC5); return;
                case "DELETE": RunStatement(t, 0xC4); return;
                case "SET": ExecSet(t); return;
                case "DECLARE": ExecDeclare(t); return;
                case "CREATE": case "ALTER": case "DROP": ExecDdl(t); return;
                case "TRUNCATE": ExecTruncate(t); return;
                case "USE": Use(t.Count > 1 ? t[1].Text : ""); Done(null, 0); return;
                case "BEGIN": case "COMMIT": case "ROLLBACK": case "SAVE": ExecTran(t); return;
                case "BACKUP": case "RESTORE": ExecBackupRestore(t); return;
                case "EXEC": case "EXECUTE": ExecExec(t); return;
                case "PRINT":
                    outputs.Add(new InfoOut { Message = SqlValues.ToText(EvalScalar(t.GetRange(1, t.Count - 1))) ?? "" });
                    return;
                case "RAISERROR": ExecRaiserror(t); return;
                case "THROW":
                    {
                        if (t.Count == 1) throw lastError ?? new SqlError(50000, "THROW without an error.");
                        var args = TokenUtil.SplitTop(t.GetRange(1, t.Count - 1));
                        var num = SqlValues.ToLong(EvalScalar(args[0]));
                        throw new SqlError((int)num, SqlValues.ToText(EvalScalar(args[1])), 16);
                    }
                case "RETURN": throw new ReturnSignal { Value = t.Count > 1 ? EvalScalar(t.GetRange(1, t.Count - 1)) : null };
                case "BREAK": throw new BreakSignal();
                case "CONTINUE": throw new ContinueSignal();
                case "GRANT": case "DENY": case "REVOKE": case "DBCC": case "CHECKPOINT": case "WAITFOR":
                    Done(null, 0);
                    return;
            }
            if (f.IsOp("(")) { RunStatement(t, 0xC1); return; }
            throw new SqlError(102, "Incorrect syntax near '" + f.Text + "' (statement not supported by the SQL Server stand-in).");
        }

        void Done(long? count, ushort cmd) => outputs.Add(new DoneOut { Count = count, CurCmd = cmd });

        void RunStatement(List<Tok> t, ushort cmd)
        {
            if (FmtOnly && cmd != 0xC1) { Done(null, 0); return; } // SET FMTONLY ON: metadata only, nothing changes
            var tr = new Translator(this).Translate(t);
            foreach (var db in tr.Databases) Attach(db);
            var r = RunSql(tr.Sql, vars);
            if (r.IsQuery)
            {
                if (FmtOnly) r.Rows.Clear();
                var rs = BuildResult(r, tr);
                if (BrowseMode) AddBrowseInfo(rs, r);
                outputs.Add(rs);
                rowCount = r.Rows.Count;
                Done(NoCount ? (long?)null : r.Rows.Count, 0xC1);
            }
            else
            {
                rowCount = r.Changes;
                Done(NoCount ? (long?)null : r.Changes, cmd);
            }
        }

        // ------------------------------------------------------------------ result typing

        ResultSetOut BuildResult(RawResult r, TranslateResult tr)
        {
            var rs = new ResultSetOut();
            int n = r.Names.Count;
            for (int i = 0; i < n; i++)
            {
                ColType type = null;
                string decl = r.DeclTypes[i];
                if (decl != null)
                {
                    if (decl == "INTEGER" && r.Origins[i].table != null)
                        decl = IdentityType(r.Origins[i].db, r.Origins[i].table, r.Origins[i].column) ?? "int";
                    type = ColType.Parse(decl);
                }
                if (type == null && tr != null)
                {
                    string hint = null;
                    if (!tr.OrdinalHints.TryGetValue(i, out hint)) tr.NameHints.TryGetValue(r.Names[i], out hint);
                    if (hint != null) type = ColType.Parse(hint);
                }
                if (type == null && tr != null)
                    foreach (var table in tr.Tables)
                    {
                        var vt = ViewColumnType(table, r.Names[i]);
                        if (vt != null) { type = ColType.Parse(vt); break; }
                    }
                if (type == null) type = InferType(r.Rows, i);
                // convert; a value that does not fit the type turns the column into text
                var converted = new object[r.Rows.Count];
                bool ok = true;
                for (int k = 0; k < r.Rows.Count && ok; k++)
                {
                    try { converted[k] = SqlValues.FromSqlite(r.Rows[k][i], type); }
                    catch (Exception e) when (e is FormatException || e is OverflowException || e is InvalidCastException || e is ArgumentException)
                    { ok = false; }
                }
                if (!ok)
                {
                    type = new ColType { Kind = ColKind.NVarChar, Length = -1 };
                    for (int k = 0; k < r.Rows.Count; k++) converted[k] = SqlValues.ToText(r.Rows[k][i]);
                }
                if (type.Kind == ColKind.NVarChar && type.Length > 0)
                {
                    int max = 0;
                    foreach (var v in converted) if (v is string s && s.Length > max) max = s.Length;
                    if (max > 4000) type = new ColType { Kind = ColKind.NVarChar, Length = -1, Declared = type.Declared };
                    else if (max > type.Length) type = new ColType { Kind = ColKind.NVarChar, Length = 4000, Declared = type.Declared };
                }
                if (type.Kind == ColKind.VarBinary && type.Length > 0)
                {
                    foreach (var v in converted)
                        if (v is byte[] b && b.Length > type.Length) { type = new ColType { Kind = ColKind.VarBinary, Length = -1 }; break; }
                }
                if (type.Kind == ColKind.Decimal)
                {
                    // keep precision large enough for the values
                    foreach (var v in converted)
                        if (v is decimal m)
                        {
                            int digits = Math.Abs(Math.Truncate(m)).ToString(CultureInfo.InvariantCulture).TrimStart('0').Length;
                            if (digits + type.Scale > type.Precision) type = new ColType { Kind = ColKind.Decimal, Precision = 38, Scale = type.Scale };
                        }
                }
                string name = r.Names[i];
                if (tr != null && tr.Unnamed.Contains(i)) name = "";
                else if (tr != null && tr.OrdinalNames.TryGetValue(i, out var n2)) name = n2;
                rs.Columns.Add(new ResultColumn { Name = name, Type = type });
                for (int k = 0; k < r.Rows.Count; k++)
                {
                    if (i == 0) rs.Rows.Add(new object[n]);
                    rs.Rows[k][i] = converted[k];
                }
            }
            return rs;
        }

        /// <summary>Base tables and key columns of a result, for SqlCommandBuilder.</summary>
        void AddBrowseInfo(ResultSetOut rs, RawResult r)
        {
            rs.BaseTables = new List<string>();
            for (int i = 0; i < rs.Columns.Count; i++)
            {
                var (db, table, column) = r.Origins[i];
                var col = rs.Columns[i];
                if (table == null || column == null) { col.IsExpression = true; continue; }
                string key = (db == "main" ? "" : db + ".") + table;
                int idx = rs.BaseTables.FindIndex(x => x.Equals(key, StringComparison.OrdinalIgnoreCase));
                if (idx < 0) { rs.BaseTables.Add(key); idx = rs.BaseTables.Count - 1; }
                col.TableNum = idx + 1;
                col.BaseColumn = column;
                var pk = RunSql($"SELECT pk FROM pragma_table_info({Lit(table)}, {Lit(db ?? "main")}) WHERE name = {Lit(column)} COLLATE NOCASE", null);
                col.IsKey = pk.Rows.Count > 0 && pk.Rows[0][0] is long l && l > 0;
            }
        }

        static ColType InferType(List<object[]> rows, int i)
        {
            bool anyInt = false, anyReal = false, anyText = false, anyBlob = false, allDates = true;
            long min = 0, max = 0;
            foreach (var row in rows)
            {
                var v = row[i];
                switch (v)
                {
                    case null: break;
                    case long l: anyInt = true; min = Math.Min(min, l); max = Math.Max(max, l); break;
                    case double _: anyReal = true; break;
                    case string s:
                        anyText = true;
                        if (allDates && !(s.Length >= 8 && char.IsDigit(s[0]) && SqlValues.TryParseDate(s, out _) && (s.Contains('-') || s.Contains('/'))))
                            allDates = false;
                        break;
                    case byte[] _: anyBlob = true; break;
                }
            }
            if (anyBlob && !anyText && !anyInt && !anyReal) return ColType.Of(ColKind.VarBinary);
            if (anyText)
            {
                if (allDates && !anyInt && !anyReal && !anyBlob) return ColType.Of(ColKind.DateTime);
                return new ColType { Kind = ColKind.NVarChar, Length = 4000 };
            }
            if (anyReal) return ColType.Of(ColKind.Float);
            if (anyInt) return ColType.Of(min < int.MinValue || max > int.MaxValue ? ColKind.BigInt : ColKind.Int);
            return ColType.Of(ColKind.Int);
        }

        string IdentityType(string db, string table, string column)
        {
            if (db == null || table == null || column == null) return null;
            var objs = Objects(db == "main" ? null : db);
            return objs.TryGetValue("ID:" + table + "." + column, out var o) ? o.body : null;
        }

        // ------------------------------------------------------------------ ITranslatorContext

        Dictionary<string, (string kind, string parms, string body)> Objects(string db)
        {
            string key = db ?? CurrentDb;
            if (objectCache.TryGetValue(key, out var d)) return d;
            d = new Dictionary<string, (string, string, string)>(StringComparer.OrdinalIgnoreCase);
            string schema;
            try { schema = SchemaOf(db); } catch (SqlError) { objectCache[key] = d; return d; }
            if (schema == "temp") { objectCache[key] = d; return d; }
            var r = RunSql($"SELECT name, kind, params, body FROM {schema}.__tds_objects", null);
            foreach (var row in r.Rows)
            {
                string kind = (string)row[1];
                string k = kind == "ID" || kind == "P" || kind == "VT" ? kind + ":" + row[0] : (string)row[0];
                d[k] = (kind, row[2] as string, row[3] as string);
            }
            objectCache[key] = d;
            return d;
        }

        public string ResolveView(string db, string name)
        {
            string dbName = db == null || db.Equals("main", StringComparison.OrdinalIgnoreCase) ? CurrentDb : db;
            if (dbName.Equals("temp", StringComparison.OrdinalIgnoreCase)) return null;
            if (db != null && tranCount > 0 && !attached.Contains(db) && !db.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase)) return null;
            Dictionary<string, (string kind, string parms, string body)> objs;
            try { objs = Objects(db); } catch (SqlError) { return null; }
            if (!objs.TryGetValue(name, out var o) || o.kind != "V") return null;
            string temp = dbName + "." + name;
            if (tempViews.Contains(temp)) return temp;
            // build it on this connection as a TEMP view, which may reach other databases
            var tr = new Translator(this) { DefaultDb = dbName };
            var body = Tokenizer.Tokenize(o.body);
            var res = tr.Translate(body);
            foreach (var a in res.Databases) Attach(a);
            tempViews.Add(temp);
            try { Raw($"CREATE TEMP VIEW IF NOT EXISTS {Q(temp)}{(o.parms != null ? "(" + o.parms + ")" : "")} AS {res.Sql}"); }
            catch { tempViews.Remove(temp); throw; }
            return temp;
        }

        public FunctionDef FindFunction(string db, string name)
        {
            Dictionary<string, (string kind, string parms, string body)> objs;
            try { objs = Objects(db); } catch (SqlError) { return null; }
            if (!objs.TryGetValue(name, out var o) || (o.kind != "IF" && o.kind != "FN")) return null;
            var lines = (o.parms ?? "").Split('\n');
            return new FunctionDef
            {
                Db = db ?? CurrentDb,
                Name = name,
                IsTable = o.kind == "IF",
                Params = lines[0].Length == 0 ? new List<string>() : lines[0].Split('|').ToList(),
                ReturnType = lines.Length > 1 && lines[1].Length > 0 ? lines[1] : null,
                Body = Tokenizer.Tokenize(o.body)
            };
        }

        public string ColumnType(TableRef table, string column)
        {
            string schema;
            try
            {
                if (table.Db != null && tranCount > 0 && !attached.Contains(table.Db) && !table.Db.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase) && !table.Db.Equals("temp", StringComparison.OrdinalIgnoreCase)) return null;
                schema = SchemaOf(table.Db);
            }
            catch (SqlError) { return null; }
            string key = schema + "." + table.Name;
            if (!columnCache.TryGetValue(key, out var cols))
            {
                cols = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                try
                {
                    var r = RunSql($"SELECT name, type FROM pragma_table_info({Lit(table.Name)}, {Lit(schema.Trim('"'))})", null);
                    foreach (var row in r.Rows) cols[(string)row[0]] = row[1] as string;
                    if (r.Rows.Count == 0 && schema == "main")
                    {
                        r = RunSql($"SELECT name, type FROM pragma_table_info({Lit(table.Name)}, 'temp')", null);
                        foreach (var row in r.Rows) cols[(string)row[0]] = row[1] as string;
                    }
                }
                catch (SqlError) { }
                columnCache[key] = cols;
            }
            if (!cols.TryGetValue(column, out var type)) return null;
            if (type == "INTEGER") type = IdentityType(table.Db, table.Name, column) ?? "int";
            if (string.IsNullOrEmpty(type)) type = ViewColumnType(table, column);
            return type;
        }

        /// <summary>SQL Server type of a view column kept when the view was made (a view of another database: its
        /// per-connection TEMP view is named db.view).</summary>
        string ViewColumnType(TableRef table, string column)
        {
            string db = table.Db, name = table.Name;
            if (db != null && db.Equals("temp", StringComparison.OrdinalIgnoreCase))
            {
                int dot = name.IndexOf('.');
                if (dot <= 0) return null;
                db = name.Substring(0, dot); name = name.Substring(dot + 1);
            }
            if (db != null && tranCount > 0 && !attached.Contains(db) && !db.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase)) return null;
            Dictionary<string, (string kind, string parms, string body)> objs;
            try { objs = Objects(db == null || db.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase) ? null : db); } catch (SqlError) { return null; }
            return objs.TryGetValue("VT:" + name + "." + column, out var o) ? o.body : null;
        }

        public string VariableType(string name) => vars.TryGetValue(name, out var v) ? v.Type : null;

        // ------------------------------------------------------------------ variables

        static bool IsAssignSelect(List<Tok> t)
        {
            int i = 1;
            if (i < t.Count && (t[i].Is("DISTINCT") || t[i].Is("ALL"))) i++;
            if (i < t.Count && t[i].Is("TOP")) { i++; i = t[i].IsOp("(") ? TokenUtil.MatchParen(t, i) + 1 : i + 1; }
            return i + 1 < t.Count && t[i].Kind == TokKind.Var && (t[i + 1].IsOp("=") || t[i + 1].IsOp("+=") || t[i + 1].IsOp("-="));
        }

        void AssignSelect(List<Tok> t)
        {
            int i = 1;
            var head = new List<Tok> { t[0] };
            if (t[i].Is("DISTINCT") || t[i].Is("ALL")) head.Add(t[i++]);
            if (t[i].Is("TOP")) { int s = i; i++; i = t[i].IsOp("(") ? TokenUtil.MatchParen(t, i) + 1 : i + 1; head.AddRange(t.GetRange(s, i - s)); }
            int end = TokenUtil.FindTop(t, i, "FROM", "WHERE", "GROUP", "ORDER", "HAVING", "UNION");
            if (end < 0) end = t.Count;
            var items = TokenUtil.SplitTop(t.GetRange(i, end - i));
            var targets = new List<string>();
            var sel = new List<Tok>(head);
            for (int k = 0; k < items.Count; k++)
            {
                var it = items[k];
                if (it.Count < 3 || it[0].Kind != TokKind.Var) throw new SqlError(141, "A SELECT statement that assigns a value to a variable must not be combined with data-retrieval operations.");
                targets.Add(it[0].Text);
                if (k > 0) sel.Add(Tok.O(","));
                if (it[1].IsOp("+=") || it[1].IsOp("-="))
                {
                    sel.Add(it[0]); sel.Add(Tok.O(it[1].Text.Substring(0, 1))); sel.Add(Tok.O("("));
                    sel.AddRange(it.GetRange(2, it.Count - 2)); sel.Add(Tok.O(")"));
                }
                else sel.AddRange(it.GetRange(2, it.Count - 2));
            }
            sel.AddRange(t.GetRange(end, t.Count - end));
            var r = Query(sel);
            if (r.Rows.Count > 0)
            {
                var last = r.Rows[r.Rows.Count - 1];
                for (int k = 0; k < targets.Count; k++) SetVar(targets[k], last[k]);
            }
            rowCount = r.Rows.Count;
            Done(NoCount ? (long?)null : r.Rows.Count, 0xC1);
        }

        void SetVar(string name, object sqliteValue)
        {
            if (!vars.TryGetValue(name, out var v)) throw new SqlError(137, "Must declare the scalar variable \"" + name + "\".");
            var ct = ColType.Parse(v.Type);
            if (ct == null) { v.Value = sqliteValue; return; }
            try { v.Value = SqlValues.FromSqlite(sqliteValue, ct); }
            catch (Exception e) when (e is FormatException || e is OverflowException)
            { throw new SqlError(245, "Conversion failed when converting the value to data type " + v.Type + "."); }
        }

        void ExecSet(List<Tok> t)
        {
            if (t.Count >= 3 && t[1].Kind == TokKind.Var)
            {
                var op = t[2];
                var expr = t.GetRange(3, t.Count - 3);
                if (op.IsOp("+=") || op.IsOp("-=") || op.IsOp("*=") || op.IsOp("/="))
                {
                    var e = new List<Tok> { t[1], Tok.O(op.Text.Substring(0, 1)), Tok.O("(") };
                    e.AddRange(expr); e.Add(Tok.O(")"));
                    expr = e;
                }
                else if (!op.IsOp("=")) throw new SqlError(102, "Incorrect syntax near '" + op.Text + "'.");
                SetVar(t[1].Text, EvalScalar(expr));
                return;
            }
            if (t.Count >= 3 && t[1].Is("NOCOUNT"))
            {
                NoCount = t[2].Is("ON");
                return;
            }
            if (t.Count >= 3 && t[1].Is("FMTONLY")) { FmtOnly = t[2].Is("ON"); return; }
            if (t.Count >= 3 && t[1].Is("NO_BROWSETABLE")) { BrowseMode = t[2].Is("ON"); return; }
            // SET ANSI_NULLS, QUOTED_IDENTIFIER, DATEFORMAT, TRANSACTION ISOLATION LEVEL, IDENTITY_INSERT, ...: no effect here
        }

        void ExecDeclare(List<Tok> t)
        {
            foreach (var part in TokenUtil.SplitTop(t.GetRange(1, t.Count - 1)))
            {
                if (part.Count < 2 || part[0].Kind != TokKind.Var) throw new SqlError(102, "Incorrect syntax in DECLARE.");
                int i = 1;
                if (part[i].Is("AS")) i++;
                if (part[i].Is("TABLE") || part[i].Is("CURSOR")) throw new SqlError(50000, "DECLARE of TABLE/CURSOR variables is not supported by the SQL Server stand-in.");
                int eq = part.FindIndex(i, k => k.IsOp("="));
                var typeToks = part.GetRange(i, (eq < 0 ? part.Count : eq) - i);
                vars[part[0].Text] = new Variable { Type = TokenUtil.TypeText(typeToks) };
                if (eq >= 0) SetVar(part[0].Text, EvalScalar(part.GetRange(eq + 1, part.Count - eq - 1)));
            }
        }

        void ExecRaiserror(List<Tok> t)
        {
            var inner = t.Count > 2 && t[1].IsOp("(") ? t.GetRange(2, TokenUtil.MatchParen(t, 1) - 2) : t.GetRange(1, t.Count - 1);
            var args = TokenUtil.SplitTop(inner);
            string msg = SqlValues.ToText(EvalScalar(args[0])) ?? "";
            int sev = args.Count > 1 ? (int)SqlValues.ToLong(EvalScalar(args[1])) : 16;
            for (int a = 3; a < args.Count; a++)
            {
                int pos = msg.IndexOf('%');
                if (pos < 0 || pos + 1 >= msg.Length) break;
                msg = msg.Substring(0, pos) + SqlValues.ToText(EvalScalar(args[a])) + msg.Substring(pos + 2);
            }
            if (sev > 10) throw new SqlError(50000, msg, (byte)Math.Min(sev, 18));
            outputs.Add(new InfoOut { Number = 50000, Message = msg });
        }

        // ------------------------------------------------------------------ USE, transactions

        public void Use(string db)
        {
            if (db.Equals(CurrentDb, StringComparison.OrdinalIgnoreCase)) return;
            if (tranCount > 0) throw new SqlError(3902, "USE is not allowed inside a transaction in the SQL Server stand-in.");
            if (DbPath(db, false) == null) throw new SqlError(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly.");
            string old = CurrentDb;
            Open(db);
            outputs?.Add(new EnvChangeOut { Kind = EnvKind.Database, NewValue = CurrentDb, OldValue = old });
        }

        /// <summary>Resets the state when a pooled connection is reused.</summary>
        public void Reset(string loginDb)
        {
            if (tranCount > 0) { try { Raw("ROLLBACK"); } catch (SqlError) { } tranCount = 0; }
            NoCount = FmtOnly = BrowseMode = false;
            if (!CurrentDb.Equals(loginDb, StringComparison.OrdinalIgnoreCase)) Open(loginDb);
        }

        public List<Output> BeginTran(string name = null)
        {
            var o = new List<Output>();
            if (tranCount == 0)
            {
                Raw("BEGIN");
                savepointNames.Clear();
                tranId++;
                tranDescriptor = BitConverter.GetBytes(tranId);
                o.Add(new EnvChangeOut { Kind = EnvKind.BeginTran, NewBytes = tranDescriptor, OldBytes = new byte[0] });
            }
            tranCount++;
            return o;
        }

        public List<Output> CommitTran()
        {
            var o = new List<Output>();
            if (tranCount == 0) throw new SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (tranCount == 1)
            {
                Raw("COMMIT");
                o.Add(new EnvChangeOut { Kind = EnvKind.CommitTran, OldBytes = tranDescriptor, NewBytes = new byte[0] });
            }
            tranCount--;
            return o;
        }

        public List<Output> RollbackTran(string savepoint = null)
        {
            var o = new List<Output>();
            if (tranCount == 0) throw new SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (!string.IsNullOrEmpty(savepoint))
            {
                Raw("ROLLBACK TO " + Q(savepoint));
                return o;
            }
            if (raw.sqlite3_get_autocommit(conn.Handle) == 0) Raw("ROLLBACK");
            tranCount = 0;
            o.Add(new EnvChangeOut { Kind = EnvKind.RollbackTran, OldBytes = tranDescriptor, NewBytes = new byte[0] });
            return o;
        }

        public List<Output> SaveTran(string name)
        {
            if (tranCount == 0) throw new SqlError(628, "Cannot issue SAVE TRANSACTION when there is no active transaction.");
            Raw("SAVEPOINT " + Q(name ?? "sp"));
            savepointNames.Add(name ?? "sp");
            return new List<Output>();
        }

        void ExecTran(List<Tok> t)
        {
            var w = t[0].Text.ToUpperInvariant();
            int i = 1;
            if (i < t.Count && (t[i].Is("TRAN") || t[i].Is("TRANSACTION") || t[i].Is("WORK"))) i++;
            else if (w == "BEGIN" && i < t.Count && t[i].Is("DISTRIBUTED")) i += 2;
            string name = i < t.Count && (t[i].IsName || t[i].Kind == TokKind.Var) ? (t[i].Kind == TokKind.Var ? SqlValues.ToText(vars.TryGetValue(t[i].Text, out var v) ? v.Value : null) : t[i].Text) : null;
            switch (w)
            {
                case "BEGIN": outputs.AddRange(BeginTran(name)); break;
                case "COMMIT": outputs.AddRange(CommitTran()); break;
                case "ROLLBACK": outputs.AddRange(RollbackTran(name != null && name != "" && tranCount > 0 && IsSavepoint(name) ? name : null)); break;
                case "SAVE": outputs.AddRange(SaveTran(name)); break;
            }
            Done(null, 0);
        }

        readonly HashSet<string> savepointNames = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        public bool IsSavepoint(string name) => !string.IsNullOrEmpty(name) && savepointNames.Contains(name);
    }
}
