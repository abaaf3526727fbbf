// Stand-in for SQL Server: the databases (one SQLite file each) and the running of T-SQL batches against them.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    /// <summary>
    /// Keeps SQL Server databases as SQLite files in one folder and runs T-SQL batches for one
    /// client session. Execute lexes a batch, ParseList and ParseOne split it into statements, IF
    /// nodes and BEGIN blocks, and Statement either handles a verb itself or hands the tokens to
    /// the Translator, whose SQLite text Run executes on the session's connection for the current
    /// database. Read gives each result column a SQL Server type from the declared type, the
    /// translator's hints or the values themselves, and Map turns SQLite errors into SQL Server
    /// error numbers. Catalogue views such as sys.objects are filled into temp tables just before a
    /// query that names them runs, and the Catalog's cached schema of a database is dropped after
    /// each DDL so that the next Schema call reads the file again.
    /// </summary>
    sealed class Column
    {
        public string Name;
        public string Type;   // the SQL Server type: int, nvarchar(50), decimal(18,2), datetime...
        public string BaseTable, BaseColumn;   // where the column comes from (browse mode: SET NO_BROWSETABLE ON)
        public bool IsKey, NotNull;
    }

    sealed class ResultSet
    {
        public readonly List<Column> Columns = new List<Column>();
        public readonly List<object[]> Rows = new List<object[]>();
    }

    /// <summary>Where the answer of a batch goes (the TDS token stream).</summary>
    interface ISink
    {
        void Result(ResultSet rs);
        void Done(ushort curCmd, long count, bool counted);
        void Info(int number, string message);
        void Database(string newDb, string oldDb);
        void Transaction(byte envType, long id);
    }

    /// <summary>The databases of the data folder: name.db files, plus master.</summary>
    sealed class Catalog
    {
        public readonly string Dir;
        readonly object gate = new object();
        readonly Dictionary<string, Dictionary<string, Dictionary<string, string>>> schemas = new Dictionary<string, Dictionary<string, Dictionary<string, string>>>(StringComparer.OrdinalIgnoreCase);

        public Catalog(string dir)
        {
            Dir = Path.GetFullPath(dir);
            Directory.CreateDirectory(Dir);
            // Only master is made here. SQL Server also has tempdb, model and msdb, but here a
            // database exists only if its file is in the folder.
            if (Find("master") == null) Create("master");
        }

        public string PathOf(string name) => Path.Combine(Dir, name + ".db");

        public List<string> Names()
        {
            var names = Directory.GetFiles(Dir, "*.db").Select(Path.GetFileNameWithoutExtension).OrderBy(n => n.Equals("master", StringComparison.OrdinalIgnoreCase) ? "" : n, StringComparer.OrdinalIgnoreCase).ToList();
            return names;
        }

        /// <summary>The database's name as its file spells it, or null.</summary>
        public string Find(string name) => Names().FirstOrDefault(n => n.Equals(name, StringComparison.OrdinalIgnoreCase));

        public void Create(string name)
        {
            if (Find(name) != null) throw new SqlError(1801, "Database '" + name + "' already exists. Choose a different database name.");
            using (var c = new SqliteConnection("Data Source=" + PathOf(name) + ";Version=3;"))
            {
                c.Open();
                using (var cmd = new SqliteCommand("PRAGMA journal_mode=WAL", c)) cmd.ExecuteNonQuery();
            }
        }

        public void Drop(string name)
        {
            var found = Find(name);
            // master is dropped here like any other database, while SQL Server refuses to drop a
            // system database.
            if (found == null) throw new SqlError(3701, "Cannot drop the database '" + name + "', because it does not exist or you do not have permission.");
            SqliteConnection.ClearAllPools();
            foreach (var suffix in new[] { "", "-wal", "-shm" }) File.Delete(PathOf(found) + suffix);
            Changed(found);
        }

        public void Changed(string db) { lock (gate) schemas.Remove(db); }

        readonly HashSet<string> offline = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        /// <summary>ALTER DATABASE ... SET OFFLINE / ONLINE (a restore brings a database online).</summary>
        public void SetOnline(string db, bool online) { lock (gate) { if (online) offline.Remove(db); else offline.Add(db); } }

        public bool IsOffline(string db) { lock (gate) return offline.Contains(db); }

        /// <summary>table -> column -> SQL Server type, read from the file and kept until a DDL statement runs.</summary>
        public Dictionary<string, Dictionary<string, string>> Schema(string db, SqliteConnection conn)
        {
            lock (gate)
            {
                if (schemas.TryGetValue(db, out var s)) return s;
            }
            var tables = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
            var names = new List<string>();
            using (var cmd = new SqliteCommand("SELECT name FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite_%' AND name NOT LIKE '\\_\\_%' ESCAPE '\\'", conn))
            using (var r = cmd.ExecuteReader()) while (r.Read()) names.Add(r.GetString(0));
            foreach (var t in names)
            {
                var cols = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                using (var cmd = new SqliteCommand("PRAGMA table_info(\"" + t.Replace("\"", "\"\"") + "\")", conn))
                using (var r = cmd.ExecuteReader())
                    while (r.Read()) cols[r.GetString(1)] = SqlType(Convert.ToString(r.GetValue(2)));
                tables[t] = cols;
            }
            lock (gate) schemas[db] = tables;
            return tables;
        }

        /// <summary>The SQL Server type behind a SQLite declared type (see Translator.StorageType).</summary>
        public static string SqlType(string decl)
        {
            if (string.IsNullOrEmpty(decl)) return null;
            if (decl.StartsWith("mssql:", StringComparison.Ordinal))
            {
                string s = decl.Substring(6);
                return s.EndsWith(" text", StringComparison.Ordinal) ? s.Substring(0, s.Length - 5) : s;
            }
            string d = decl.ToLowerInvariant();
            if (d == "integer") return "int";
            return d;
        }
    }

    /// <summary>One client session: its current database, its SQLite connections and its transaction.</summary>
    sealed partial class SqlSession : ISqlContext, IDisposable
    {
        readonly Catalog cat;
        readonly bool verbose;
        public readonly int Spid;
        public string Db;
        public string LoginDb;
        public string User = "dbo";
        public bool BrowseInfo;   // SET NO_BROWSETABLE ON: results say their columns' tables and keys
        public string App = "";
        readonly Dictionary<string, SqliteConnection> conns = new Dictionary<string, SqliteConnection>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<SqliteConnection, HashSet<string>> attached = new Dictionary<SqliteConnection, HashSet<string>>();
        SqliteConnection tranConn;
        public long TranId;
        static long tranCounter;
        Dictionary<string, object> ps = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        ISink sink;

        public SqlSession(Catalog cat, int spid, bool verbose) { this.cat = cat; Spid = spid; this.verbose = verbose; Db = LoginDb = "master"; }

        public bool InTransaction => tranConn != null;

        SqliteConnection Conn(string db)
        {
            if (conns.TryGetValue(db, out var c)) return c;
            c = new SqliteConnection("Data Source=" + cat.PathOf(db) + ";Version=3;Pooling=False;");
            c.Open();
            // A lock held by another connection is waited on for at most 15 seconds and then
            // surfaces through Map as error 1222. SQL Server's default LOCK_TIMEOUT of -1 waits
            // without limit.
            using (var cmd = new SqliteCommand("PRAGMA busy_timeout=15000", c)) cmd.ExecuteNonQuery();
            conns[db] = c;
            attached[c] = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            return c;
        }

        public void Use(string name, ISink sink)
        {
            var found = cat.Find(name);
            if (found == null) throw new SqlError(911, "Database '" + name + "' does not exist. Make sure that the name is entered correctly.");
            if (cat.IsOffline(found)) throw new SqlError(942, "Database '" + found + "' cannot be opened because it is offline.", 14);
            string old = Db;
            Db = found;
            sink.Database(found, old);
            sink.Info(5701, "Changed database context to '" + found + "'.");
        }

        /// <summary>sp_reset_connection: a pooled connection starts again as it logged in.</summary>
        public void Reset()
        {
            // The real sp_reset_connection also puts the session's SET options back to their
            // defaults. Here only the transaction and the database are reset, and BrowseInfo, User
            // and App keep their values.
            if (tranConn != null) { Exec(tranConn, "ROLLBACK"); tranConn = null; }
            Db = cat.Find(LoginDb) ?? "master";
        }

        public void Dispose()
        {
            foreach (var c in conns.Values) { try { c.Close(); } catch { } }
            conns.Clear();
        }

        static void Exec(SqliteConnection c, string sql)
        {
            using (var cmd = new SqliteCommand(sql, c)) cmd.ExecuteNonQuery();
        }

        // ---------------------------------------------------------------- transactions (TDS requests and T-SQL)

        public void Begin(ISink sink)
        {
            // A second BEGIN TRANSACTION is ignored, so there is no nesting: one COMMIT ends
            // everything and @@TRANCOUNT never goes above 1. In SQL Server a nested BEGIN raises
            // @@TRANCOUNT to 2, and a matching number of COMMITs is needed.
            if (tranConn != null) return;
            // The transaction lives on the connection of the database current at BEGIN. After a
            // USE, statements run on the other database's connection, outside the transaction. A
            // SQL Server transaction spans every database the session touches.
            tranConn = Conn(Db);
            try { Exec(tranConn, "BEGIN IMMEDIATE"); }
            catch (SqliteException e) { tranConn = null; throw Map(e); }
            TranId = ++tranCounter;
            sink.Transaction(8, TranId);
        }

        public void Commit(ISink sink)
        {
            if (tranConn == null) throw new SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            var c = tranConn;
            tranConn = null;
            try { Exec(c, "COMMIT"); }
            catch (SqliteException e) { try { Exec(c, "ROLLBACK"); } catch { } sink.Transaction(10, TranId); throw Map(e); }
            sink.Transaction(9, TranId);
        }

        public void Rollback(ISink sink)
        {
            if (tranConn == null) throw new SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            var c = tranConn;
            tranConn = null;
            Exec(c, "ROLLBACK");
            sink.Transaction(10, TranId);
        }

        // ---------------------------------------------------------------- batches

        sealed class Node
        {
            public List<Tok> Stmt;               // a simple statement
            public List<Tok> Cond;               // IF condition
            public List<Node> Then, Else, Block;
        }

        sealed class ReturnSignal : Exception { public object Value; }

        /// <summary>Runs a batch (statements separated by ';' or by the start of the next statement) with its parameters.</summary>
        public void Execute(string sql, Dictionary<string, object> parameters, ISink sink)
        {
            this.sink = sink;
            ps = parameters ?? new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            if (verbose) Console.WriteLine("[" + Spid + "] " + Db + "> " + sql.Replace("\r", " ").Replace("\n", " ") + (ps.Count > 0 ? "  {" + string.Join(", ", ps.Select(p => p.Key + "=" + Values.ToText(p.Value))) + "}" : ""));
            var toks = Lexer.Lex(sql);
            if (IsCreateProcedure(toks)) { CreateProcedure(sql, toks); sink.Done(0, 0, false); return; }
            RunBody(toks);
        }

        /// <summary>Runs the statements of a batch or a procedure's body; the value of its RETURN, if any.</summary>
        object RunBody(List<Tok> toks)
        {
            int i = 0;
            var nodes = ParseList(toks, ref i, false);
            try { Run(nodes); }
            catch (ReturnSignal r) { return r.Value; }
            return null;
        }

        static readonly HashSet<string> AlwaysNew = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "CREATE", "DROP", "ALTER", "TRUNCATE", "USE", "DECLARE", "PRINT", "IF", "EXEC", "EXECUTE", "GO", "COMMIT", "ROLLBACK", "RAISERROR", "RETURN", "BEGIN", "SAVE", "BACKUP", "RESTORE",
        };
        static readonly HashSet<string> Starts = new HashSet<string>(AlwaysNew, StringComparer.OrdinalIgnoreCase) { "INSERT", "UPDATE", "DELETE", "SELECT", "SET" };

        List<Node> ParseList(List<Tok> t, ref int i, bool untilEnd)
        {
            var nodes = new List<Node>();
            while (i < t.Count)
            {
                if (t[i].IsSym(";")) { i++; continue; }
                if (untilEnd && t[i].Is("END")) return nodes;
                if (t[i].Is("GO")) { i++; continue; }
                nodes.Add(ParseOne(t, ref i));
            }
            if (untilEnd) throw new SqlError(102, "Incorrect syntax near 'BEGIN'.", 15);
            return nodes;
        }

        Node ParseOne(List<Tok> t, ref int i)
        {
            if (t[i].Is("IF"))
            {
                int j = i + 1, depth = 0;
                for (; j < t.Count; j++)
                {
                    if (t[j].IsSym("(")) depth++;
                    else if (t[j].IsSym(")")) depth--;
                    else if (depth == 0 && t[j].Kind == K.Word && Starts.Contains(t[j].Text) && j > i + 1) break;
                }
                var node = new Node { Cond = t.Skip(i + 1).Take(j - i - 1).ToList() };
                i = j;
                if (i >= t.Count) throw new SqlError(102, "Incorrect syntax near the end of the batch.", 15);
                node.Then = new List<Node> { ParseOne(t, ref i) };
                int k = i;
                while (k < t.Count && t[k].IsSym(";")) k++;
                if (k < t.Count && t[k].Is("ELSE")) { i = k + 1; node.Else = new List<Node> { ParseOne(t, ref i) }; }
                return node;
            }
            if (t[i].Is("BEGIN") && !(i + 1 < t.Count && (t[i + 1].Is("TRAN") || t[i + 1].Is("TRANSACTION") || t[i + 1].Is("DISTRIBUTED"))))
            {
                i++;
                if (i < t.Count && t[i].Is("TRY")) i++;
                var block = ParseList(t, ref i, true);
                i++;   // END
                if (i < t.Count && t[i].Is("TRY")) i++;
                return new Node { Block = block };
            }
            var stmt = new List<Tok>();
            int d = 0, cases = 0;
            bool selectSeen = false;
            for (; i < t.Count; i++)
            {
                var x = t[i];
                if (d == 0 && x.IsSym(";")) { i++; break; }
                if (d == 0 && cases == 0 && stmt.Count > 0 && (x.Is("END") || x.Is("ELSE"))) break;
                if (d == 0 && cases == 0 && stmt.Count > 0 && x.Kind == K.Word && StartsNew(stmt, x, selectSeen)
                    && !(stmt[0].Is("ALTER") && (x.Is("DROP") || x.Is("ALTER")) && i + 1 < t.Count && (t[i + 1].Is("COLUMN") || t[i + 1].Is("CONSTRAINT")))) break;   // ALTER TABLE t DROP COLUMN c
                if (x.IsSym("(")) d++;
                else if (x.IsSym(")")) d--;
                else if (x.Is("CASE")) cases++;
                else if (x.Is("END") && cases > 0) cases--;
                if (d == 0 && (x.Is("SELECT") || x.Is("VALUES"))) selectSeen = true;
                stmt.Add(x);
            }
            return new Node { Stmt = stmt };
        }

        static bool StartsNew(List<Tok> cur, Tok x, bool selectSeen)
        {
            var prev = cur[cur.Count - 1];
            var first = cur[0];
            if (first.Is("ALTER") && cur.Count > 1 && cur[1].Is("DATABASE") || first.Is("BACKUP") || first.Is("RESTORE")) return false;   // ... WITH ROLLBACK IMMEDIATE
            if (x.Is("BEGIN") || x.Is("COMMIT") || x.Is("ROLLBACK") || x.Is("SAVE")) return !(first.Is("BEGIN") || first.Is("COMMIT") || first.Is("ROLLBACK") || first.Is("SAVE")) || prev.IsName && !(prev.Is("TRAN") || prev.Is("TRANSACTION") || prev.Is("WORK") || prev.Is("BEGIN") || prev.Is("COMMIT") || prev.Is("ROLLBACK"));
            if (AlwaysNew.Contains(x.Text)) return true;
            bool ddl = first.Is("CREATE") || first.Is("ALTER");   // ON DELETE CASCADE, FOR INSERT, ON DELETE SET NULL
            if (x.Is("INSERT") || x.Is("UPDATE") || x.Is("DELETE")) return !(ddl && (prev.Is("ON") || prev.Is("OF") || prev.Is("FOR") || prev.Is("AFTER") || prev.Is("INSTEAD") || prev.IsSym(",")));
            if (x.Is("SET")) return !(first.Is("UPDATE") || ddl && (prev.Is("DELETE") || prev.Is("UPDATE")));
            if (x.Is("SELECT"))
            {
                if (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || prev.Is("AS")) return false;
                if (first.Is("INSERT")) return selectSeen;
                return !(first.Is("WITH") || first.Is("CREATE") || first.Is("ALTER") || first.Is("IF"));
            }
            return false;
        }

        void Run(List<Node> nodes)
        {
            foreach (var n in nodes)
            {
                if (n.Block != null) Run(n.Block);
                else if (n.Cond != null)
                {
                    var q = Lexer.Lex("SELECT CASE WHEN");
                    q.AddRange(n.Cond);
                    q.AddRange(Lexer.Lex("THEN 1 ELSE 0 END"));
                    var rs = Query(q);
                    bool yes = rs.Rows.Count > 0 && Convert.ToInt64(rs.Rows[0][0]) == 1;
                    if (yes) Run(n.Then);
                    else if (n.Else != null) Run(n.Else);
                }
                else if (n.Stmt.Count > 0) Statement(n.Stmt);
            }
        }

        ResultSet Query(List<Tok> q)
        {
            var tr = Translator.Translate(q, this);
            using (var cmd = Command(tr))
            using (var r = Reader(cmd))
                return Read(r, tr);
        }

        void Statement(List<Tok> t)
        {
            var first = t[0];
            string verb = first.Kind == K.Word ? first.Text.ToUpperInvariant() : "";
            switch (verb)
            {
                case "USE":
                    if (t.Count < 2) throw new SqlError(102, "Incorrect syntax near 'USE'.", 15);
                    Use(t[1].Text, sink);
                    sink.Done(0, 0, false);
                    return;
                case "SET":
                    if (t.Count > 1 && t[1].Kind == K.Var) { SetVariable(t); return; }
                    if (t.Count > 2 && t[1].Is("NO_BROWSETABLE")) BrowseInfo = t[2].Is("ON");
                    // SET NOCOUNT ON changes nothing here, so done messages still carry row
                    // counts. SQL Server leaves the counts out under NOCOUNT.
                    sink.Done(0, 0, false);   // SET options are ignored
                    return;
                case "BEGIN":
                    Begin(sink);
                    sink.Done(0, 0, false);
                    return;
                case "COMMIT":
                    Commit(sink);
                    sink.Done(0, 0, false);
                    return;
                case "ROLLBACK":
                    Rollback(sink);
                    sink.Done(0, 0, false);
                    return;
                case "SAVE":
                    // No savepoint is made. A later ROLLBACK TRANSACTION name goes to Rollback and
                    // undoes and ends the whole transaction, whereas SQL Server rolls back only to
                    // the savepoint and keeps the transaction open.
                    sink.Done(0, 0, false);
                    return;
                case "RETURN":
                    throw new ReturnSignal { Value = t.Count > 1 ? Scalar(t.Skip(1).ToList()) : null };
                case "PRINT":
                    // The tokens' texts are joined without evaluating them as an expression, so
                    // PRINT 'a' + @x does not print the concatenated value the way SQL Server
                    // would.
                    sink.Info(0, t.Count > 1 ? string.Concat(t.Skip(1).Select(x => x.Text)) : "");
                    sink.Done(0, 0, false);
                    return;
                case "RAISERROR":
                {
                    var args = t.Count > 1 && t[1].IsSym("(") ? Lexer.Args(t, 1, out _) : new List<List<Tok>>();
                    // Only a message argument that is a single token is used, and the arguments
                    // after severity and state are not substituted into it. The error number is
                    // always 50000. SQL Server formats the message with those arguments, and for a
                    // message id it uses that id's stored message.
                    string msg = args.Count > 0 && args[0].Count == 1 ? args[0][0].Text : "";
                    int severity = args.Count > 1 && args[1].Count == 1 && args[1][0].Kind == K.Num ? int.Parse(args[1][0].Text, CultureInfo.InvariantCulture) : 16;
                    if (severity <= 10) { sink.Info(50000, msg); sink.Done(0, 0, false); return; }
                    throw new SqlError(50000, msg, (byte)severity);
                }
                case "DECLARE":
                    Declare(t);
                    return;
                case "BACKUP":
                    BackupDatabase(t);
                    return;
                case "RESTORE":
                    RestoreDatabase(t);
                    return;
                case "SELECT":
                    if (t.Count > 2 && t[1].Kind == K.Var && t[2].IsSym("=")) { SelectIntoVariables(t); return; }
                    if (t.FindIndex(x => x.Is("INTO")) is int into && into > 0 && into + 1 < t.Count && t.Skip(into + 2).Any(x => x.Is("FROM"))) { SelectIntoTable(t, into); return; }
                    break;
                case "EXEC":
                case "EXECUTE":
                    // Every EXEC that reaches this switch fails with 2812, including system
                    // procedures such as sp_executesql, which SQL Server would run.
                    throw new SqlError(2812, "Could not find stored procedure '" + (t.Count > 1 ? t[1].Text : "") + "'.");
            }
            if (verb == "CREATE" && t.Count > 2 && t[1].Is("DATABASE")) { cat.Create(t[2].Text); sink.Done(0, 0, false); return; }
            if (verb == "DROP" && t.Count > 2 && t[1].Is("DATABASE")) { cat.Drop(t[t.Count - 1].Text); sink.Done(0, 0, false); return; }
            if (verb == "ALTER" && t.Count > 3 && t[1].Is("DATABASE")) { AlterDatabase(t); return; }
            if (verb == "ALTER" && t.Count > 4 && t[1].Is("TABLE") && t.Any(x => x.Is("ADD")) && t.Any(x => x.Is("IDENTITY"))) { AddIdentityColumn(t); return; }
            if (verb == "CREATE" && t.Count > 1 && (t[1].Is("FUNCTION") || t[1].Is("TRIGGER")))
                throw new SqlError(50000, "CREATE " + t[1].Text.ToUpperInvariant() + " is not supported by the SQL Server stand-in.");
            if (verb == "CREATE" && t.Count > 3 && t[1].Is("VIEW")) { CreateView(t); return; }
            if (verb == "DROP" && t.Count > 2 && (t[1].Is("TABLE") || t[1].Is("VIEW") || t[1].Is("INDEX"))) { Drop(t); return; }
            var tr = Translator.Translate(t, this);
            if (tr == null) { sink.Done(0, 0, false); return; }
            Run(tr);
        }

        void CreateView(List<Tok> t)
        {
            int at = t.FindIndex(x => x.Is("AS"));
            if (at < 0) throw new SqlError(102, "Incorrect syntax near 'VIEW'.", 15);
            var select = Translator.Translate(t.Skip(at + 1).ToList(), this);
            var name = t.Take(at).Last(x => x.IsName).Text;
            var head = new List<Tok> { new Tok(K.Word, "CREATE"), new Tok(K.Word, "VIEW"), new Tok(K.Name, name), new Tok(K.Word, "AS") };
            Ddl(Lexer.Render(head) + " " + select.Sql);
        }

        /// <summary>ALTER TABLE t ADD col int IDENTITY: SQLite adds no row-id column to a table that has its key, so the
        /// column numbers the rows in their order and a trigger numbers each new row (the table keeps its primary key).</summary>
        void AddIdentityColumn(List<Tok> t)
        {
            int add = t.FindIndex(x => x.Is("ADD"));
            string table = t.Take(add).Last(x => x.IsName).Text;
            var schema = cat.Schema(Db, Conn(Db));
            string name = schema.Keys.FirstOrDefault(k => k.Equals(table, StringComparison.OrdinalIgnoreCase));
            if (name == null) throw new SqlError(4902, "Cannot find the object \"" + table + "\" because it does not exist or you do not have permissions.");
            string column = t[add + 1].Text;
            if (schema[name].ContainsKey(column)) throw new SqlError(2705, "Column names in each table must be unique. Column name '" + column + "' in table '" + name + "' is specified more than once.");
            string q = "\"" + name.Replace("\"", "\"\"") + "\"", c = "\"" + column.Replace("\"", "\"\"") + "\"";
            Ddl("ALTER TABLE " + q + " ADD COLUMN " + c + " \"mssql:int\"");
            Ddl("UPDATE " + q + " SET " + c + " = (SELECT count(*) FROM " + q + " x WHERE x.rowid <= " + q + ".rowid)");
            Ddl("CREATE UNIQUE INDEX \"" + (name + "_" + column).Replace("\"", "\"\"") + "\" ON " + q + " (" + c + ")");
            Ddl("CREATE TRIGGER \"" + (name + "_" + column + "_identity").Replace("\"", "\"\"") + "\" AFTER INSERT ON " + q + " WHEN NEW." + c + " IS NULL BEGIN UPDATE " + q
                + " SET " + c + " = (SELECT ifnull(max(" + c + "), 0) + 1 FROM " + q + ") WHERE rowid = NEW.rowid; END");
            sink.Done(0, 0, false);
        }

        /// <summary>SELECT ... INTO t FROM ...: a new table of the selected columns and rows. SELECT * from one table makes
        /// the new table as that one is (its column types and identity), else the columns take the selected columns' types.</summary>
        void SelectIntoTable(List<Tok> t, int into)
        {
            string target = t[into + 1].Text;
            if (IsTable(target)) throw new SqlError(2714, "There is already an object named '" + target + "' in the database.");
            var select = t.Take(into).Concat(t.Skip(into + 2)).ToList();
            var tr = Translator.Translate(select, this);
            string q = "\"" + target.Replace("\"", "\"\"") + "\"";
            string source = select.Count > 3 && select[1].IsSym("*") && select[2].Is("FROM") ? SingleTable(tr.Sql) : null;
            string sql = null;
            if (source != null)
                using (var cmd = new SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @n", Conn(Db)))
                {
                    cmd.Parameters.Add(new SqliteParameter("@n", source));
                    sql = cmd.ExecuteScalar() as string;
                }
            if (sql == null)
                using (var cmd = Command(tr))
                using (var r = Reader(cmd))
                {
                    var cols = new List<string>();
                    for (int i = 0; i < r.FieldCount; i++)
                    {
                        string name = r.GetName(i), decl = r.GetDataTypeName(i);
                        if (Catalog.SqlType(decl) == null) decl = tr.Hints.TryGetValue(name, out var hint) ? Translator.StorageType(hint) : "";
                        cols.Add("\"" + name.Replace("\"", "\"\"") + "\"" + (decl == "" ? "" : " \"" + decl + "\""));
                    }
                    sql = "(" + string.Join(", ", cols) + ")";
                }
            var toks = Lexer.Lex(sql);
            int open = toks.FindIndex(x => x.IsSym("("));
            Ddl("CREATE TABLE " + q + " " + Lexer.Render(toks.Skip(open).ToList()));
            tr.Sql = "INSERT INTO " + q + " " + tr.Sql;
            tr.Verb = "INSERT";
            cat.Changed(Db);
            Run(tr);
        }

        void Drop(List<Tok> t)
        {
            string kind = t[1].Text.ToUpperInvariant();
            int at = 2;
            bool ifExists = t.Count > 4 && t[2].Is("IF") && t[3].Is("EXISTS");
            if (ifExists) at = 4;
            var conn = Conn(Db);
            var schema = cat.Schema(Db, conn);
            foreach (var part in Lexer.SplitTop(t.Skip(at).ToList(), ","))
            {
                var names = part.Where(x => x.IsName && !x.Is("ON")).Select(x => x.Text).ToList();
                if (names.Count == 0) continue;
                string name = names[names.Count - 1];
                if (kind == "INDEX")
                {
                    string table = part.Any(x => x.Is("ON")) ? names[names.Count - 1] : names[names.Count - 2];
                    string index = part.Any(x => x.Is("ON")) ? names[names.Count - 2] : names[names.Count - 1];
                    Ddl("DROP INDEX IF EXISTS \"" + (table + "_" + index).Replace("\"", "\"\"") + "\"");
                    continue;
                }
                if (!schema.ContainsKey(name))
                {
                    if (ifExists) continue;
                    throw new SqlError(3701, "Cannot drop the " + kind.ToLowerInvariant() + " '" + name + "', because it does not exist or you do not have permission.");
                }
                Ddl("DROP " + kind + " \"" + schema.Keys.First(k => k.Equals(name, StringComparison.OrdinalIgnoreCase)).Replace("\"", "\"\"") + "\"");
            }
            sink.Done(0, 0, false);
        }

        void Ddl(string sql)
        {
            if (verbose) Console.WriteLine("[" + Spid + "]   sqlite: " + sql);
            try { Exec(Conn(Db), sql); }
            catch (SqliteException e) { throw Map(e); }
            finally { cat.Changed(Db); }
        }

        static readonly Dictionary<string, ushort> Verbs = new Dictionary<string, ushort> { { "SELECT", 0xC1 }, { "WITH", 0xC1 }, { "INSERT", 0xC3 }, { "DELETE", 0xC4 }, { "UPDATE", 0xC5 }, { "TRUNCATE", 0xC4 } };

        void Run(Translated tr)
        {
            if (tr.Verb == "CREATE" || tr.Verb == "ALTER" || tr.Verb == "DROP")
            {
                Ddl(tr.Sql);
                sink.Done(0, 0, false);
                return;
            }
            using (var cmd = Command(tr))
            using (var r = Reader(cmd))
            {
                if (r.FieldCount > 0)
                {
                    var rs = Read(r, tr);
                    sink.Result(rs);
                    sink.Done(0xC1, rs.Rows.Count, true);
                }
                else
                {
                    var pending = TsqlFn.Pending;
                    if (pending != null) { TsqlFn.Pending = null; throw pending; }
                    Verbs.TryGetValue(tr.Verb, out ushort cmdCode);
                    sink.Done(cmdCode, Math.Max(0, r.RecordsAffected), cmdCode != 0);
                }
            }
        }

        SqliteCommand Command(Translated tr)
        {
            if (verbose) Console.WriteLine("[" + Spid + "]   sqlite: " + tr.Sql);
            var conn = Conn(Db);
            if (tr.SysTables.Count > 0) SysTables(conn, tr.SysTables);
            var cmd = new SqliteCommand(tr.Sql, conn);
            foreach (var v in tr.Vars)
            {
                if (!ps.TryGetValue(v, out var value)) throw new SqlError(137, "Must declare the scalar variable \"" + v + "\".", 15);
                cmd.Parameters.Add(new SqliteParameter(v, Values.ToStorage(value)));
            }
            return cmd;
        }

        static SqliteDataReader Reader(SqliteCommand cmd)
        {
            TsqlFn.Pending = null;
            try { return cmd.ExecuteReader(); }
            catch (SqliteException e) { cmd.Dispose(); throw Map(e); }
        }

        ResultSet Read(SqliteDataReader r, Translated tr)
        {
            var rs = new ResultSet();
            int n = r.FieldCount;
            for (int i = 0; i < n; i++)
            {
                string name = r.GetName(i);
                string type = Catalog.SqlType(r.GetDataTypeName(i));
                if (type == null && tr != null) tr.Hints.TryGetValue(name, out type);
                rs.Columns.Add(new Column { Name = name.StartsWith(Translator.NoName, StringComparison.Ordinal) ? "" : name, Type = type });
            }
            if (BrowseInfo && tr != null && SingleTable(tr.Sql) is string table)
            {
                // the key information a client asks for with CommandBehavior.KeyInfo (DataAdapter's AddWithKey): the
                // columns of a query of one table, and its primary key
                var keys = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                var cols = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                using (var cmd = new SqliteCommand("PRAGMA table_info(\"" + table.Replace("\"", "\"\"") + "\")", Conn(Db)))
                using (var pr = cmd.ExecuteReader())
                    while (pr.Read())
                    {
                        cols.Add(pr.GetString(1));
                        if (Convert.ToInt64(pr.GetValue(5)) > 0 || Convert.ToInt64(pr.GetValue(3)) > 0) keys.Add(pr.GetString(1) + (Convert.ToInt64(pr.GetValue(5)) > 0 ? "" : "\n"));
                    }
                foreach (var c in rs.Columns)
                    if (cols.Contains(c.Name)) { c.BaseTable = table; c.BaseColumn = c.Name; c.IsKey = keys.Contains(c.Name); c.NotNull = c.IsKey || keys.Contains(c.Name + "\n"); }
            }
            try
            {
                while (r.Read())
                {
                    var row = new object[n];
                    for (int i = 0; i < n; i++) row[i] = r.GetValue(i);
                    rs.Rows.Add(row);
                }
            }
            catch (SqliteException e) { throw Map(e); }
            var pending = TsqlFn.Pending;
            if (pending != null) { TsqlFn.Pending = null; throw pending; }
            for (int i = 0; i < n; i++)
            {
                var col = rs.Columns[i];
                if (col.Type == null) col.Type = Infer(rs.Rows.Select(row => row[i]));
                foreach (var row in rs.Rows) row[i] = Wire.Coerce(col.Type, row[i]);
            }
            return rs;
        }

        /// <summary>The table a query reads when it reads one table alone (FROM t [alias] without joins), else null.</summary>
        string SingleTable(string sql)
        {
            var t = Lexer.Lex(sql);
            if (t.Count == 0 || !t[0].Is("SELECT")) return null;
            int depth = 0, from = -1;
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].IsSym("(")) depth++;
                else if (t[i].IsSym(")")) depth--;
                else if (depth == 0 && t[i].Is("FROM")) { if (from >= 0) return null; from = i; }
                else if (depth == 0 && from >= 0 && (t[i].Is("JOIN") || t[i].IsSym(",") || t[i].Is("UNION"))) return null;
            }
            if (from < 0 || from + 1 >= t.Count || !t[from + 1].IsName || from + 2 < t.Count && t[from + 2].IsSym(".")) return null;
            string name = t[from + 1].Text;
            return cat.Schema(Db, Conn(Db)).Keys.FirstOrDefault(k => k.Equals(name, StringComparison.OrdinalIgnoreCase));
        }

        static string Infer(IEnumerable<object> values)
        {
            bool any = false, real = false, text = false, blob = false, big = false;
            foreach (var v in values)
            {
                if (v == null || v is DBNull) continue;
                any = true;
                if (v is string) text = true;
                else if (v is double) real = true;
                else if (v is byte[]) blob = true;
                else if (v is long l && (l > int.MaxValue || l < int.MinValue)) big = true;
            }
            if (!any) return "int";
            if (text) return "nvarchar(4000)";
            if (blob) return "varbinary(max)";
            if (real) return "float";
            return big ? "bigint" : "int";
        }

        static readonly Regex NoTable = new Regex(@"no such table: (?:\w+\.)?(\S+)"), NoColumn = new Regex(@"no such column: (\S+)"), Near = new Regex("near \"(.*?)\": syntax error"),
            Unique = new Regex(@"UNIQUE constraint failed: (\w+)\.(\w+)"), NotNull = new Regex(@"NOT NULL constraint failed: (\w+)\.(\w+)"), Exists = new Regex(@"(?:table|index|view) ""?(\S+?)""? already exists"),
            Ambiguous = new Regex(@"ambiguous column name: (\S+)"), NoFunction = new Regex(@"no such function: (\S+)");

        /// <summary>A SQLite error as the SQL Server error a client would see for the same fault.</summary>
        static SqlError Map(SqliteException e)
        {
            string m = e.Message;
            Match x;
            if ((x = NoTable.Match(m)).Success) return new SqlError(208, "Invalid object name '" + x.Groups[1].Value + "'.");
            if ((x = NoColumn.Match(m)).Success) return new SqlError(207, "Invalid column name '" + x.Groups[1].Value.Split('.').Last() + "'.");
            if ((x = Near.Match(m)).Success) return new SqlError(102, "Incorrect syntax near '" + x.Groups[1].Value + "'.", 15);
            // The message names neither the constraint nor the duplicate key value, and does not
            // say whether it was a primary or a unique key. SQL Server's 2627 message states all
            // three.
            if ((x = Unique.Match(m)).Success) return new SqlError(2627, "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key in object 'dbo." + x.Groups[1].Value + "'. The statement has been terminated.", 14);
            if ((x = NotNull.Match(m)).Success) return new SqlError(515, "Cannot insert the value NULL into column '" + x.Groups[2].Value + "', table 'dbo." + x.Groups[1].Value + "'; column does not allow nulls. The statement has been terminated.");
            if ((x = Exists.Match(m)).Success) return new SqlError(2714, "There is already an object named '" + x.Groups[1].Value + "' in the database.");
            if ((x = Ambiguous.Match(m)).Success) return new SqlError(209, "Ambiguous column name '" + x.Groups[1].Value.Split('.').Last() + "'.");
            if ((x = NoFunction.Match(m)).Success) return new SqlError(195, "'" + x.Groups[1].Value + "' is not a recognized built-in function name.", 15);
            if (m.Contains("database is locked")) return new SqlError(1222, "Lock request time out period exceeded.");
            if (m.Contains("incomplete input")) return new SqlError(102, "Incorrect syntax near the end of the batch.", 15);
            return new SqlError(50000, m.Replace("SQLite error", "").Trim());
        }

        // ---------------------------------------------------------------- catalogue views

        void SysTables(SqliteConnection conn, IEnumerable<string> names)
        {
            var schema = cat.Schema(Db, conn);
            var objects = new List<object[]>();
            using (var cmd = new SqliteCommand("SELECT rowid, name, type FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite_%' AND name NOT LIKE '\\_\\_%' ESCAPE '\\'", conn))
            using (var r = cmd.ExecuteReader()) while (r.Read()) objects.Add(new object[] { r.GetInt64(0), r.GetString(1), r.GetString(2) == "table" ? "U" : "V" });
            foreach (var name in names)
            {
                var rows = new List<object[]>();
                string cols;
                switch (name)
                {
                    case "sys_databases":
                        cols = "name, database_id, dbid, state, compatibility_level";
                        var dbs = cat.Names();
                        // Database ids follow the sorted name order with master first, so creating
                        // or dropping a database can renumber the others. State is always 0, even
                        // for a database taken offline. SQL Server keeps each id from creation and
                        // reports state 6 for OFFLINE.
                        for (int i = 0; i < dbs.Count; i++) rows.Add(new object[] { dbs[i], i + 1, i + 1, 0, 110 });
                        break;
                    case "sys_master_files":
                        cols = "database_id, file_id, type, type_desc, data_space_id, name, physical_name, state, size";
                        var all = cat.Names();
                        for (int i = 0; i < all.Count; i++) rows.Add(new object[] { i + 1, 1, 0, "ROWS", 1, all[i], cat.PathOf(all[i]), 0, Pages(cat.PathOf(all[i])) });
                        break;
                    case "sys_objects":
                        cols = "name, object_id, id, type, xtype, type_desc, schema_id, uid, parent_obj, parent_object_id";
                        foreach (var o in objects) rows.Add(new object[] { o[1], o[0], o[0], o[2], o[2], (string)o[2] == "U" ? "USER_TABLE" : "VIEW", 1, 1, 0, 0 });
                        break;
                    case "sys_tables":
                    case "sys_views":
                        cols = "name, object_id, schema_id, type, type_desc";
                        foreach (var o in objects.Where(o => (string)o[2] == (name == "sys_tables" ? "U" : "V"))) rows.Add(new object[] { o[1], o[0], 1, o[2], (string)o[2] == "U" ? "USER_TABLE" : "VIEW" });
                        break;
                    case "information_schema_tables":
                        cols = "TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE";
                        foreach (var o in objects) rows.Add(new object[] { Db, "dbo", o[1], (string)o[2] == "U" ? "BASE TABLE" : "VIEW" });
                        break;
                    case var f when f.StartsWith("sys_sysfiles", StringComparison.Ordinal):   // sys_sysfiles@db: a named database's
                        cols = "fileid, groupid, size, maxsize, growth, status, name, filename";
                        string of = f.Contains("@") ? cat.Find(f.Substring(f.IndexOf('@') + 1)) ?? Db : Db;
                        rows.Add(new object[] { 1, 1, Pages(cat.PathOf(of)), -1, 0, 2, of, cat.PathOf(of) });
                        break;
                    case "sys_sysindexes":   // the heap entry of each table (indid 0, status 0) with its row count, then its indexes
                        cols = "id, indid, status, name, rowcnt";
                        foreach (var ob in objects.Where(x => (string)x[2] == "U"))
                        {
                            string tq = "\"" + ((string)ob[1]).Replace("\"", "\"\"") + "\"";
                            using (var cmd = new SqliteCommand("SELECT count(*) FROM " + tq, conn)) rows.Add(new object[] { ob[0], 0, 0, ob[1], cmd.ExecuteScalar() });
                            int indid = 1;
                            var ixs = new List<string>();
                            using (var cmd = new SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'index' AND tbl_name = @t AND name NOT LIKE 'sqlite_%'", conn))
                            {
                                cmd.Parameters.Add(new SqliteParameter("@t", ob[1]));
                                using (var r = cmd.ExecuteReader()) while (r.Read()) ixs.Add(r.GetString(0));
                            }
                            foreach (var ix in ixs)   // CREATE INDEX i ON t is kept as t_i
                                rows.Add(new object[] { ob[0], ++indid, 2, ix.StartsWith(ob[1] + "_", StringComparison.OrdinalIgnoreCase) ? ix.Substring(((string)ob[1]).Length + 1) : ix, 0 });
                        }
                        break;
                    case "sys_types":
                        cols = "name, xtype, xusertype, system_type_id, user_type_id, length";
                        foreach (var ty in TypeIds) rows.Add(new object[] { ty.Key, ty.Value, ty.Value, ty.Value, ty.Value, FixedLength(ty.Key) });
                        break;
                    default:   // sys_columns, information_schema_columns
                        bool info = name == "information_schema_columns";
                        cols = info ? "TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION, IS_NULLABLE, DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, NUMERIC_PRECISION, NUMERIC_SCALE"
                                    : "object_id, id, name, column_id, colid, max_length, is_nullable, length, xtype, xusertype, prec";
                        foreach (var o in objects)
                        {
                            if (!schema.TryGetValue((string)o[1], out var tc)) continue;
                            int pos = 0;
                            foreach (var c in tc)
                            {
                                pos++;
                                string type = c.Value ?? "sql_variant";
                                int paren = type.IndexOf('(');
                                string baseType = paren < 0 ? type : type.Substring(0, paren);
                                string args = paren < 0 ? null : type.Substring(paren + 1).TrimEnd(')');
                                object len = args != null && !baseType.StartsWith("dec") && !baseType.StartsWith("num") ? (object)(args == "max" ? -1 : int.Parse(args.Split(',')[0], CultureInfo.InvariantCulture)) : DBNull.Value;
                                // IS_NULLABLE is always YES here, whatever the column's NOT NULL
                                // or key, where SQL Server reports each column's real nullability.
                                if (info) rows.Add(new object[] { Db, "dbo", o[1], c.Key, pos, "YES", baseType, len, baseType.StartsWith("dec") || baseType.StartsWith("num") ? (object)int.Parse(args?.Split(',')[0] ?? "18", CultureInfo.InvariantCulture) : DBNull.Value, DBNull.Value });
                                else
                                {
                                    TypeIds.TryGetValue(baseType, out int xtype);
                                    int prec = baseType.StartsWith("dec") || baseType.StartsWith("num") ? int.Parse(args?.Split(',')[0] ?? "18", CultureInfo.InvariantCulture) : len is int n ? n : FixedLength(baseType);
                                    int bytes = len is int l ? (l < 0 ? -1 : baseType.StartsWith("n") ? 2 * l : l) : FixedLength(baseType);
                                    // is_nullable is always 1, including for key and NOT NULL
                                    // columns, unlike SQL Server.
                                    rows.Add(new object[] { o[0], o[0], c.Key, pos, pos, bytes, 1, bytes, xtype, xtype, prec });
                                }
                            }
                        }
                        break;
                }
                Exec(conn, "CREATE TEMP TABLE IF NOT EXISTS \"" + name + "\" (" + cols + ")");
                Exec(conn, "DELETE FROM temp.\"" + name + "\"");
                int count = cols.Split(',').Length;
                foreach (var row in rows)
                    using (var cmd = new SqliteCommand("INSERT INTO temp.\"" + name + "\" VALUES (" + string.Join(",", Enumerable.Range(0, count).Select(k => "@p" + k)) + ")", conn))
                    {
                        for (int k = 0; k < count; k++) cmd.Parameters.Add(new SqliteParameter("@p" + k, row[k]));
                        cmd.ExecuteNonQuery();
                    }
            }
        }

        /// <summary>The system type ids (systypes.xtype) of the SQL Server types.</summary>
        static readonly Dictionary<string, int> TypeIds = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase)
        {
            { "image", 34 }, { "text", 35 }, { "uniqueidentifier", 36 }, { "date", 40 }, { "datetime2", 42 }, { "tinyint", 48 }, { "smallint", 52 },
            { "int", 56 }, { "smalldatetime", 58 }, { "real", 59 }, { "money", 60 }, { "datetime", 61 }, { "float", 62 }, { "ntext", 99 },
            { "bit", 104 }, { "decimal", 106 }, { "numeric", 108 }, { "bigint", 127 }, { "varbinary", 165 }, { "varchar", 167 },
            { "binary", 173 }, { "char", 175 }, { "nvarchar", 231 }, { "nchar", 239 },
        };

        /// <summary>The bytes a value of a fixed-size type takes (16 for the pointer of text and image).</summary>
        static int FixedLength(string type)
        {
            switch (type.ToLowerInvariant())
            {
                case "tinyint": case "bit": return 1;
                case "smallint": return 2;
                case "int": case "real": case "smalldatetime": case "date": return 4;
                case "bigint": case "float": case "money": case "datetime": case "datetime2": return 8;
                case "decimal": case "numeric": return 17;
                case "uniqueidentifier": case "image": case "text": case "ntext": return 16;
                default: return 0;
            }
        }

        /// <summary>A file's size in 8 KB pages, as sys.master_files counts it.</summary>
        static long Pages(string path) => File.Exists(path) ? (new FileInfo(path).Length + 8191) / 8192 : 0;

        // ---------------------------------------------------------------- ISqlContext

        public string ColumnType(string table, string column)
        {
            var schema = cat.Schema(Db, Conn(Db));
            return schema.TryGetValue(table, out var cols) && cols.TryGetValue(column, out var type) ? type : null;
        }

        public bool IsTable(string name) => cat.Schema(Db, Conn(Db)).ContainsKey(name);

        public string Database(string name)
        {
            if (name.Equals(Db, StringComparison.OrdinalIgnoreCase)) return "";
            var found = cat.Find(name);
            if (found == null) throw new SqlError(911, "Database '" + name + "' does not exist. Make sure that the name is entered correctly.");
            var conn = Conn(Db);
            if (attached[conn].Add(found))
            {
                using (var cmd = new SqliteCommand("ATTACH DATABASE @path AS \"" + found.Replace("\"", "\"\"") + "\"", conn))
                {
                    cmd.Parameters.Add(new SqliteParameter("@path", cat.PathOf(found)));
                    try { cmd.ExecuteNonQuery(); }
                    catch (SqliteException e) { attached[conn].Remove(found); throw Map(e); }
                }
            }
            return found;
        }

        public object Param(string name) => ps.TryGetValue(name, out var v) ? v : null;

        public object Builtin(string name)
        {
            if (name.StartsWith("DB_ID:"))
            {
                var dbs = cat.Names();
                string db = name.Length > 6 ? name.Substring(6) : Db;
                int i = dbs.FindIndex(d => d.Equals(db, StringComparison.OrdinalIgnoreCase));
                return i < 0 ? null : (object)(i + 1);
            }
            if (name.StartsWith("PROP:"))
            {
                switch (name.Substring(5).ToLowerInvariant())
                {
                    case "productversion": return Program.ProductVersion;
                    case "productlevel": return "RTM";
                    case "edition": return "Express Edition";
                    case "engineedition": return 4;
                    case "machinename": return Environment.MachineName;
                    case "servername": return Program.ServerName;
                    case "instancename": return Program.Instances.FirstOrDefault();
                    case "collation": return "SQL_Latin1_General_CP1_CI_AS";
                    case "isintegratedsecurityonly": return 0;
                    case "instancedefaultdatapath": case "instancedefaultlogpath": return cat.Dir + Path.DirectorySeparatorChar;
                    default: return null;
                }
            }
            switch (name)
            {
                case "VERSION": return "Microsoft SQL Server " + Program.ProductVersion + " (stand-in over SQLite)";
                case "SERVERNAME": return Program.ServerName;
                case "SERVICENAME": return Program.Instances.FirstOrDefault() ?? "MSSQLSERVER";
                case "SPID": return Spid;
                case "TRANCOUNT": return InTransaction ? 1 : 0;
                // @@ERROR is always 0 here. SQL Server gives the error number of the last
                // statement.
                case "ERROR": return 0;
                case "LANGUAGE": return "us_english";
                case "LANGID": return 0;
                case "MAX_PRECISION": return 38;
                case "DATEFIRST": return 7;
                case "DB_NAME": return Db;
                case "USER": return User;
                case "APP": return App;
                default: return null;
            }
        }
    }
}
