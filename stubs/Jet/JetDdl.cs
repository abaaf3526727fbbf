// Stand-in for the Jet/OleDb provider over SQLite: the tables' columns as the translator needs them, and Access DDL
// (CREATE TABLE with COUNTER/MEMO/YESNO/CURRENCY/TEXT(n), ALTER TABLE ADD/ALTER/DROP COLUMN and constraints,
// CREATE/DROP INDEX ... ON, DROP TABLE) carried out on the SQLite file. SQLite cannot alter a column or add a
// counter or non-constant default in place, so those rebuild the table; index names are kept per table as Jet does.
using System;
using System.Collections.Generic;
using System.Linq;
using Mono.Data.Sqlite;

namespace Jet
{
    internal sealed class JetColumn
    {
        public string Name, Type, Default;
        public bool NotNull;
        public int Pk;
    }

    /// <summary>The tables and their columns, read again whenever SQLite's schema version moves.</summary>
    internal sealed class JetSchema
    {
        readonly SqliteConnection conn;
        long version = -1;
        HashSet<string> tables = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<string, List<JetColumn>> columns = new Dictionary<string, List<JetColumn>>(StringComparer.OrdinalIgnoreCase);

        public JetSchema(SqliteConnection conn) { this.conn = conn; }

        public SqliteTransaction Transaction;

        public void Refresh()
        {
            long v = Convert.ToInt64(Scalar("PRAGMA schema_version"));
            if (v == version) return;
            version = v;
            columns.Clear();
            tables = new HashSet<string>(Strings("SELECT name FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%'"), StringComparer.OrdinalIgnoreCase);
        }

        public IEnumerable<string> Tables => tables;
        public bool HasTable(string t) => tables.Contains(t);

        public List<JetColumn> Columns(string table)
        {
            if (!columns.TryGetValue(table, out var list))
            {
                list = new List<JetColumn>();
                if (tables.Contains(table))
                    using (var cmd = Command("PRAGMA table_info(\"" + table.Replace("\"", "\"\"") + "\")"))
                    using (var r = cmd.ExecuteReader())
                        while (r.Read())
                            list.Add(new JetColumn { Name = r.GetString(1), Type = r.IsDBNull(2) ? "" : r.GetString(2), NotNull = Convert.ToInt64(r.GetValue(3)) != 0, Default = r.IsDBNull(4) ? null : Convert.ToString(r.GetValue(4)), Pk = Convert.ToInt32(r.GetValue(5)) });
                columns[table] = list;
            }
            return list;
        }

        public bool HasColumn(string table, string column) => Columns(table).Any(c => c.Name.Equals(column, StringComparison.OrdinalIgnoreCase));

        /// <summary>'D' for a date column, 'B' for a Yes/No column, 'N' for a number column, else '\0'.</summary>
        public char ColumnKind(string table, string column)
        {
            var c = Columns(table).FirstOrDefault(x => x.Name.Equals(column, StringComparison.OrdinalIgnoreCase));
            Type t = c == null ? null : JetValues.ClrType(c.Type);
            return t == typeof(DateTime) ? 'D' : t == typeof(bool) ? 'B' : t != null && t.IsPrimitive || t == typeof(decimal) ? 'N' : '\0';
        }

        /// <summary>A command on the file; the values are its parameters @p0, @p1, ...</summary>
        public SqliteCommand Command(string sql, params object[] values)
        {
            var cmd = conn.CreateCommand();
            cmd.CommandText = sql;
            cmd.Transaction = Transaction;
            for (int i = 0; i < values.Length; i++) cmd.Parameters.Add(new SqliteParameter("@p" + i, values[i]));
            return cmd;
        }

        public object Scalar(string sql, params object[] values) { using (var cmd = Command(sql, values)) return cmd.ExecuteScalar(); }
        public int Exec(string sql) { using (var cmd = Command(sql)) return cmd.ExecuteNonQuery(); }

        public List<string> Strings(string sql, params object[] values)
        {
            var list = new List<string>();
            using (var cmd = Command(sql, values))
            using (var r = cmd.ExecuteReader())
                while (r.Read()) list.Add(r.IsDBNull(0) ? null : r.GetString(0));
            return list;
        }

