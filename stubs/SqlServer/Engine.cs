// Stand-in for Microsoft SQL Server (stubs/SqlServer): runs T-SQL batches, procedures and
// sp_executesql on a SQLite database file (Mono.Data.Sqlite), one file per database name.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    public class Var { public SqlType Type; public object Value; public bool Output; }
    public class Column { public string Name; public SqlType Type; }

    public interface ISink
    {
        void Result(List<Column> cols, List<object[]> rows);
        void Done(bool inProc, int curCmd, long count, bool hasCount);
    }

    class NullSink : ISink
    {
        public void Result(List<Column> cols, List<object[]> rows) { }
        public void Done(bool inProc, int curCmd, long count, bool hasCount) { }
    }

    class ReturnSignal : Exception { }

    abstract class Stmt { }
    class Simple : Stmt { public int S, E; }
    class Block : Stmt { public List<Stmt> List = new List<Stmt>(); public Block Catch; }
    class IfStmt : Stmt { public int S, E; public Stmt Then, Else; public bool Loop; }
    class Routine : Stmt { public int S, E; }

    /// <summary>Splits a T-SQL batch into statements (T-SQL needs no semicolons between them).</summary>
    class Parser
    {
        readonly List<Tok> t; int p;
        static readonly HashSet<string> starters = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "SELECT", "INSERT", "UPDATE", "DELETE", "DECLARE", "SET", "IF", "BEGIN", "END", "EXEC", "EXECUTE", "CREATE", "DROP", "ALTER",
          "RETURN", "PRINT", "TRUNCATE", "WHILE", "COMMIT", "ROLLBACK", "ELSE", "RAISERROR", "GO", "USE", "SAVE" };

        public Parser(List<Tok> toks) { t = toks; }

        public List<Stmt> ParseAll()
        {
            var l = new List<Stmt>();
            while (p < t.Count) { if (t[p].IsOp(";")) { p++; continue; } l.Add(ParseStmt()); }
            return l;
        }

        bool W(int i, string w) { return i < t.Count && Lexer.W(t[i], w); }

        Stmt ParseStmt()
        {
            while (p < t.Count && t[p].IsOp(";")) p++;
            if (p >= t.Count) return new Block();
            if (W(p, "BEGIN") && !W(p + 1, "TRAN") && !W(p + 1, "TRANSACTION") && !W(p + 1, "DISTRIBUTED"))
            {
                p++; bool isTry = W(p, "TRY"); if (isTry) p++;
                var b = ParseUntilEnd();
                if (isTry && W(p, "TRY")) p++;
                if (isTry && W(p, "BEGIN") && W(p + 1, "CATCH")) { p += 2; b.Catch = ParseUntilEnd(); if (W(p, "CATCH")) p++; }
                return b;
            }
            if (W(p, "IF") || W(p, "WHILE"))
            {
                var st = new IfStmt { Loop = W(p, "WHILE") }; p++; st.S = p; p = End(p, null); st.E = p;
                st.Then = ParseStmt();
                int q = p; while (q < t.Count && t[q].IsOp(";")) q++;
                if (!st.Loop && W(q, "ELSE")) { p = q + 1; st.Else = ParseStmt(); }
                return st;
            }
            if ((W(p, "CREATE") || W(p, "ALTER")) && (W(p + 1, "PROCEDURE") || W(p + 1, "PROC") || W(p + 1, "VIEW") || W(p + 1, "FUNCTION") || W(p + 1, "TRIGGER")))
            { var r = new Routine { S = p, E = t.Count }; p = t.Count; return r; }
            int s = p; p = End(p + 1, t[s].S.ToUpperInvariant());
            return new Simple { S = s, E = p };
        }

        Block ParseUntilEnd()
        {
            var b = new Block();
            while (p < t.Count && !W(p, "END")) { if (t[p].IsOp(";")) { p++; continue; } b.List.Add(ParseStmt()); }
            p++;
            return b;
        }

        /// <summary>End of a statement (or of an IF condition when kind is null) starting before i.</summary>
        int End(int i, string kind)
        {
            int d = 0, cases = 0; bool values = false, select = false, set = false;
            for (; i < t.Count; i++)
            {
                var k = t[i];
                if (k.IsOp("(")) { d++; continue; }
                if (k.IsOp(")")) { d--; continue; }
                if (d > 0) continue;
                if (k.IsOp(";")) return i;
                if (k.K != TK.Word) continue;
                string w = k.S.ToUpperInvariant(), prev = i > 0 && t[i - 1].K == TK.Word ? t[i - 1].S.ToUpperInvariant() : "";
                if (w == "CASE") { cases++; continue; }
                if (w == "END" && cases > 0) { cases--; continue; }
                if (w == "ELSE" && cases > 0) continue;
                if (w == "VALUES") values = true;
                if (!starters.Contains(w)) continue;
                if (kind == null) return i;
                switch (w)
                {
                    case "SELECT":
                        if (prev == "UNION" || prev == "ALL" || prev == "EXCEPT" || prev == "INTERSECT" || prev == "FOR") continue;
                        if (kind == "INSERT" && !values && !select) { select = true; continue; }
                        return i;
                    case "SET":
                        if ((kind == "UPDATE" || kind == "ALTER") && !set) { set = true; continue; }
                        return i;
                    case "INSERT": case "UPDATE": case "DELETE":
                        if (prev == "ON" || prev == "FOR" || prev == "AFTER" || prev == "OF" || t[i - 1].IsOp(",")) continue;
                        return i;
                    case "EXEC": case "EXECUTE":
                        if (kind == "INSERT" && !values && !select) continue;
                        return i;
                    case "DROP": if (kind == "ALTER") continue; return i;
                    case "IF": if (prev == "TABLE" || prev == "VIEW" || prev == "INDEX" || prev == "PROCEDURE" || prev == "PROC") continue; return i;
                    case "SAVE": case "USE": if (kind == "BEGIN" || kind == "COMMIT") continue; return i;
                    default: return i;
                }
            }
            return i;
        }
    }

    /// <summary>One client connection's view of a database: a SQLite connection and the T-SQL interpreter.</summary>
    public class SqlSession : IDisposable
    {
        public static string DataDir = "data", SchemaDir = "db";
        static readonly object createLock = new object();
        public readonly object Gate = new object();
        SqliteConnection conn;
        public string DbName;
        public int TranCount;
        long rowCount;
        bool noCount;

        public SqlSession(string dbName)
        {
            DbName = string.IsNullOrEmpty(dbName) ? "master" : dbName;
            if (DbName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 || DbName.StartsWith(".")) throw new SqlError(4060, "Invalid database name \"" + DbName + "\".");
            Directory.CreateDirectory(DataDir);
            string path = Path.Combine(DataDir, DbName.ToLowerInvariant() + ".sqlite");
            lock (createLock)
            {
                bool create = !File.Exists(path);
                conn = new SqliteConnection("Data Source=" + path + ";Version=3;Default Timeout=30;Journal Mode=WAL;Synchronous=Normal");
                conn.Open();
                Pragma("PRAGMA busy_timeout=30000");
                Pragma("PRAGMA foreign_keys=ON"); // as SQL Server, a row still referenced by a FOREIGN KEY is not deleted
                if (create)
                {
                    Pragma("CREATE TABLE IF NOT EXISTS __tds_procs(name TEXT PRIMARY KEY COLLATE NOCASE, params TEXT, body TEXT)");
                    // IDENTITY columns become SQLite's INTEGER PRIMARY KEY: the declared type of those not int is kept here
                    Pragma("CREATE TABLE IF NOT EXISTS __tds_identity(tbl TEXT COLLATE NOCASE, col TEXT COLLATE NOCASE, type TEXT, PRIMARY KEY (tbl, col))");
                    Views();
                    try
                    {
                        // db/*.sql into every database, then db/<database name>/*.sql (sample rows) into that one only
                        if (Directory.Exists(SchemaDir))
                            foreach (var f in Directory.GetFiles(SchemaDir, "*.sql").OrderBy(x => x, StringComparer.Ordinal)
                                .Concat(Directory.GetDirectories(SchemaDir).Where(d => Path.GetFileName(d).Equals(DbName, StringComparison.OrdinalIgnoreCase))
                                    .SelectMany(d => Directory.GetFiles(d, "*.sql").OrderBy(x => x, StringComparer.Ordinal))))
                                foreach (var batch in System.Text.RegularExpressions.Regex.Split(File.ReadAllText(f), @"^\s*GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline | System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                                    if (batch.Trim().Length > 0) Batch(batch, new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase), new NullSink(), false);
                    }
                    catch (Exception ex)
                    {
                        conn.Dispose(); File.Delete(path);
                        throw new SqlError(4060, "Cannot build database \"" + DbName + "\" from " + SchemaDir + ": " + ex.Message);
                    }
                }
                else Views();
            }
        }

        void Pragma(string sql) { using (var c = conn.CreateCommand()) { c.CommandText = sql; c.ExecuteNonQuery(); } }

        void Views()
        {
            string db = Translator.Quote(DbName);
            Pragma("CREATE TEMP VIEW sysobjects AS SELECT name, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS xtype, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS type, rowid AS id, 1 AS uid "
                + "FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' AND name NOT LIKE '\\_\\_tds%' ESCAPE '\\' "
                + "UNION ALL SELECT name, 'P', 'P', 1000000 + rowid, 1 FROM main.__tds_procs");
            Pragma("CREATE TEMP VIEW sys_objects AS SELECT name, id AS object_id, xtype AS type, CASE xtype WHEN 'U' THEN 'USER_TABLE' WHEN 'V' THEN 'VIEW' ELSE 'SQL_STORED_PROCEDURE' END AS type_desc, 1 AS schema_id FROM sysobjects");
            Pragma("CREATE TEMP VIEW sys_tables AS SELECT name, object_id, schema_id FROM sys_objects WHERE type = 'U'");
            Pragma("CREATE TEMP VIEW sys_views AS SELECT name, object_id, schema_id FROM sys_objects WHERE type = 'V'");
            Pragma("CREATE TEMP VIEW sys_procedures AS SELECT name, object_id, schema_id FROM sys_objects WHERE type = 'P'");
            Pragma("CREATE TEMP VIEW INFORMATION_SCHEMA_TABLES AS SELECT " + db + " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, CASE xtype WHEN 'U' THEN 'BASE TABLE' ELSE 'VIEW' END AS TABLE_TYPE FROM sysobjects WHERE xtype IN ('U','V')");
            Pragma("CREATE TEMP VIEW INFORMATION_SCHEMA_VIEWS AS SELECT TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME FROM INFORMATION_SCHEMA_TABLES WHERE TABLE_TYPE = 'VIEW'");
            Pragma("CREATE TEMP VIEW INFORMATION_SCHEMA_COLUMNS AS SELECT " + db + " AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, m.name AS TABLE_NAME, c.name AS COLUMN_NAME, c.cid + 1 AS ORDINAL_POSITION, "
                + "c.dflt_value AS COLUMN_DEFAULT, CASE WHEN c.\"notnull\" THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, lower(substr(c.type, 1, instr(c.type || '(', '(') - 1)) AS DATA_TYPE "
                + "FROM main.sqlite_master m, pragma_table_info(m.name) c WHERE m.type IN ('table','view') AND m.name NOT LIKE 'sqlite%' AND m.name NOT LIKE '\\_\\_tds%' ESCAPE '\\'");
            Pragma("CREATE TEMP VIEW INFORMATION_SCHEMA_ROUTINES AS SELECT " + db + " AS ROUTINE_CATALOG, 'dbo' AS ROUTINE_SCHEMA, name AS ROUTINE_NAME, 'PROCEDURE' AS ROUTINE_TYPE FROM main.__tds_procs");
            Pragma("CREATE TEMP TABLE sys_databases(name TEXT COLLATE NOCASE, database_id INTEGER)");
            int id = 1;
            foreach (var f in new[] { "master" }.Concat(Directory.GetFiles(DataDir, "*.sqlite").Select(Path.GetFileNameWithoutExtension)).Distinct(StringComparer.OrdinalIgnoreCase))
                Pragma("INSERT INTO sys_databases VALUES (" + Translator.Quote(f) + ", " + id++ + ")");
        }

        public void Dispose()
        {
            try { if (TranCount > 0) Pragma("ROLLBACK"); } catch { }
            conn.Dispose();
        }

        /// <summary>A pooled connection reused by the client (TDS reset flag): as a new session.</summary>
        public void Reset()
        {
            noCount = false;
            if (TranCount > 0) Rollback();
        }

        // ---- transactions (also used by the TDS transaction manager requests)
        public void Begin() { if (TranCount == 0) Pragma("BEGIN IMMEDIATE"); TranCount++; }
        public void Commit()
        {
            if (TranCount == 0) throw new SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (--TranCount == 0) Pragma("COMMIT");
        }
        public void Rollback()
        {
            if (TranCount == 0) throw new SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            // ROLLBACK always rolls back the whole transaction here, even when it names a
            // savepoint; SQL Server then rolls back only to that savepoint.
            TranCount = 0; Pragma("ROLLBACK");
        }

        // ---- entry points
        public void Batch(string sql, Dictionary<string, Var> vars, ISink sink, bool inProc)
        {
            var t = Joins.Nest(Lexer.Tokenize(sql));
            var c = new Ctx { T = t, Src = sql, Vars = vars, Sink = sink, InProc = inProc };
            try { foreach (var st in new Parser(t).ParseAll()) Run(st, c); }
            catch (ReturnSignal) { }
        }

        /// <summary>An RPC: sp_executesql or a stored procedure, with typed parameters by name.</summary>
        public void Rpc(string proc, List<KeyValuePair<string, Var>> args, ISink sink)
        {
            // An sp_reset_connection RPC does nothing here, whereas SQL Server resets the
            // session's state when it receives one.
            if (proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                var vars = NewScope();
                for (int i = 2; i < args.Count; i++) vars[args[i].Key] = args[i].Value;
                Batch(Convert.ToString(args[0].Value.Value), vars, sink, false);
            }
            else if (proc.Equals("sp_reset_connection", StringComparison.OrdinalIgnoreCase)) { }
            else CallProc(proc, args, sink);
        }

        static Dictionary<string, Var> NewScope() { return new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase); }

        class Ctx
        {
            public List<Tok> T; public string Src; public Dictionary<string, Var> Vars; public ISink Sink; public bool InProc;
            public Translator Tr(SqlSession s)
            {
                var vars = Vars;
                return new Translator { DbName = s.DbName, IsStringVar = v => { Var x; return vars.TryGetValue(v, out x) && x.Type.IsText; } };
            }
        }

        void Run(Stmt st, Ctx c)
        {
            if (st is Block)
            {
                var b = (Block)st;
                try { foreach (var x in b.List) Run(x, c); }
                catch (SqlError) when (b.Catch != null) { Run(b.Catch, c); }
                catch (SqliteException) when (b.Catch != null) { Run(b.Catch, c); }
            }
            else if (st is IfStmt)
            {
                var f = (IfStmt)st;
                int guard = 0;
                // WHILE stops after a million runs of its body even if the condition still holds;
                // SQL Server has no such cap.
                if (f.Loop) { while (Cond(c, f.S, f.E) && guard++ < 1000000) Run(f.Then, c); }
                else if (Cond(c, f.S, f.E)) Run(f.Then, c);
                else if (f.Else != null) Run(f.Else, c);
            }
            else if (st is Routine) CreateRoutine(c, ((Routine)st).S, ((Routine)st).E);
            else RunSimple(c, ((Simple)st).S, ((Simple)st).E);
        }

        bool Cond(Ctx c, int s, int e)
        {
            object v = Scalar(c, "SELECT CASE WHEN " + c.Tr(this).Tr(c.T, s, e) + " THEN 1 ELSE 0 END");
            return v != null && Convert.ToInt64(v) == 1;
        }

        object Scalar(Ctx c, string sql)
        {
            var r = Query(c, sql);
            return r.Item2.Count > 0 ? r.Item2[0][0] : null;
        }

        bool W(Ctx c, int i, int e, string w) { return i < e && Lexer.W(c.T[i], w); }

        void RunSimple(Ctx c, int s, int e)
        {
            var t = c.T; var tr = c.Tr(this);
            string w = t[s].S.ToUpperInvariant();
            switch (w)
            {
                case "DECLARE":
                    foreach (var d in Lexer.SplitCommas(t, s + 1, e)) Declare(c, d[0], d[1]);
                    return;
                case "SET":
                    if (s + 1 < e && t[s + 1].K == TK.Var)
                    {
                        Var v = Lookup(c, t[s + 1].S);
                        string op = t[s + 2].S;
                        object val = Scalar(c, "SELECT " + tr.Tr(t, s + 3, e));
                        if (op == "+=") val = v.Type.IsText ? (object)(Convert.ToString(v.Value) + Convert.ToString(val)) : Convert.ToDouble(v.Value) + Convert.ToDouble(val);
                        if (op == "-=") val = Convert.ToDouble(v.Value) - Convert.ToDouble(val);
                        v.Value = v.Type.Coerce(val); rowCount = 1;
                    }
                    else if (W(c, s + 1, e, "NOCOUNT")) noCount = W(c, s + 2, e, "ON");
                    // Any other SET, such as XACT_ABORT or an ANSI option, is ignored here,
                    // whereas SQL Server applies it to the session.
                    return;
                case "SELECT":
                    if (s + 2 < e && t[s + 1].K == TK.Var && t[s + 2].IsOp("=")) { SelectAssign(c, s, e); return; }
                    Send(c, tr.Tr(t, s, e), tr, 0xC1);
                    return;
                case "EXEC": case "EXECUTE": Exec(c, s + 1, e); return;
                case "BEGIN": Begin(); return;
                case "COMMIT": Commit(); return;
                case "ROLLBACK": Rollback(); return;
                case "RETURN": throw new ReturnSignal();
                // PRINT sends no message, USE does not switch database and SAVE TRANSACTION sets
                // no savepoint in this stub; SQL Server does each of these.
                case "PRINT": case "GO": case "USE": case "SAVE": return;
                case "RAISERROR":
                    {
                        int m = Lexer.Match(t, s + 1, e);
                        var a = Lexer.SplitCommas(t, s + 2, m);
                        // Only the message and the severity are read: printf-style arguments such
                        // as %s and %d are not substituted, unlike SQL Server. A severity of 10 or
                        // lower sends no informational message at all.
                        object msg = Scalar(c, "SELECT " + tr.Tr(t, a[0][0], a[0][1]));
                        object sev = a.Count > 1 ? Scalar(c, "SELECT " + tr.Tr(t, a[1][0], a[1][1])) : 16L;
                        if (Convert.ToInt32(sev) > 10) throw new SqlError(50000, Convert.ToString(msg, CultureInfo.InvariantCulture));
                        return;
                    }
                case "TRUNCATE":
                    // TRUNCATE becomes a DELETE here, whereas SQL Server's TRUNCATE TABLE also
                    // restarts the IDENTITY seed.
                    Send(c, "DELETE FROM " + tr.Tr(t, W(c, s + 1, e, "TABLE") ? s + 2 : s + 1, e), tr, 0xC4);
                    return;
                case "CREATE":
                    if (W(c, s + 1, e, "TABLE")) { CreateTable(c, s, e); return; }
                    {
                        // CREATE [UNIQUE] [NON]CLUSTERED INDEX: SQLite knows no clustering nor index options
                        var keep = new List<Tok>();
                        for (int i = s; i < e; i++)
                        {
                            if (Lexer.W(t[i], "CLUSTERED") || Lexer.W(t[i], "NONCLUSTERED")) continue;
                            if (Lexer.W(t[i], "WITH") && i + 1 < e && t[i + 1].IsOp("(")) { i = Lexer.Match(t, i + 1, e); continue; }
                            if (Lexer.W(t[i], "ON") && i + 1 < e && t[i + 1].S.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase)) { i++; continue; }
                            keep.Add(t[i]);
                        }
                        Send(c, tr.Tr(keep), tr, 0);
                    }
                    return;
                case "ALTER":
                    if (W(c, s + 1, e, "TABLE")) { AlterTable(c, s, e); return; }
                    return;
                case "DROP":
                    if (W(c, s + 1, e, "PROCEDURE") || W(c, s + 1, e, "PROC"))
                    {
                        int i = s + 2; bool ifExists = W(c, i, e, "IF"); if (ifExists) i += 2;
                        string name = LastName(t, i, e);
                        if (Exec(c, "DELETE FROM __tds_procs WHERE name = @n", new SqliteParameter("@n", name)) == 0 && !ifExists)
                            throw new SqlError(3701, "Cannot drop the procedure '" + name + "', because it does not exist or you do not have permission.");
                        return;
                    }
                    // DROP FUNCTION, TRIGGER and STATISTICS succeed without effect here, even for
                    // a name that does not exist, where SQL Server fails.
                    if (W(c, s + 1, e, "FUNCTION") || W(c, s + 1, e, "TRIGGER") || W(c, s + 1, e, "STATISTICS")) return;
                    if (W(c, s + 1, e, "INDEX"))
                    {
                        int on = s + 2; while (on < e && !W(c, on, e, "ON")) on++;
                        Send(c, "DROP INDEX " + tr.Tr(t, s + 2, on), tr, 0);
                        return;
                    }
                    Send(c, tr.Tr(t, s, e), tr, 0);
                    return;
                case "INSERT":
                    {
                        // INSERT without a column list skips the IDENTITY column in T-SQL, not in SQLite
                        int n = W(c, s + 1, e, "INTO") ? s + 2 : s + 1, ne = n;
                        while (ne < e && (t[ne].IsName || t[ne].IsOp(".")) && !Lexer.W(t[ne], "SELECT") && !Lexer.W(t[ne], "VALUES")) ne++;
                        string cols = ne < e && (Lexer.W(t[ne], "SELECT") || Lexer.W(t[ne], "VALUES")) ? IdentityLessColumns(LastName(t, n, ne)) : null;
                        Send(c, cols == null ? "INSERT INTO " + tr.Tr(t, n, e) : "INSERT INTO " + tr.Tr(t, n, ne) + " (" + cols + ") " + tr.Tr(t, ne, e), tr, 0xC3);
                        return;
                    }
                case "DELETE": // T-SQL (and EF) may leave out FROM
                    Send(c, "DELETE FROM " + tr.Tr(t, W(c, s + 1, e, "FROM") ? s + 2 : s + 1, e), tr, 0xC4);
                    return;
                default:
                    Send(c, tr.Tr(t, s, e), tr, w == "INSERT" ? 0xC3 : w == "UPDATE" ? 0xC5 : w == "DELETE" ? 0xC4 : 0);
                    return;
            }
        }

        /// <summary>The columns of a table other than its IDENTITY (AUTOINCREMENT) column; null when it has none.</summary>
        string IdentityLessColumns(string table)
        {
            string sql;
            using (var cmd = conn.CreateCommand())
            {
                cmd.CommandText = "SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @n COLLATE NOCASE";
                cmd.Parameters.Add(new SqliteParameter("@n", table));
                sql = cmd.ExecuteScalar() as string;
            }
            if (sql == null || sql.IndexOf("AUTOINCREMENT", StringComparison.OrdinalIgnoreCase) < 0) return null;
            var cols = new List<string>();
            using (var cmd = conn.CreateCommand())
            {
                cmd.CommandText = "SELECT name, pk, type FROM pragma_table_info(@n)";
                cmd.Parameters.Add(new SqliteParameter("@n", table));
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                        if (!(Convert.ToInt64(r.GetValue(1)) == 1 && string.Equals(r.GetValue(2) as string, "INTEGER", StringComparison.OrdinalIgnoreCase)))
                            cols.Add("\"" + r.GetString(0).Replace("\"", "\"\"") + "\"");
            }
            return string.Join(", ", cols);
        }

        static string LastName(List<Tok> t, int s, int e)
        {
            string n = null;
            for (int i = s; i < e && (t[i].IsName || t[i].IsOp(".")); i++) if (t[i].IsName) n = t[i].S;
            return n;
        }

        Var Lookup(Ctx c, string name)
        {
            Var v;
            if (!c.Vars.TryGetValue(name, out v)) throw new SqlError(137, "Must declare the scalar variable \"" + name + "\".");
            return v;
        }

        void Declare(Ctx c, int s, int e)
        {
            var t = c.T;
            int eq = s + 1; while (eq < e && !t[eq].IsOp("=")) eq++;
            int ts = s + 1; if (W(c, ts, e, "AS")) ts++;
            var v = new Var { Type = SqlType.Parse(string.Concat(t.Skip(ts).Take(eq - ts).Select(x => x.S))) };
            if (eq < e) v.Value = v.Type.Coerce(Scalar(c, "SELECT " + c.Tr(this).Tr(t, eq + 1, e)));
            c.Vars[t[s].S] = v;
        }

        void SelectAssign(Ctx c, int s, int e)
        {
            var t = c.T; int from = s + 1, d = 0;
            for (; from < e; from++)
            {
                if (t[from].IsOp("(")) d++; else if (t[from].IsOp(")")) d--;
                else if (d == 0 && Lexer.W(t[from], "FROM")) break;
            }
            var items = Lexer.SplitCommas(t, s + 1, from);
            var tr = c.Tr(this);
            string sql = "SELECT " + string.Join(", ", items.Select(it => tr.Tr(t, it[0] + 2, it[1]))) + " " + tr.Tr(t, from, e);
            var r = Query(c, sql);
            if (r.Item2.Count > 0)
            {
                var row = r.Item2[r.Item2.Count - 1];
                for (int i = 0; i < items.Count; i++) { var v = Lookup(c, t[items[i][0]].S); v.Value = v.Type.Coerce(row[i]); }
            }
            rowCount = r.Item2.Count;
        }

        // ---- EXEC: sp_executesql, procedures, dynamic SQL
        void Exec(Ctx c, int s, int e)
        {
            var t = c.T; var tr = c.Tr(this);
            if (s < e && t[s].IsOp("("))
            {
                int m = Lexer.Match(t, s, e);
                Batch(Convert.ToString(Scalar(c, "SELECT " + tr.Tr(t, s + 1, m))), NewScope(), c.Sink, c.InProc);
                return;
            }
            Var ret = null;
            if (s + 1 < e && t[s].K == TK.Var && t[s + 1].IsOp("=")) { ret = Lookup(c, t[s].S); s += 2; }
            int ns = s; while (s < e && (t[s].IsName || t[s].IsOp("."))) s++;
            string name = LastName(t, ns, s);
            var args = new List<KeyValuePair<string, Var>>();
            var outs = new List<KeyValuePair<Var, Var>>();
            foreach (var a in Lexer.SplitCommas(t, s, e))
            {
                int a0 = a[0], a1 = a[1]; string pname = null;
                if (a1 - a0 > 2 && t[a0].K == TK.Var && t[a0 + 1].IsOp("=")) { pname = t[a0].S; a0 += 2; }
                bool output = Lexer.W(t[a1 - 1], "OUTPUT") || Lexer.W(t[a1 - 1], "OUT");
                if (output) a1--;
                Var v;
                if (a1 - a0 == 1 && t[a0].K == TK.Var && !t[a0].S.StartsWith("@@")) { var src = Lookup(c, t[a0].S); v = new Var { Type = src.Type, Value = src.Value, Output = output }; if (output) outs.Add(new KeyValuePair<Var, Var>(src, v)); }
                else
                {
                    object val = a1 - a0 == 1 && t[a0].K == TK.Str ? t[a0].S : Scalar(c, "SELECT " + tr.Tr(t, a0, a1));
                    v = new Var { Type = val is string ? SqlType.NVarMax : val is long ? SqlType.BigInt : val is double ? SqlType.Float : val is DateTime ? SqlType.DateTime : SqlType.Parse(""), Value = val };
                }
                args.Add(new KeyValuePair<string, Var>(pname, v));
            }
            if (name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                var vars = NewScope();
                var decls = args.Count > 1 ? ParseDecls(Convert.ToString(args[1].Value.Value)) : new List<KeyValuePair<string, Var>>();
                Bind(decls, args.Skip(2).ToList(), vars, "sp_executesql");
                Batch(Convert.ToString(args[0].Value.Value), vars, c.Sink, true);
                CopyOut(decls, args.Skip(2).ToList(), vars);
            }
            else
            {
                int status = CallProc(name, args, c.Sink, true);
                if (ret != null) ret.Value = (long)status;
            }
            foreach (var o in outs) o.Key.Value = o.Key.Type.Coerce(o.Value.Value);
        }

        int CallProc(string name, List<KeyValuePair<string, Var>> args, ISink sink, bool inProc = false)
        {
            string pars = null, body = null;
            using (var cmd = conn.CreateCommand())
            {
                cmd.CommandText = "SELECT params, body FROM __tds_procs WHERE name = @n";
                cmd.Parameters.Add(new SqliteParameter("@n", name));
                using (var r = cmd.ExecuteReader()) if (r.Read()) { pars = r.GetString(0); body = r.GetString(1); }
            }
            if (body == null) throw new SqlError(2812, "Could not find stored procedure '" + name + "'.");
            var decls = ParseDecls(pars);
            var vars = NewScope();
            Bind(decls, args, vars, name);
            Batch(body, vars, sink, true);
            CopyOut(decls, args, vars);
            // The return status is always 0 here, because RETURN with a value in the body never
            // reaches EXEC @r = ..., whereas in SQL Server it does.
            return 0;
        }

        /// <summary>"@a int = 1 OUTPUT, @b varchar(4)" -> declared variables (Value = default).</summary>
        List<KeyValuePair<string, Var>> ParseDecls(string text)
        {
            var r = new List<KeyValuePair<string, Var>>();
            if (string.IsNullOrWhiteSpace(text)) return r;
            var t = Lexer.Tokenize(text);
            var c = new Ctx { T = t, Src = text, Vars = NewScope(), Sink = new NullSink() };
            foreach (var d in Lexer.SplitCommas(t, 0, t.Count))
            {
                int s = d[0], e = d[1];
                bool output = false;
                while (e > s + 1 && (Lexer.W(t[e - 1], "OUTPUT") || Lexer.W(t[e - 1], "OUT") || Lexer.W(t[e - 1], "READONLY"))) { output |= !Lexer.W(t[e - 1], "READONLY"); e--; }
                int eq = s + 1; while (eq < e && !t[eq].IsOp("=")) eq++;
                int ts = s + 1; if (W(c, ts, e, "AS")) ts++;
                var v = new Var { Type = SqlType.Parse(string.Concat(t.Skip(ts).Take(eq - ts).Select(x => x.S))), Output = output };
                if (eq < e) v.Value = v.Type.Coerce(Scalar(c, "SELECT " + c.Tr(this).Tr(t, eq + 1, e)));
                r.Add(new KeyValuePair<string, Var>(t[s].S, v));
                if (eq >= e) v.Value = Missing;
            }
            return r;
        }

        static readonly object Missing = new object();

        static void Bind(List<KeyValuePair<string, Var>> decls, List<KeyValuePair<string, Var>> args, Dictionary<string, Var> vars, string proc)
        {
            foreach (var d in decls) vars[d.Key] = new Var { Type = d.Value.Type, Value = d.Value.Value };
            for (int i = 0; i < args.Count; i++)
            {
                string n = args[i].Key;
                if (n == null) { if (i >= decls.Count) throw new SqlError(8144, "Procedure or function " + proc + " has too many arguments specified."); n = decls[i].Key; }
                Var v;
                // In this stub, a named argument to a procedure declared with no parameters is
                // ignored, whereas SQL Server refuses it with error 8146.
                if (!vars.TryGetValue(n, out v)) { if (decls.Count == 0 && proc != "sp_executesql") continue; throw new SqlError(8145, n + " is not a parameter for procedure " + proc + "."); }
                v.Value = v.Type.Coerce(args[i].Value.Value);
            }
            foreach (var d in decls)
                if (vars[d.Key].Value == Missing)
                    throw new SqlError(201, "Procedure or function '" + proc + "' expects parameter '" + d.Key + "', which was not supplied.");
        }

        /// <summary>OUTPUT arguments get the final value of their parameter.</summary>
        static void CopyOut(List<KeyValuePair<string, Var>> decls, List<KeyValuePair<string, Var>> args, Dictionary<string, Var> vars)
        {
            for (int i = 0; i < args.Count; i++)
            {
                string n = args[i].Key ?? (i < decls.Count ? decls[i].Key : null);
                if (args[i].Value.Output && n != null && vars.TryGetValue(n, out var v)) args[i].Value.Value = v.Value;
            }
        }

        // ---- CREATE PROCEDURE / VIEW / FUNCTION
        void CreateRoutine(Ctx c, int s, int e)
        {
            var t = c.T; bool alter = Lexer.W(t[s], "ALTER");
            string kind = t[s + 1].S.ToUpperInvariant();
            int i = s + 2; while (i < e && (t[i].IsName || t[i].IsOp("."))) { if (Lexer.W(t[i], "AS") && i > s + 2) break; i++; }
            string name = LastName(t, s + 2, i);
            int asAt = i, d = 0;
            for (; asAt < e; asAt++) { if (t[asAt].IsOp("(")) d++; else if (t[asAt].IsOp(")")) d--; else if (d == 0 && Lexer.W(t[asAt], "AS")) break; }
            // CREATE or ALTER FUNCTION and TRIGGER create nothing here, so such triggers never
            // fire, and only the functions registered below exist.
            if (kind == "FUNCTION" || kind == "TRIGGER") return; // ISOyearweek is a built-in function of the stand-in
            if (kind == "VIEW")
            {
                if (alter) Exec(c, "DROP VIEW IF EXISTS \"" + name.Replace("\"", "\"\"") + "\"");
                var tr = c.Tr(this);
                Exec(c, "CREATE VIEW \"" + name.Replace("\"", "\"\"") + "\" AS " + tr.Tr(t, asAt + 1, e));
                return;
            }
            int ps = i, pe = asAt;
            while (pe > ps && Lexer.W(t[pe - 1], "RECOMPILE") || pe > ps + 1 && Lexer.W(t[pe - 2], "WITH")) pe -= pe > ps + 1 && Lexer.W(t[pe - 2], "WITH") ? 2 : 1;
            if (pe > ps && t[ps].IsOp("(") && Lexer.Match(t, ps, pe) == pe - 1) { ps++; pe--; }
            string pars = pe > ps ? c.Src.Substring(t[ps].Pos, t[pe - 1].End - t[ps].Pos) : "";
            string body = asAt + 1 < e ? c.Src.Substring(t[asAt + 1].Pos) : "";
            if (!alter && Scalar(c, "SELECT COUNT(*) FROM sysobjects WHERE name = " + Translator.Quote(name)) is long n && n > 0)
                throw new SqlError(2714, "There is already an object named '" + name + "' in the database.");
            // ALTER PROCEDURE on a name that does not exist creates the procedure here, whereas
            // SQL Server fails.
            Exec(c, "INSERT OR REPLACE INTO __tds_procs(name, params, body) VALUES (@n, @p, @b)", new SqliteParameter("@n", name), new SqliteParameter("@p", pars), new SqliteParameter("@b", body));
        }

        // ---- CREATE TABLE / ALTER TABLE
        static bool IsConstraint(Tok k) { return Lexer.W(k, "CONSTRAINT") || Lexer.W(k, "PRIMARY") || Lexer.W(k, "UNIQUE") || Lexer.W(k, "FOREIGN") || Lexer.W(k, "CHECK"); }

        void CreateTable(Ctx c, int s, int e)
        {
            var t = c.T; var tr = c.Tr(this);
            int open = s + 2; while (open < e && !t[open].IsOp("(")) open++;
            int close = Lexer.Match(t, open, e);
            string name = tr.Tr(t, s + 2, open);
            bool temp = t[open - 1].S.StartsWith("#");
            var defs = Lexer.SplitCommas(t, open + 1, close);
            string identity = null;
            foreach (var d in defs)
                if (!IsConstraint(t[d[0]]))
                    for (int i = d[0]; i < d[1]; i++) if (Lexer.W(t[i], "IDENTITY")) identity = t[d[0]].S;
            var outDefs = new List<string>();
            foreach (var d in defs)
            {
                if (IsConstraint(t[d[0]]))
                {
                    var cols = new List<string>(); bool pk = false;
                    for (int i = d[0]; i < d[1]; i++) if (Lexer.W(t[i], "PRIMARY")) pk = true;
                    if (pk && identity != null)
                    {
                        int po = d[0]; while (po < d[1] && !t[po].IsOp("(")) po++;
                        int pc = Lexer.Match(t, po, d[1]);
                        var names = Lexer.SplitCommas(t, po + 1, pc).Select(x => t[x[0]].S).ToList();
                        if (names.Count == 1 && names[0].Equals(identity, StringComparison.OrdinalIgnoreCase)) continue;
                    }
                    outDefs.Add(tr.Tr(Strip(t, d[0], d[1])));
                }
                else outDefs.Add(ColumnDef(c, tr, d[0], d[1], identity != null && t[d[0]].S == identity));
            }
            Exec(c, "CREATE " + (temp ? "TEMP " : "") + "TABLE " + (temp ? "\"" + t[open - 1].S + "\"" : name) + " (" + string.Join(", ", outDefs) + ")");
            if (identity != null && !temp)
            {
                var d = defs.First(x => !IsConstraint(t[x[0]]) && t[x[0]].S == identity);
                var ty = SqlType.Parse(t[d[0] + 1].S);
                if (ty.Kind != 'i')
                    Exec(c, "INSERT OR REPLACE INTO __tds_identity(tbl, col, type) VALUES (@t, @c, @y)", new SqliteParameter("@t", t[open - 1].S),
                        new SqliteParameter("@c", identity), new SqliteParameter("@y", ty.ToString()));
            }
        }

        /// <summary>Tokens without CLUSTERED, WITH (index options), ON [PRIMARY], TEXTIMAGE_ON.</summary>
        static List<Tok> Strip(List<Tok> t, int s, int e)
        {
            var keep = new List<Tok>();
            for (int i = s; i < e; i++)
            {
                if (Lexer.W(t[i], "CLUSTERED") || Lexer.W(t[i], "NONCLUSTERED") || Lexer.W(t[i], "ROWGUIDCOL")) continue;
                if (Lexer.W(t[i], "WITH") && i + 1 < e && t[i + 1].IsOp("(")) { i = Lexer.Match(t, i + 1, e); continue; }
                if ((Lexer.W(t[i], "ON") || Lexer.W(t[i], "TEXTIMAGE_ON")) && i + 1 < e && t[i + 1].S.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase)) { i++; continue; }
                if (Lexer.W(t[i], "COLLATE")) { i++; continue; }
                keep.Add(t[i]);
            }
            return keep;
        }

        string ColumnDef(Ctx c, Translator tr, int s, int e, bool identity)
        {
            var t = c.T;
            int i = s + 1; if (W(c, i, e, "AS")) i++;
            string type = i < e ? t[i].S : "";
            i++;
            if (i < e && t[i].IsOp("(")) { int m = Lexer.Match(t, i, e); type += "(" + string.Join(",", t.Skip(i + 1).Take(m - i - 1).Where(x => !x.IsOp(",")).Select(x => x.S.Equals("max", StringComparison.OrdinalIgnoreCase) ? "-1" : x.S)) + ")"; i = m + 1; }
            var rest = new List<Tok>();
            for (int j = i; j < e; j++)
            {
                if (Lexer.W(t[j], "IDENTITY")) { if (j + 1 < e && t[j + 1].IsOp("(")) j = Lexer.Match(t, j + 1, e); continue; }
                if (identity && Lexer.W(t[j], "PRIMARY") && W(c, j + 1, e, "KEY")) { j++; continue; }
                rest.Add(t[j]);
            }
            rest = Strip(rest, 0, rest.Count);
            var parts = new List<string>();
            for (int j = 0; j < rest.Count; j++)
            {
                // DEFAULT getdate() -> DEFAULT (...): SQLite wants expressions in parentheses
                if (Lexer.W(rest[j], "DEFAULT") && j + 1 < rest.Count && rest[j + 1].K == TK.Word && j + 2 < rest.Count && rest[j + 2].IsOp("("))
                { int m = Lexer.Match(rest, j + 2, rest.Count); parts.Add("DEFAULT (" + tr.Tr(rest, j + 1, m + 1) + ")"); j = m; continue; }
                int k = j; while (k < rest.Count && !(Lexer.W(rest[k], "DEFAULT") && k > j)) k++;
                parts.Add(tr.Tr(rest, j, k)); j = k - 1;
            }
            string col = "\"" + t[s].S.Replace("\"", "\"\"") + "\" " + (identity ? "INTEGER PRIMARY KEY AUTOINCREMENT" : type) + " " + string.Join(" ", parts);
            // Text columns compare case-insensitively here whatever COLLATE the T-SQL named,
            // because Strip drops that clause; SQL Server applies the named collation.
            if (SqlType.Parse(type).IsText && !identity) col += " COLLATE NOCASE";
            return col;
        }

        void AlterTable(Ctx c, int s, int e)
        {
            var t = c.T; var tr = c.Tr(this);
            int i = s + 2; while (i < e && (t[i].IsName || t[i].IsOp(".")) && !Lexer.W(t[i], "ADD") && !Lexer.W(t[i], "DROP") && !Lexer.W(t[i], "WITH") && !Lexer.W(t[i], "ALTER") && !Lexer.W(t[i], "CHECK") && !Lexer.W(t[i], "NOCHECK")) i++;
            string table = LastName(t, s + 2, i);
            if (W(c, i, e, "WITH")) i += 2;
            if (W(c, i, e, "DROP") && W(c, i + 1, e, "COLUMN")) { Exec(c, "ALTER TABLE \"" + table + "\" DROP COLUMN " + tr.Tr(t, i + 2, e)); return; }
            if (!W(c, i, e, "ADD")) return; // ALTER COLUMN, CHECK CONSTRAINT, DROP CONSTRAINT: nothing to do on SQLite
            i++;
            foreach (var d in Lexer.SplitCommas(t, i, e))
            {
                int a = d[0];
                if (Lexer.W(t[a], "CONSTRAINT")) a += 2;
                if (Lexer.W(t[a], "DEFAULT"))
                {
                    int f = a + 1; while (f < d[1] && !Lexer.W(t[f], "FOR")) f++;
                    SetDefault(table, t[f + 1].S, tr.Tr(t, a + 1, f));
                }
                else if (Lexer.W(t[a], "UNIQUE"))
                {
                    int po = a; while (po < d[1] && !t[po].IsOp("(")) po++;
                    int pc = Lexer.Match(t, po, d[1]);
                    Exec(c, "CREATE UNIQUE INDEX IF NOT EXISTS \"UQ_" + table + "_" + string.Join("_", Lexer.SplitCommas(t, po + 1, pc).Select(x => t[x[0]].S)) + "\" ON \"" + table + "\" " + tr.Tr(Strip(t, po, pc + 1)));
                }
                else if (!IsConstraint(t[a])) Exec(c, "ALTER TABLE \"" + table + "\" ADD COLUMN " + ColumnDef(c, tr, d[0], d[1], false));
            }
        }

        /// <summary>ALTER TABLE ... ADD DEFAULT: SQLite cannot alter a column, so the stored CREATE TABLE text gets the default.</summary>
        void SetDefault(string table, string column, string expr)
        {
            string sql = null;
            using (var cmd = conn.CreateCommand())
            {
                cmd.CommandText = "SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @n COLLATE NOCASE";
                cmd.Parameters.Add(new SqliteParameter("@n", table));
                sql = cmd.ExecuteScalar() as string;
            }
            if (sql == null) throw new SqlError(4902, "Cannot find the object \"" + table + "\" because it does not exist or you do not have permissions.");
            var t = Lexer.Tokenize(sql);
            int open = 0; while (!t[open].IsOp("(")) open++;
            int close = Lexer.Match(t, open, t.Count);
            foreach (var d in Lexer.SplitCommas(t, open + 1, close))
            {
                if (!t[d[0]].S.Equals(column, StringComparison.OrdinalIgnoreCase) || t[d[0]].K != TK.QId) continue;
                int at = t[d[1] - 1].End;
                for (int j = d[0]; j < d[1]; j++) if (Lexer.W(t[j], "COLLATE")) { at = t[j].Pos; break; }
                sql = sql.Substring(0, at) + " DEFAULT (" + expr + ") " + sql.Substring(at);
                long ver;
                using (var cmd = conn.CreateCommand()) { cmd.CommandText = "PRAGMA schema_version"; ver = Convert.ToInt64(cmd.ExecuteScalar()); }
                Pragma("PRAGMA writable_schema=ON");
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandText = "UPDATE sqlite_master SET sql = @s WHERE type = 'table' AND name = @n COLLATE NOCASE";
                    cmd.Parameters.Add(new SqliteParameter("@s", sql)); cmd.Parameters.Add(new SqliteParameter("@n", table));
                    cmd.ExecuteNonQuery();
                }
                Pragma("PRAGMA schema_version=" + (ver + 1));
                Pragma("PRAGMA writable_schema=OFF");
                return;
            }
            throw new SqlError(1752, "Column '" + column + "' in table '" + table + "' is invalid for creating a default constraint.");
        }

        // ---- running translated SQL on SQLite
        int Exec(Ctx c, string sql, params SqliteParameter[] ps)
        {
            using (var cmd = conn.CreateCommand())
            {
                cmd.CommandText = sql;
                foreach (var p in ps) cmd.Parameters.Add(p);
                return Wrap(() => cmd.ExecuteNonQuery());
            }
        }

        static T Wrap<T>(Func<T> f)
        {
            try { return f(); }
            catch (SqliteException ex)
            {
                string m = ex.Message.Replace("SQLite error\r\n", "").Replace("SQLite error\n", "");
                if (m.StartsWith("no such table: ")) throw new SqlError(208, "Invalid object name '" + m.Substring(15) + "'.");
                if (m.StartsWith("no such column: ")) throw new SqlError(207, "Invalid column name '" + m.Substring(16) + "'.");
                if (m.Contains("already exists")) throw new SqlError(2714, "There is already an object named " + m);
                if (m.Contains("FOREIGN KEY constraint failed")) throw new SqlError(547, "The statement conflicted with a FOREIGN KEY or REFERENCE constraint: " + m);
                // Every other constraint failure, NOT NULL and CHECK included, is reported as
                // 2627. SQL Server gives that number only for PRIMARY KEY and UNIQUE violations:
                // 515 for NOT NULL and 547 for CHECK.
                throw new SqlError(ex.ErrorCode == SQLiteErrorCode.Constraint ? 2627 : 102, m);
            }
        }

        static object ToSqlite(object v)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (v is DateTime) return Dates.Format((DateTime)v);
            if (v is bool) return (bool)v ? 1L : 0L;
            if (v is Guid) return v.ToString().ToUpperInvariant();
            if (v is decimal || v is float) return Convert.ToDouble(v);
            if (v is int || v is short || v is byte || v is sbyte || v is ushort || v is uint) return Convert.ToInt64(v);
            return v;
        }

        SqliteCommand Command(Ctx c, string sql)
        {
            var cmd = conn.CreateCommand();
            cmd.CommandText = sql;
            foreach (var name in Lexer.Tokenize(sql).Where(k => k.K == TK.Var).Select(k => k.S).Distinct(StringComparer.OrdinalIgnoreCase))
            {
                object v;
                if (name == "@__rowcount") v = rowCount;
                else if (name == "@__trancount") v = (long)TranCount;
                else v = ToSqlite(Lookup(c, name).Value);
                cmd.Parameters.Add(new SqliteParameter(name, v));
            }
            return cmd;
        }

        Tuple<List<Column>, List<object[]>, int> Query(Ctx c, string sql, Translator tr = null)
        {
            using (var cmd = Command(c, sql))
                return Wrap(() =>
                {
                    var rows = new List<object[]>(); var cols = new List<Column>(); var decl = new List<string>();
                    int affected;
                    using (var r = cmd.ExecuteReader())
                    {
                        for (int i = 0; i < r.FieldCount; i++)
                        {
                            // an expression without alias has no column name in SQL Server (SQLite names it by its text)
                            string n = r.GetName(i);
                            cols.Add(new Column { Name = n.Contains("(") ? "" : n }); decl.Add(r.GetDataTypeName(i));
                        }
                        Dictionary<string, string> identities;
                        if (decl.Any(x => string.Equals(x, "INTEGER", StringComparison.OrdinalIgnoreCase)) && (identities = Identities()).Count > 0)
                            foreach (DataRow sc in r.GetSchemaTable().Rows)
                            {
                                int o = Convert.ToInt32(sc["ColumnOrdinal"]);
                                if (string.Equals(decl[o], "INTEGER", StringComparison.OrdinalIgnoreCase) && identities.TryGetValue(sc["BaseTableName"] + "." + sc["BaseColumnName"], out string it)) decl[o] = it;
                            }
                        while (r.Read())
                        {
                            var row = new object[r.FieldCount];
                            for (int i = 0; i < row.Length; i++)
                            {
                                try { row[i] = r.GetValue(i); } catch (Exception) { try { row[i] = r.GetString(i); } catch (Exception) { row[i] = null; } }
                                if (row[i] is DBNull) row[i] = null;
                            }
                            rows.Add(row);
                        }
                        affected = r.RecordsAffected;
                    }
                    for (int i = 0; i < cols.Count; i++) cols[i].Type = TypeOf(decl[i], cols[i].Name, rows, i, tr);
                    return Tuple.Create(cols, rows, affected);
                });
        }

        Dictionary<string, string> Identities()
        {
            var m = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            using (var cmd = conn.CreateCommand())
            {
                cmd.CommandText = "SELECT tbl, col, type FROM __tds_identity";
                try { using (var r = cmd.ExecuteReader()) while (r.Read()) m[r.GetString(0) + "." + r.GetString(1)] = r.GetString(2); }
                catch (SqliteException) { } // a database built before the table existed
            }
            return m;
        }

        static readonly System.Text.RegularExpressions.Regex StoredDate = new System.Text.RegularExpressions.Regex(@"^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$");

        static SqlType TypeOf(string decl, string name, List<object[]> rows, int i, Translator tr)
        {
            SqlType ty;
            if (!string.IsNullOrEmpty(decl)) ty = SqlType.Parse(decl);
            else if (tr != null && tr.Hints.TryGetValue(name, out ty)) { }
            else
            {
                bool any = false, real = false, text = false, big = false, blob = false, date = false, stored = true;
                foreach (var row in rows)
                {
                    var v = row[i]; if (v == null) continue; any = true;
                    if (v is string) { text = true; stored &= StoredDate.IsMatch((string)v); } else if (v is double || v is float || v is decimal) real = true; else if (v is byte[]) blob = true; else if (v is DateTime) date = true;
                    else if (v is long && ((long)v > int.MaxValue || (long)v < int.MinValue)) big = true;
                }
                // an expression over datetime columns (MAX(THEDATE), CASE ...) gives their stored text
                ty = !any ? SqlType.Int : text && stored && !real && !blob ? SqlType.DateTime : text ? SqlType.NVarMax : blob ? SqlType.VarBinMax : date ? SqlType.DateTime : real ? SqlType.Float : big ? SqlType.BigInt : SqlType.Int;
            }
            try { foreach (var row in rows) row[i] = ty.Coerce(row[i]); }
            catch (SqlError)
            {
                ty = SqlType.NVarMax;
                foreach (var row in rows) row[i] = ty.Coerce(row[i]);
            }
            return ty;
        }

        /// <summary>Runs a translated statement; a result set goes to the client, DML counts in DONE.</summary>
        void Send(Ctx c, string sql, Translator tr, int curCmd)
        {
            var r = Query(c, sql, tr);
            if (r.Item1.Count > 0)
            {
                c.Sink.Result(r.Item1, r.Item2);
                rowCount = r.Item2.Count;
                c.Sink.Done(c.InProc, 0xC1, rowCount, !noCount);
            }
            else
            {
                rowCount = Math.Max(0, r.Item3);
                if (curCmd != 0) c.Sink.Done(c.InProc, curCmd, rowCount, !noCount);
            }
        }

        Tuple<List<Column>, List<object[]>, int> Query(Ctx c, string sql) { return Query(c, sql, null); }

        void Exec(Ctx c, string sql) { Exec(c, sql, new SqliteParameter[0]); }
    }

    // ---- built-in functions SQLite lacks (T-SQL: DATEPART(ISO_WEEK, d), dbo.ISOyearweek(d), SERVERPROPERTY)
    [SqliteFunction(Name = "isoweek", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class IsoWeekFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            DateTime d; if (args[0] == null || args[0] is DBNull || !Dates.TryParse(Convert.ToString(args[0], CultureInfo.InvariantCulture), out d)) return null;
            return (long)CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(d.AddDays(3 - ((int)d.DayOfWeek + 6) % 7), CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday);
        }
    }

    [SqliteFunction(Name = "ISOyearweek", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class IsoYearFunction : SqliteFunction
    {
        /// <summary>The ISO year of the week a date falls in (the year of that week's Thursday).</summary>
        public override object Invoke(object[] args)
        {
            DateTime d; if (args[0] == null || args[0] is DBNull || !Dates.TryParse(Convert.ToString(args[0], CultureInfo.InvariantCulture), out d)) return null;
            return (long)d.AddDays(3 - ((int)d.DayOfWeek + 6) % 7).Year;
        }
    }

    [SqliteFunction(Name = "serverproperty", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class ServerPropertyFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            switch (Convert.ToString(args[0]).ToLowerInvariant())
            {
                case "productversion": return Tds.Version;
                case "engineedition": return 3L;
                case "edition": return "Developer Edition (64-bit)";
                case "servername": case "machinename": return Environment.MachineName;
                default: return null;
            }
        }
    }
}
