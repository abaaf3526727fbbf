// Stand-in for SQL Server: stored procedures (CREATE PROCEDURE keeps the definition in the database's __procedures
// table; an RPC call by name runs its body with the parameters bound, and answers its RETURN value and OUTPUT
// parameters), the variables of batches and procedures (DECLARE, SET @v =, SELECT @v = ...), and the database-wide
// statements of backup and maintenance: BACKUP DATABASE ... TO DISK (a copy of the database's file, VACUUM INTO),
// RESTORE FILELISTONLY / RESTORE DATABASE ... FROM DISK (the backup's tables copied back into the database; a stand-in
// database has one file, <data>/<name>.db, so WITH MOVE has nothing to move) and ALTER DATABASE ... SET OFFLINE/ONLINE.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    sealed partial class SqlSession
    {
        const string ProcTable = "__procedures", BackupTable = "__backup";

        // ---------------------------------------------------------------- procedures

        static bool IsCreateProcedure(List<Tok> t) =>
            t.Count > 2 && (t[0].Is("CREATE") || t[0].Is("ALTER")) && (t[1].Is("PROCEDURE") || t[1].Is("PROC"));

        /// <summary>The procedure's name without its schema (dbo.x, [dbo].[x]).</summary>
        static string ProcName(string name) => name.Split('.').Last().Trim('[', ']', '"');

        void CreateProcedure(string sql, List<Tok> t)
        {
            int i = 2;
            string name = t[i].Text;
            // Only the last dotted part is kept as the name, so procedures of the same name in
            // different schemas share one row here, unlike SQL Server, where each schema has its
            // own.
            while (i + 2 < t.Count && t[i + 1].IsSym(".")) { i += 2; name = t[i].Text; }
            var conn = Conn(Db);
            Exec(conn, "CREATE TABLE IF NOT EXISTS " + ProcTable + " (name TEXT PRIMARY KEY COLLATE NOCASE, definition TEXT)");
            // ALTER becomes INSERT OR REPLACE, so ALTER PROCEDURE on a procedure that does not
            // exist creates it; SQL Server raises an error instead.
            using (var cmd = new SqliteCommand((t[0].Is("ALTER") ? "INSERT OR REPLACE" : "INSERT") + " INTO " + ProcTable + " VALUES (@name, @definition)", conn))
            {
                cmd.Parameters.Add(new SqliteParameter("@name", name));
                cmd.Parameters.Add(new SqliteParameter("@definition", sql));
                // Any SQLite failure of the insert is reported as 2714, not only a name that is
                // already taken.
                try { cmd.ExecuteNonQuery(); }
                catch (SqliteException) { throw new SqlError(2714, "There is already an object named '" + name + "' in the database."); }
            }
        }

        /// <summary>Runs a stored procedure of the current database with the arguments given (by name, or by place
        /// where the name is empty); the parameters and variables are left in vars for the OUTPUT parameters.</summary>
        public int CallProcedure(string proc, List<KeyValuePair<string, object>> args, ISink sink, out Dictionary<string, object> vars)
        {
            string name = ProcName(proc);
            string definition;
            var conn = Conn(Db);
            using (var cmd = new SqliteCommand("SELECT definition FROM sqlite_master m, " + ProcTable + " p WHERE m.name = '" + ProcTable + "' AND p.name = @name", conn))
            {
                cmd.Parameters.Add(new SqliteParameter("@name", name));
                try { definition = cmd.ExecuteScalar() as string; }
                catch (SqliteException) { definition = null; }
            }
            if (definition == null) throw new SqlError(2812, "Could not find stored procedure '" + name + "'.");
            var t = Lexer.Lex(definition);
            int i = 2;
            while (i + 2 < t.Count && t[i + 1].IsSym(".")) i += 2;
            i++;
            int asAt = i, depth = 0;
            for (; asAt < t.Count; asAt++)
            {
                if (t[asAt].IsSym("(")) depth++;
                else if (t[asAt].IsSym(")")) depth--;
                else if (depth == 0 && t[asAt].Is("AS")) break;
            }
            var head = t.Skip(i).Take(asAt - i).ToList();
            if (head.Count > 1 && head[0].IsSym("(") && Lexer.Close(head, 0) == head.Count - 1) head = head.Skip(1).Take(head.Count - 2).ToList();

            vars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            var byName = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            var byPlace = new List<object>();
            foreach (var a in args)
            {
                if (string.IsNullOrEmpty(a.Key)) byPlace.Add(a.Value);
                else byName[a.Key.StartsWith("@") ? a.Key : "@" + a.Key] = a.Value;
            }
            int place = 0;
            foreach (var p in head.Count == 0 ? new List<List<Tok>>() : Lexer.SplitTop(head, ","))
            {
                if (p.Count == 0 || p[0].Kind != K.Var) throw new SqlError(102, "Incorrect syntax near the parameters of '" + name + "'.", 15);
                string pn = p[0].Text;
                int eq = p.FindIndex(x => x.IsSym("="));
                if (byName.TryGetValue(pn, out var v)) vars[pn] = v is DBNull ? null : v;
                else if (place < byPlace.Count) vars[pn] = byPlace[place] is DBNull ? null : byPlace[place];
                else if (eq > 0) vars[pn] = Scalar(p.Skip(eq + 1).TakeWhile(x => !(x.Is("OUTPUT") || x.Is("OUT") || x.Is("READONLY"))).ToList());
                else throw new SqlError(201, "Procedure or function '" + name + "' expects parameter '" + pn + "', which was not supplied.");
                place++;
            }
            this.sink = sink;
            ps = vars;
            var result = RunBody(t.Skip(asAt + 1).ToList());
            return result == null || result is DBNull ? 0 : Convert.ToInt32(result, CultureInfo.InvariantCulture);
        }

        // ---------------------------------------------------------------- variables

        /// <summary>The value of one expression (SELECT expr), null for NULL.</summary>
        object Scalar(List<Tok> expr)
        {
            if (expr.Count == 0) return null;
            var q = new List<Tok> { new Tok(K.Word, "SELECT") };
            q.AddRange(expr);
            var rs = Query(q);
            var v = rs.Rows.Count > 0 ? rs.Rows[0][0] : null;
            return v is DBNull ? null : v;
        }

        /// <summary>DECLARE @a type [= value], @b type ...</summary>
        void Declare(List<Tok> t)
        {
            foreach (var d in Lexer.SplitTop(t.Skip(1).ToList(), ","))
            {
                if (d.Count == 0 || d[0].Kind != K.Var) throw new SqlError(102, "Incorrect syntax near 'DECLARE'.", 15);
                int eq = d.FindIndex(x => x.IsSym("="));
                // A variable declared a second time is overwritten here without complaint; SQL
                // Server rejects the batch with error 134.
                ps[d[0].Text] = eq > 0 ? Scalar(d.Skip(eq + 1).ToList()) : null;
            }
            sink.Done(0, 0, false);
        }

        /// <summary>SET @v = value</summary>
        void SetVariable(List<Tok> t)
        {
            if (!ps.ContainsKey(t[1].Text)) throw new SqlError(137, "Must declare the scalar variable \"" + t[1].Text + "\".", 15);
            if (t.Count < 4 || !t[2].IsSym("=")) throw new SqlError(102, "Incorrect syntax near '" + t[1].Text + "'.", 15);
            ps[t[1].Text] = Scalar(t.Skip(3).ToList());
            sink.Done(0, 0, false);
        }

        /// <summary>SELECT @a = expr, @b = expr [FROM ...]: the variables take the last row's values (none: unchanged).</summary>
        void SelectIntoVariables(List<Tok> t)
        {
            int from = t.Count, depth = 0;
            for (int k = 1; k < t.Count; k++)
            {
                if (t[k].IsSym("(")) depth++;
                else if (t[k].IsSym(")")) depth--;
                else if (depth == 0 && t[k].Is("FROM")) { from = k; break; }
            }
            var names = new List<string>();
            var q = new List<Tok> { t[0] };
            foreach (var item in Lexer.SplitTop(t.Skip(1).Take(from - 1).ToList(), ","))
            {
                if (item.Count < 3 || item[0].Kind != K.Var || !item[1].IsSym("=")) throw new SqlError(141, "A SELECT statement that assigns a value to a variable must not be combined with data-retrieval operations.", 15);
                if (!ps.ContainsKey(item[0].Text)) throw new SqlError(137, "Must declare the scalar variable \"" + item[0].Text + "\".", 15);
                if (names.Count > 0) q.Add(new Tok(K.Sym, ","));
                names.Add(item[0].Text);
                q.AddRange(item.Skip(2));
            }
            q.AddRange(t.Skip(from));
            var rs = Query(q);
            if (rs.Rows.Count > 0)
            {
                var row = rs.Rows[rs.Rows.Count - 1];
                for (int k = 0; k < names.Count; k++) ps[names[k]] = row[k] is DBNull ? null : row[k];
            }
            sink.Done(0xC1, rs.Rows.Count, true);
        }

        // ---------------------------------------------------------------- backup, restore, offline

        /// <summary>A name or value token: a variable's value, a string, a [name].</summary>
        string ValueOf(Tok x)
        {
            if (x.Kind == K.Var)
            {
                if (!ps.TryGetValue(x.Text, out var v)) throw new SqlError(137, "Must declare the scalar variable \"" + x.Text + "\".", 15);
                return v == null || v is DBNull ? null : Values.ToText(v);
            }
            return x.Text;
        }

        /// <summary>The file named by DISK = ... after the word at (FROM or TO), in this machine's form.</summary>
        string Disk(List<Tok> t, string word)
        {
            int at = t.FindIndex(x => x.Is(word));
            if (at < 0 || at + 3 >= t.Count || !t[at + 1].Is("DISK") || !t[at + 2].IsSym("=")) throw new SqlError(102, "Incorrect syntax near '" + word + "'. Only DISK devices are supported.", 15);
            string path = ValueOf(t[at + 3]);
            if (string.IsNullOrEmpty(path)) throw new SqlError(3201, "Cannot open backup device ''.");
            return path.Replace('\\', '/');
        }

        string DatabaseNamed(Tok x)
        {
            string name = ValueOf(x);
            var found = name == null ? null : cat.Find(name);
            if (found == null) throw new SqlError(911, "Database '" + name + "' does not exist. Make sure that the name is entered correctly.");
            return found;
        }

        /// <summary>BACKUP DATABASE name TO DISK = 'file' [WITH ...]: the file is made anew as a copy of the database.</summary>
        void BackupDatabase(List<Tok> t)
        {
            // BACKUP LOG and the other BACKUP forms are refused with error 50000, although SQL
            // Server supports them.
            if (t.Count < 3 || !t[1].Is("DATABASE")) throw new SqlError(50000, "Only BACKUP DATABASE is supported by the SQL Server stand-in.");
            string db = DatabaseNamed(t[2]), path = Disk(t, "TO");
            try
            {
                // The target file is deleted first, so every backup replaces the file and WITH
                // INIT, NOINIT or FORMAT make no difference; SQL Server by default appends a new
                // backup set to the existing media.
                File.Delete(path);
                using (var src = new SqliteConnection("Data Source=" + cat.PathOf(db) + ";Version=3;Pooling=False;"))
                {
                    src.Open();
                    using (var cmd = new SqliteCommand("VACUUM main INTO @path", src))
                    {
                        cmd.Parameters.Add(new SqliteParameter("@path", path));
                        cmd.ExecuteNonQuery();
                    }
                }
                using (var bak = new SqliteConnection("Data Source=" + path + ";Version=3;Pooling=False;"))
                {
                    bak.Open();
                    Exec(bak, "PRAGMA journal_mode=DELETE");
                    Exec(bak, "CREATE TABLE " + BackupTable + " (database TEXT)");
                    using (var cmd = new SqliteCommand("INSERT INTO " + BackupTable + " VALUES (@db)", bak))
                    {
                        cmd.Parameters.Add(new SqliteParameter("@db", db));
                        cmd.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception e) when (e is SqliteException || e is IOException || e is UnauthorizedAccessException)
            {
                throw new SqlError(3201, "Cannot open backup device '" + path + "'. " + e.Message);
            }
            // The page count is the copy's size in 8192-byte units, rounded up: a 20000-byte file
            // gives (20000 + 8191) / 8192 = 3. SQL Server reports the pages it actually read.
            long pages = (new FileInfo(path).Length + 8191) / 8192;
            sink.Info(4035, "Processed " + pages + " pages for database '" + db + "', file '" + db + "' on file 1.");
            sink.Done(0, 0, false);
        }

        /// <summary>The database a backup file holds (its __backup row).</summary>
        string BackedUp(string path)
        {
            if (!File.Exists(path)) throw new SqlError(3201, "Cannot open backup device '" + path + "'. Operating system error 2(The system cannot find the file specified.).");
            try
            {
                using (var bak = new SqliteConnection("Data Source=" + path + ";Version=3;Pooling=False;Read Only=True;"))
                {
                    bak.Open();
                    using (var cmd = new SqliteCommand("SELECT database FROM " + BackupTable, bak)) return (string)cmd.ExecuteScalar();
                }
            }
            catch (Exception e) when (e is SqliteException || e is InvalidCastException)
            {
                throw new SqlError(3241, "The media family on device '" + path + "' is incorrectly formed. SQL Server cannot process this media family.");
            }
        }

        /// <summary>RESTORE FILELISTONLY FROM DISK = 'file' and RESTORE DATABASE name FROM DISK = 'file' [WITH ...].</summary>
        void RestoreDatabase(List<Tok> t)
        {
            string path = Disk(t, "FROM"), from = BackedUp(path);
            if (t.Count > 1 && t[1].Is("FILELISTONLY"))
            {
                var rs = new ResultSet();
                foreach (var c in new[] { "LogicalName nvarchar(128)", "PhysicalName nvarchar(260)", "Type char(1)", "FileGroupName nvarchar(128)", "Size bigint" })
                    rs.Columns.Add(new Column { Name = c.Split(' ')[0], Type = c.Split(' ')[1] });
                // FILELISTONLY gives five columns and a single data-file row. SQL Server returns
                // many more columns and also a row for the log file.
                rs.Rows.Add(new object[] { from, cat.PathOf(from), "D", "PRIMARY", new FileInfo(path).Length });
                sink.Result(rs);
                sink.Done(0xC1, 1, true);
                return;
            }
            if (t.Count < 3 || !t[1].Is("DATABASE")) throw new SqlError(50000, "Only RESTORE DATABASE and RESTORE FILELISTONLY are supported by the SQL Server stand-in.");
            string name = ValueOf(t[2]);
            string db = cat.Find(name);
            // An existing database is overwritten even when the backup holds a different database
            // and WITH REPLACE is missing; SQL Server refuses that case with error 3154.
            if (db == null) { cat.Create(name); db = cat.Find(name); }
            using (var conn = new SqliteConnection("Data Source=" + cat.PathOf(db) + ";Version=3;Pooling=False;"))
            {
                conn.Open();
                Exec(conn, "PRAGMA busy_timeout=15000");
                using (var cmd = new SqliteCommand("ATTACH DATABASE @path AS bak", conn))
                {
                    cmd.Parameters.Add(new SqliteParameter("@path", path));
                    cmd.ExecuteNonQuery();
                }
                try
                {
                    Exec(conn, "BEGIN IMMEDIATE");
                    var drop = new List<KeyValuePair<string, string>>();
                    var make = new List<KeyValuePair<string, string>>();
                    using (var cmd = new SqliteCommand("SELECT type, name FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite_%'", conn))
                    using (var r = cmd.ExecuteReader()) while (r.Read()) drop.Add(new KeyValuePair<string, string>(r.GetString(0), r.GetString(1)));
                    foreach (var d in drop) Exec(conn, "DROP " + d.Key + " main.\"" + d.Value.Replace("\"", "\"\"") + "\"");
                    using (var cmd = new SqliteCommand("SELECT type, name, sql FROM bak.sqlite_master WHERE sql IS NOT NULL AND name NOT LIKE 'sqlite_%' AND name <> '" + BackupTable + "' ORDER BY CASE type WHEN 'table' THEN 0 WHEN 'index' THEN 1 ELSE 2 END", conn))
                    using (var r = cmd.ExecuteReader()) while (r.Read()) make.Add(new KeyValuePair<string, string>(r.GetString(1), r.GetString(2)));
                    foreach (var m in make)
                    {
                        Exec(conn, m.Value);
                        if (HasObject(conn, "bak", "table", m.Key))
                            Exec(conn, "INSERT INTO main.\"" + m.Key.Replace("\"", "\"\"") + "\" SELECT * FROM bak.\"" + m.Key.Replace("\"", "\"\"") + "\"");
                    }
                    if (HasObject(conn, "main", "table", "sqlite_sequence") && HasObject(conn, "bak", "table", "sqlite_sequence"))
                    {
                        Exec(conn, "DELETE FROM main.sqlite_sequence");
                        Exec(conn, "INSERT INTO main.sqlite_sequence SELECT * FROM bak.sqlite_sequence");
                    }
                    Exec(conn, "COMMIT");
                }
                catch (SqliteException e)
                {
                    try { Exec(conn, "ROLLBACK"); } catch { }
                    throw new SqlError(3013, "RESTORE DATABASE is terminating abnormally. " + e.Message);
                }
                finally { cat.Changed(db); }
            }
            // The database is always set online afterwards, so WITH NORECOVERY and the other WITH
            // options have no effect.
            cat.SetOnline(db, true);
            long pages = (new FileInfo(path).Length + 8191) / 8192;
            sink.Info(4035, "Processed " + pages + " pages for database '" + db + "', file '" + from + "' on file 1.");
            sink.Done(0, 0, false);
        }

        static bool HasObject(SqliteConnection conn, string schema, string type, string name)
        {
            using (var cmd = new SqliteCommand("SELECT count(*) FROM " + schema + ".sqlite_master WHERE type = @type AND name = @name", conn))
            {
                cmd.Parameters.Add(new SqliteParameter("@type", type));
                cmd.Parameters.Add(new SqliteParameter("@name", name));
                return Convert.ToInt64(cmd.ExecuteScalar()) > 0;
            }
        }

        /// <summary>ALTER DATABASE name SET OFFLINE | ONLINE | other options (taken without effect: SQLite lets the
        /// other sessions go on, and a restore waits for their writes) [WITH ROLLBACK ...].</summary>
        void AlterDatabase(List<Tok> t)
        {
            string db = DatabaseNamed(t[2]);
            if (t[3].Is("SET") && t.Count > 4)
            {
                if (t[4].Is("OFFLINE")) cat.SetOnline(db, false);
                else if (t[4].Is("ONLINE")) cat.SetOnline(db, true);
            }
            sink.Done(0, 0, false);
        }
    }
}