        /// <summary>Runs steps as one unit: inside the open transaction, or under a savepoint.</summary>
        public void Atomic(Action steps)
        {
            Exec("SAVEPOINT jet_ddl");
            try { steps(); }
            catch { Exec("ROLLBACK TO jet_ddl"); Exec("RELEASE jet_ddl"); throw; }
            Exec("RELEASE jet_ddl");
        }
    }

    internal static class JetDdl
    {
        static string Q(string name) => "\"" + name.Replace("\"", "\"\"") + "\"";
        static string IndexName(string table, string index) => Q(table + "." + index);

        sealed class ColumnDef
        {
            public string Name, Type, Default;
            public bool Counter, Text, NotNull, Pk, Unique;

            /// <summary>
            /// COLLATE NOCASE ignores case only for the ASCII letters A to Z. Jet ignores case for
            /// accented and other letters too, so here values such as 'É' and 'é' still compare
            /// unequal and sort apart.
            /// </summary>
            public string Sql() =>
                Q(Name) + " " + Type + (Pk ? " PRIMARY KEY" + (Counter ? " AUTOINCREMENT" : "") : "") + (NotNull ? " NOT NULL" : "")
                + (Unique ? " UNIQUE" : "") + (Default != null ? " DEFAULT " + Default : "") + (Text ? " COLLATE NOCASE" : "")
                + (JetValues.TextSize(Type) > 0 ? " CHECK (length(" + Q(Name) + ") <= " + JetValues.TextSize(Type) + ")" : "");
        }

        public static int Execute(List<Node> s, JetSchema schema)
        {
            Run(s, schema);
            return 0;
        }

        static int Run(List<Node> s, JetSchema schema)
        {
            string verb = s[0].Text.ToUpperInvariant();
            if (s.Count < 3) throw JetSql.Error("Syntax error in " + verb + " statement.");
            if (verb == "CREATE" && s[1].Is("TABLE")) return CreateTable(s, schema);
            if (verb == "CREATE" && (s[1].Is("INDEX") || (s[1].Is("UNIQUE") && s[2].Is("INDEX")))) return CreateIndex(s, schema);
            if (verb == "DROP" && s[1].Is("TABLE")) return schema.Exec("DROP TABLE " + Q(s[2].Text));
            if (verb == "DROP" && s[1].Is("INDEX"))
            {
                // DROP INDEX name ON table
                if (s.Count >= 5 && s[3].Is("ON")) return DropIndex(s[4].Text, s[2].Text, schema);
                // Jet requires ON table here. Without it, the name goes to SQLite exactly as
                // given. That matches none of the indexes that CreateIndex and ADD CONSTRAINT
                // make, since both store each index under the name table.index.
                return schema.Exec("DROP INDEX " + Q(s[2].Text));
            }
            if (verb == "ALTER" && s[1].Is("TABLE") && s.Count >= 5) return AlterTable(s, schema);
            throw JetSql.Error("Syntax error in " + verb + " statement.");
        }

        static int DropIndex(string table, string index, JetSchema schema)
        {
            if (Convert.ToInt64(schema.Scalar("SELECT count(*) FROM sqlite_master WHERE type = 'index' AND name = @p0", table + "." + index)) == 0)
                throw JetSql.Error("Cannot find index '" + index + "' on table '" + table + "'.");
            return schema.Exec("DROP INDEX " + IndexName(table, index));
        }

        static int CreateTable(List<Node> s, JetSchema schema)
        {
            if (s.Count < 4 || s[3].Kind != K.Group) throw JetSql.Error("Syntax error in CREATE TABLE statement.");
            string table = s[2].Text;
            var cols = new List<ColumnDef>();
            var constraints = new List<string>();
            List<string> pk = null;
            foreach (var part in Split(s[3].Kids))
            {
                if (part.Count == 0) continue;
                int at = part[0].Is("CONSTRAINT") ? 2 : 0;
                if (at < part.Count && (part[at].Is("PRIMARY") || part[at].Is("UNIQUE") || part[at].Is("FOREIGN") || part[at].Is("CHECK")))
                {
                    var group = part.FirstOrDefault(n => n.Kind == K.Group);
                    var names = group == null ? new List<string>() : Split(group.Kids).Select(p => p[0].Text).ToList();
                    if (part[at].Is("PRIMARY")) pk = names;
                    else if (part[at].Is("UNIQUE")) constraints.Add("UNIQUE (" + string.Join(", ", names.Select(Q)) + ")");
                    continue;   // foreign keys and checks are not enforced here
                }
                cols.Add(Column(part));
            }
            if (pk != null)
            {
                var one = pk.Count == 1 ? cols.FirstOrDefault(c => c.Name.Equals(pk[0], StringComparison.OrdinalIgnoreCase)) : null;
                if (one != null) one.Pk = true;
                else constraints.Insert(0, "PRIMARY KEY (" + string.Join(", ", pk.Select(Q)) + ")");
            }
            var triggers = cols.Where(c => c.Counter && !c.Pk).Select(c => CounterTrigger(table, c.Name)).ToList();
            string sql = "CREATE TABLE " + Q(table) + " (" + string.Join(", ", cols.Select(c => c.Sql()).Concat(constraints)) + ")";
            schema.Atomic(() =>
            {
                schema.Exec(sql);
                foreach (var t in triggers) schema.Exec(t);
            });
            return 0;
        }

        // As Jet's AutoNumber, a number once given is not given again after its row is deleted: jet_counters keeps the highest.
        static string CounterTrigger(string table, string column)
        {
            string key = "'" + (table + "." + column).Replace("'", "''") + "'", max = "(SELECT ifnull(max(" + Q(column) + "), 0) FROM " + Q(table) + ")";
            return "CREATE TABLE IF NOT EXISTS jet_counters (name TEXT PRIMARY KEY, seq INTEGER); CREATE TRIGGER " + Q("jet_counter_" + table + "_" + column)
                + " AFTER INSERT ON " + Q(table) + " WHEN NEW." + Q(column) + " IS NULL BEGIN INSERT OR IGNORE INTO jet_counters VALUES (" + key + ", 0); "
                + "UPDATE jet_counters SET seq = max(seq, " + max + ") + 1 WHERE name = " + key + "; UPDATE " + Q(table) + " SET " + Q(column)
                + " = (SELECT seq FROM jet_counters WHERE name = " + key + ") WHERE rowid = NEW.rowid; END";
        }

        static List<List<Node>> Split(List<Node> seq)
        {
            var parts = new List<List<Node>> { new List<Node>() };
            foreach (var n in seq)
                if (n.Kind == K.Op && n.Text == ",") parts.Add(new List<Node>());
                else parts[parts.Count - 1].Add(n);
            return parts;
        }

        /// <summary>name type[(size)] [NOT NULL] [DEFAULT v] [PRIMARY KEY] [UNIQUE] [CONSTRAINT n ...] [REFERENCES ...]</summary>
        static ColumnDef Column(List<Node> part)
        {
            if (part.Count < 2 || part[1].Kind != K.Word) throw JetSql.Error("Syntax error in field definition.");
            int i = 2;
            string size = null;
            if (i < part.Count && part[i].Kind == K.Group)
            {
                size = part[i].Kids.Count > 0 ? JetSql.Emit(part[i].Kids) : null;
                i++;
            }
            var c = new ColumnDef { Name = part[0].Text };
            c.Type = JetValues.SqliteType(part[1].Text, part[1].Is("COUNTER") || part[1].Is("AUTOINCREMENT") || part[1].Is("IDENTITY") ? null : size, out c.Counter, out c.Text);
            // A field's REFERENCES clause is read past and creates no foreign key, so unlike Jet,
            // a value with no matching row in the referenced table is accepted. WITH COMPRESSION
            // is accepted and has no effect.
            for (; i < part.Count; i++)
            {
                var n = part[i];
                if (n.Is("NOT") && i + 1 < part.Count && part[i + 1].Is("NULL")) { c.NotNull = true; i++; }
                else if (n.Is("PRIMARY")) { c.Pk = true; i++; }
                else if (n.Is("UNIQUE")) c.Unique = true;
                else if (n.Is("DEFAULT")) c.Default = DefaultValue(part, ref i);
                else if (n.Is("REFERENCES")) { i++; if (i + 1 < part.Count && part[i + 1].Kind == K.Group) i++; }
                else if (n.Is("WITH")) { i++; }   // WITH COMPRESSION
                else if (n.Is("CONSTRAINT")) { i++; }
                else if (n.Is("NULL")) { }
                else throw JetSql.Error("Syntax error in field definition '" + c.Name + "'.");
            }
            if (c.Counter) c.NotNull = false;
            return c;
        }

        static string DefaultValue(List<Node> part, ref int i)
        {
            var n = i + 1 < part.Count ? part[i + 1] : null;
            if (n == null) throw JetSql.Error("Syntax error in DEFAULT clause.");
            i++;
            if (n.Kind == K.Op && (n.Text == "-" || n.Text == "+") && i + 1 < part.Count) { i++; return n.Text + part[i].Text; }
            if (n.Kind == K.Word && i + 1 < part.Count && part[i + 1].Kind == K.Group && part[i + 1].Kids.Count == 0)
            {
                i++;
                if (n.Is("Now")) return "(datetime('now','localtime'))";
                if (n.Is("Date")) return "(date('now','localtime') || ' 00:00:00')";
                if (n.Is("Time")) return "('1899-12-30 ' || time('now','localtime'))";
                throw JetSql.Error("Syntax error in DEFAULT clause.");
            }
            if (n.Is("True") || n.Is("Yes")) return "-1";
            if (n.Is("False") || n.Is("No")) return "0";
            if (n.Is("NULL")) return "NULL";
            if (n.Kind == K.Str || n.Kind == K.Num) return JetSql.Emit(n);
            if (n.Kind == K.Group) return "(" + JetSql.Emit(n.Kids) + ")";
            throw JetSql.Error("Syntax error in DEFAULT clause.");
        }

        static int CreateIndex(List<Node> s, JetSchema schema)
        {
            // CREATE [UNIQUE] INDEX name ON table (cols) [WITH PRIMARY | DISALLOW NULL | IGNORE NULL]
            bool unique = s[1].Is("UNIQUE");
            int at = unique ? 3 : 2;
            if (s.Count < at + 4 || !s[at + 1].Is("ON") || s[at + 3].Kind != K.Group) throw JetSql.Error("Syntax error in CREATE INDEX statement.");
            // Of the WITH options, only PRIMARY changes the index, and only by making it unique.
            // DISALLOW NULL and IGNORE NULL are accepted and ignored. Rows with NULL in the
            // indexed columns are therefore kept, whereas Jet rejects them under DISALLOW NULL and
            // under PRIMARY.
            if (s.Count > at + 5 && s[at + 4].Is("WITH") && s[at + 5].Is("PRIMARY")) unique = true;
            string table = s[at + 2].Text;
            var cols = Split(s[at + 3].Kids).Select(p => Q(p[0].Text) + (p.Count > 1 && p[1].Is("DESC") ? " DESC" : ""));
            return schema.Exec("CREATE " + (unique ? "UNIQUE " : "") + "INDEX " + IndexName(table, s[at].Text) + " ON " + Q(table) + " (" + string.Join(", ", cols) + ")");
        }

        static int AlterTable(List<Node> s, JetSchema schema)
        {
            string table = s[2].Text;
            if (!schema.HasTable(table)) throw JetSql.Error("Cannot find table or constraint.");
            var rest = s.Skip(4).ToList();
            if (s[3].Is("ADD"))
            {
                if (rest.Count > 0 && rest[0].Is("CONSTRAINT"))
                {
                    // ADD CONSTRAINT n PRIMARY KEY (cols) | UNIQUE (cols): a unique index; foreign keys are not enforced
                    var group = rest.FirstOrDefault(n => n.Kind == K.Group);
                    if (rest.Count < 3 || group == null || !(rest[2].Is("PRIMARY") || rest[2].Is("UNIQUE"))) return 0;
                    // A Jet primary key refuses NULL in its columns. This unique index does not,
                    // and SQLite lets several rows hold NULL in the indexed columns.
                    return schema.Exec("CREATE UNIQUE INDEX " + IndexName(table, rest[1].Text) + " ON " + Q(table) + " (" + string.Join(", ", Split(group.Kids).Select(p => Q(p[0].Text))) + ")");
                }
                if (rest.Count > 0 && rest[0].Is("COLUMN")) rest.RemoveAt(0);
                var col = Column(rest);
                if (col.Counter)
                {
                    schema.Atomic(() =>
                    {
                        schema.Exec("ALTER TABLE " + Q(table) + " ADD COLUMN " + Q(col.Name) + " INTEGER");
                        schema.Exec("UPDATE " + Q(table) + " SET " + Q(col.Name) + " = rowid");
                        schema.Exec(CounterTrigger(table, col.Name));
                    });
                    return 0;
                }
                if (col.Pk || col.Unique || (col.Default != null && col.Default.StartsWith("(")) || (col.NotNull && col.Default == null))
                    return Rebuild(table, schema, col, null);
                return schema.Exec("ALTER TABLE " + Q(table) + " ADD COLUMN " + col.Sql());
            }
            if (s[3].Is("DROP"))
            {
                if (rest.Count > 0 && rest[0].Is("CONSTRAINT")) return DropIndex(table, rest[1].Text, schema);
                if (rest.Count > 0 && rest[0].Is("COLUMN")) rest.RemoveAt(0);
                if (rest.Count != 1) throw JetSql.Error("Syntax error in ALTER TABLE statement.");
                schema.Exec("DROP TRIGGER IF EXISTS " + Q("jet_counter_" + table + "_" + rest[0].Text));
                return schema.Exec("ALTER TABLE " + Q(table) + " DROP COLUMN " + Q(rest[0].Text));
            }
            if (s[3].Is("ALTER"))
            {
                if (rest.Count > 0 && rest[0].Is("COLUMN")) rest.RemoveAt(0);
                var col = Column(rest);
                if (!schema.HasColumn(table, col.Name)) throw JetSql.Error("Cannot find field '" + col.Name + "'.");
                return Rebuild(table, schema, col, col.Name);
            }
            throw JetSql.Error("Syntax error in ALTER TABLE statement.");
        }

        /// <summary>Makes the table again with one column added (replace null) or redefined, keeping rows, indexes and triggers.</summary>
        static int Rebuild(string table, JetSchema schema, ColumnDef col, string replace)
        {
            var old = schema.Columns(table);
            string create = (string)schema.Scalar("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @p0", table);
            bool autoinc = create.IndexOf("AUTOINCREMENT", StringComparison.OrdinalIgnoreCase) >= 0;
            var pks = old.Where(c => c.Pk > 0).OrderBy(c => c.Pk).ToList();
            var defs = new List<string>();
            var kept = new List<string>();
            foreach (var c in old)
            {
                if (replace != null && c.Name.Equals(replace, StringComparison.OrdinalIgnoreCase))
                {
                    defs.Add(col.Sql());
                    kept.Add(Q(c.Name));
                    continue;
                }
                bool onlyPk = pks.Count == 1 && c.Pk == 1;
                var d = new ColumnDef { Name = c.Name, Type = c.Type, NotNull = c.NotNull, Default = c.Default == null ? null : "(" + c.Default + ")", Pk = onlyPk, Counter = onlyPk && autoinc && c.Type == "INTEGER", Text = JetValues.ClrType(c.Type) == typeof(string) };
                defs.Add(d.Sql());
                kept.Add(Q(c.Name));
            }
            if (replace == null) defs.Add(col.Sql());
            if (pks.Count > 1) defs.Add("PRIMARY KEY (" + string.Join(", ", pks.Select(c => Q(c.Name))) + ")");
            var others = schema.Strings("SELECT sql FROM sqlite_master WHERE type IN ('index','trigger') AND tbl_name = @p0 AND sql IS NOT NULL", table);
            schema.Atomic(() =>
            {
                schema.Exec("CREATE TABLE \"jet_rebuild\" (" + string.Join(", ", defs) + ")");
                schema.Exec("INSERT INTO \"jet_rebuild\" (" + string.Join(", ", kept) + ") SELECT " + string.Join(", ", kept) + " FROM " + Q(table));
                schema.Exec("DROP TABLE " + Q(table));
                schema.Exec("ALTER TABLE \"jet_rebuild\" RENAME TO " + Q(table));
                foreach (var sql in others) schema.Exec(sql);
            });
            return 0;
        }
    }
}
