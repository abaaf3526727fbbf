// Stand-in for SQL Server: the T-SQL lexer and the rewriting of T-SQL into the SQL that SQLite reads.
// It covers the T-SQL that the store-keeping app and the booking service send (see Program.cs).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    enum K { Word, Name, Str, Num, Blob, Var, Sym }

    /// <summary>One token: Word is a bare word, Name a [quoted] or "quoted" name, Str a string literal (N'' too).</summary>
    sealed class Tok
    {
        public K Kind;
        public string Text;
        public Tok(K kind, string text) { Kind = kind; Text = text; }
        public bool Is(string word) => Kind == K.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
        public bool IsSym(string s) => Kind == K.Sym && Text == s;
        public bool IsName => Kind == K.Word || Kind == K.Name;
        public override string ToString() => Kind == K.Str ? "'" + Text + "'" : Text;
    }

    /// <summary>An error answered to the client as a SQL Server ERROR token.</summary>
    sealed class SqlError : Exception
    {
        public readonly int Number;
        public readonly byte Class;
        public SqlError(int number, string message, byte cls = 16) : base(message) { Number = number; Class = cls; }
    }

    static class Lexer
    {
        public static List<Tok> Lex(string sql)
        {
            var list = new List<Tok>();
            int i = 0, n = sql.Length;
            while (i < n)
            {
                char c = sql[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && sql[i + 1] == '-') { while (i < n && sql[i] != '\n') i++; continue; }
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
                if ((c == 'N' || c == 'n') && i + 1 < n && sql[i + 1] == '\'') { i++; c = '\''; }
                if (c == '\'' || c == '"' || c == '[')
                {
                    char close = c == '[' ? ']' : c;
                    var sb = new StringBuilder();
                    i++;
                    while (true)
                    {
                        if (i >= n) throw new SqlError(105, "Unclosed quotation mark after the character string '" + sb + "'.", 15);
                        if (sql[i] == close)
                        {
                            if (i + 1 < n && sql[i + 1] == close) { sb.Append(close); i += 2; continue; }
                            i++;
                            break;
                        }
                        sb.Append(sql[i++]);
                    }
                    list.Add(new Tok(c == '\'' ? K.Str : K.Name, sb.ToString()));
                    continue;
                }
                if (c == '0' && i + 1 < n && (sql[i + 1] == 'x' || sql[i + 1] == 'X'))
                {
                    int s = i + 2; i = s;
                    while (i < n && Uri.IsHexDigit(sql[i])) i++;
                    list.Add(new Tok(K.Blob, sql.Substring(s, i - s)));
                    continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(sql[i + 1])))
                {
                    int s = i;
                    while (i < n && char.IsDigit(sql[i])) i++;
                    if (i < n && sql[i] == '.') { i++; while (i < n && char.IsDigit(sql[i])) i++; }
                    if (i + 1 < n && (sql[i] == 'e' || sql[i] == 'E') && (char.IsDigit(sql[i + 1]) || ((sql[i + 1] == '+' || sql[i + 1] == '-') && i + 2 < n && char.IsDigit(sql[i + 2]))))
                    {
                        i += 2;
                        while (i < n && char.IsDigit(sql[i])) i++;
                    }
                    list.Add(new Tok(K.Num, sql.Substring(s, i - s)));
                    continue;
                }
                if (c == '@')
                {
                    int s = i; i++;
                    if (i < n && sql[i] == '@') i++;
                    while (i < n && IsWordChar(sql[i])) i++;
                    list.Add(new Tok(K.Var, sql.Substring(s, i - s)));
                    continue;
                }
                if (char.IsLetter(c) || c == '_' || c == '#')
                {
                    int s = i;
                    while (i < n && IsWordChar(sql[i])) i++;
                    list.Add(new Tok(K.Word, sql.Substring(s, i - s)));
                    continue;
                }
                if (i + 1 < n)
                {
                    string two = sql.Substring(i, 2);
                    if (two == "<=" || two == ">=" || two == "<>" || two == "!=" || two == "!<" || two == "!>" || two == "||")
                    {
                        list.Add(new Tok(K.Sym, two == "!<" ? ">=" : two == "!>" ? "<=" : two));
                        i += 2;
                        continue;
                    }
                }
                list.Add(new Tok(K.Sym, c.ToString()));
                i++;
            }
            return list;
        }

        static bool IsWordChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$' || c == '@';

        public static string Render(IList<Tok> toks)
        {
            var sb = new StringBuilder();
            Tok prev = null;
            foreach (var t in toks)
            {
                bool tight = prev != null && (prev.IsSym(".") || t.IsSym(".") || t.IsSym(",") || t.IsSym(")") || prev.IsSym("(") || (t.IsSym("(") && prev.Kind == K.Word));
                if (prev != null && !tight) sb.Append(' ');
                switch (t.Kind)
                {
                    case K.Name: sb.Append('"').Append(t.Text.Replace("\"", "\"\"")).Append('"'); break;
                    case K.Str: sb.Append('\'').Append(t.Text.Replace("'", "''")).Append('\''); break;
                    case K.Blob: sb.Append("X'").Append(t.Text.Length % 2 == 1 ? "0" + t.Text : t.Text).Append('\''); break;
                    default: sb.Append(t.Text); break;
                }
                prev = t;
            }
            return sb.ToString();
        }

        /// <summary>Index of the ')' that closes the '(' at open.</summary>
        public static int Close(IList<Tok> t, int open)
        {
            int depth = 0;
            for (int i = open; i < t.Count; i++)
            {
                if (t[i].IsSym("(")) depth++;
                else if (t[i].IsSym(")") && --depth == 0) return i;
            }
            throw new SqlError(102, "Incorrect syntax near '('.");
        }

        /// <summary>The comma-separated parts between open and its closing parenthesis.</summary>
        public static List<List<Tok>> Args(IList<Tok> t, int open, out int close)
        {
            close = Close(t, open);
            var args = new List<List<Tok>>();
            var cur = new List<Tok>();
            int depth = 0;
            for (int i = open + 1; i < close; i++)
            {
                if (t[i].IsSym("(")) depth++;
                else if (t[i].IsSym(")")) depth--;
                if (depth == 0 && t[i].IsSym(",")) { args.Add(cur); cur = new List<Tok>(); continue; }
                cur.Add(t[i]);
            }
            if (cur.Count > 0 || args.Count > 0) args.Add(cur);
            return args;
        }

        public static List<List<Tok>> SplitTop(IList<Tok> t, string sym)
        {
            var parts = new List<List<Tok>>();
            var cur = new List<Tok>();
            int depth = 0;
            foreach (var x in t)
            {
                if (x.IsSym("(")) depth++;
                else if (x.IsSym(")")) depth--;
                if (depth == 0 && x.IsSym(sym)) { parts.Add(cur); cur = new List<Tok>(); continue; }
                cur.Add(x);
            }
            parts.Add(cur);
            return parts;
        }
    }

    /// <summary>What the translator needs to know about the database and the call.</summary>
    interface ISqlContext
    {
        /// <summary>The T-SQL type of table.column (lower case, as declared), or null.</summary>
        string ColumnType(string table, string column);
        bool IsTable(string name);
        /// <summary>Empty for the current database, else the SQLite schema name it is attached under; throws if there is none.</summary>
        string Database(string name);
        /// <summary>The value bound to a parameter (null if there is no such parameter).</summary>
        object Param(string name);
        /// <summary>The value of @@VERSION, DB_NAME() and the like.</summary>
        object Builtin(string name);
    }

    /// <summary>One statement in the form SQLite runs, with what the server needs to answer it.</summary>
    sealed class Translated
    {
        public string Sql;
        public string Verb;                       // SELECT, INSERT, UPDATE, DELETE or the DDL verb
        public readonly Dictionary<string, string> Hints = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public readonly HashSet<string> SysTables = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        public readonly List<string> Vars = new List<string>();
    }

    /// <summary>Rewrites one T-SQL statement (SELECT, INSERT, UPDATE, DELETE, CREATE/ALTER/DROP) for SQLite.</summary>
    sealed class Translator
    {
        public const string NoName = "__noname";
        readonly ISqlContext ctx;
        readonly Translated result = new Translated();
        readonly Dictionary<string, string> aliases = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        int noName;

        Translator(ISqlContext ctx) { this.ctx = ctx; }

        public static Translated Translate(List<Tok> toks, ISqlContext ctx)
        {
            var tr = new Translator(ctx);
            var r = tr.result;
            r.Verb = toks[0].Text.ToUpperInvariant();
            List<Tok> t;
            // TRUNCATE TABLE t runs as DELETE FROM t. On an AUTOINCREMENT table, SQLite leaves the
            // sqlite_sequence counter as it was, so the next identity carries on from the old
            // value. SQL Server's TRUNCATE TABLE resets the identity to its seed.
            if (toks[0].Is("CREATE") && toks.Count > 1 && toks[1].Is("TABLE")) t = tr.CreateTable(toks);
            else if (toks[0].Is("CREATE") && toks.Any(x => x.Is("INDEX")) && toks.TakeWhile(x => !x.Is("INDEX")).All(x => x.Kind == K.Word)) t = tr.CreateIndex(toks);
            else if (toks[0].Is("ALTER") && toks.Count > 2 && toks[1].Is("TABLE")) t = tr.AlterTable(toks);
            else if (toks[0].Is("TRUNCATE") && toks.Count > 2) t = tr.Dml(new List<Tok> { new Tok(K.Word, "DELETE"), new Tok(K.Word, "FROM") }.Concat(toks.Skip(2)).ToList());
            else t = tr.Dml(toks);
            if (t == null) return null;
            r.Sql = Lexer.Render(t);
            foreach (var x in t) if (x.Kind == K.Var && !r.Vars.Contains(x.Text, StringComparer.OrdinalIgnoreCase)) r.Vars.Add(x.Text);
            return r;
        }

        // ---------------------------------------------------------------- DML and queries

        List<Tok> Dml(List<Tok> t)
        {
            t = Names(t);
            CollectAliases(t);
            t = Hints(t);
            t = Functions(t);
            t = Top(t);
            t = Concat(t);
            t = Literals(t);
            t = InsertForm(t);
            if (t[0].Is("SELECT")) t = SelectList(t, 0);
            return t;
        }

        static readonly HashSet<string> SchemaNames = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "dbo", "sys", "information_schema" };
        static readonly Dictionary<string, string> SysMap = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "sys.databases", "sys_databases" }, { "sysdatabases", "sys_databases" }, { "sys.sysdatabases", "sys_databases" },
            { "sys.objects", "sys_objects" }, { "sysobjects", "sys_objects" }, { "sys.sysobjects", "sys_objects" },
            { "sys.tables", "sys_tables" }, { "sys.views", "sys_views" },
            { "sys.columns", "sys_columns" }, { "syscolumns", "sys_columns" }, { "sys.syscolumns", "sys_columns" },
            { "information_schema.tables", "information_schema_tables" }, { "information_schema.columns", "information_schema_columns" },
            { "sys.types", "sys_types" }, { "sysindexes", "sys_sysindexes" }, { "sys.sysindexes", "sys_sysindexes" }, { "systypes", "sys_types" }, { "sys.systypes", "sys_types" }, { "sys.master_files", "sys_master_files" }, { "sys.sysfiles", "sys_sysfiles" }, { "sysfiles", "sys_sysfiles" },
        };

        /// <summary>Collapses db.schema.table.column names; maps the catalogue views to temporary tables.</summary>
        List<Tok> Names(List<Tok> t)
        {
            var o = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].IsName || (i > 0 && t[i - 1].IsSym(".")) || (i + 1 < t.Count && t[i + 1].IsSym("(")))
                {
                    o.Add(t[i]);
                    continue;
                }
                var parts = new List<Tok> { t[i] };
                int j = i + 1;
                while (j + 1 < t.Count && t[j].IsSym("."))
                {
                    if (t[j + 1].IsName || t[j + 1].IsSym("*")) { parts.Add(t[j + 1]); j += 2; }
                    else if (t[j + 1].IsSym(".")) { parts.Add(null); j += 1; }
                    else break;
                }
                i = j - 1;
                string db = null;
                if (parts.Count == 3 && parts[1] != null && parts[1].Text.Equals("sys", StringComparison.OrdinalIgnoreCase) && !SchemaNames.Contains(parts[0].Text))
                {
                    db = parts[0].Text;   // master.sys.sysfiles: a catalogue view of a named database
                    parts.RemoveAt(0);
                }
                else if (parts.Count == 4 || (parts.Count == 3 && (parts[1] == null || (!SchemaNames.Contains(parts[0].Text) && parts[1].Text.Equals("dbo", StringComparison.OrdinalIgnoreCase)))))
                {
                    db = parts[0].Text;
                    parts.RemoveAt(0);
                    if (parts[0] == null || SchemaNames.Contains(parts[0].Text) && !parts[0].Text.Equals("sys", StringComparison.OrdinalIgnoreCase)) parts.RemoveAt(0);
                }
                else if (parts.Count >= 2 && parts[0] != null && parts[0].Text.Equals("dbo", StringComparison.OrdinalIgnoreCase)) parts.RemoveAt(0);
                string sys = null;
                if (parts.Count >= 2 && parts[0] != null && SysMap.TryGetValue(parts[0].Text + "." + parts[1].Text, out sys)) { parts.RemoveAt(0); }
                else if (parts[0] != null && parts.Count <= 2 && SysMap.TryGetValue(parts[0].Text, out sys) && ctx.IsTable(parts[0].Text)) sys = null;   // sysobjects unless a table has that name
                if (sys != null)
                {
                    if (sys == "sys_sysfiles" && db != null) sys += "@" + db;
                    result.SysTables.Add(sys);
                    o.Add(new Tok(K.Word, "temp")); o.Add(new Tok(K.Sym, ".")); o.Add(new Tok(K.Name, sys));
                    for (int p = 1; p < parts.Count; p++) { o.Add(new Tok(K.Sym, ".")); o.Add(parts[p]); }
                    continue;
                }
                if (db != null)
                {
                    string schema = ctx.Database(db);
                    if (schema.Length > 0) { o.Add(new Tok(K.Name, schema)); o.Add(new Tok(K.Sym, ".")); }
                }
                for (int p = 0; p < parts.Count; p++)
                {
                    if (p > 0) o.Add(new Tok(K.Sym, "."));
                    o.Add(parts[p]);
                }
            }
            return o;
        }

        static readonly HashSet<string> NotAlias = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "WHERE", "ON", "INNER", "LEFT", "RIGHT", "FULL", "CROSS", "OUTER", "JOIN", "GROUP", "ORDER", "HAVING", "SET", "UNION", "EXCEPT",
            "INTERSECT", "WITH", "VALUES", "SELECT", "AS", "LIMIT", "FROM", "INTO", "DEFAULT", "OUTPUT", "OPTION", "FOR", "USING",
        };

        void CollectAliases(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].IsName || !ctx.IsTable(t[i].Text)) continue;
                if (i > 0 && t[i - 1].IsSym(".") && !(i > 1 && t[i - 2].Kind == K.Name)) continue;
                aliases[t[i].Text] = t[i].Text;
                int a = i + 1;
                if (a < t.Count && t[a].Is("AS")) a++;
                if (a < t.Count && t[a].IsName && !NotAlias.Contains(t[a].Text) && !(a + 1 < t.Count && t[a + 1].IsSym(".")))
                    aliases[t[a].Text] = t[i].Text;
            }
        }

        static readonly HashSet<string> TableHints = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "TABLOCK", "TABLOCKX", "PAGLOCK", "READPAST", "XLOCK",
            "NOWAIT", "READCOMMITTED", "SERIALIZABLE", "REPEATABLEREAD", "INDEX", "FORCESEEK", "NOEXPAND",
        };

        /// <summary>Drops table hints: WITH (NOLOCK), (NOLOCK).</summary>
        List<Tok> Hints(List<Tok> t)
        {
            var o = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                int open = t[i].Is("WITH") && i + 1 < t.Count && t[i + 1].IsSym("(") ? i + 1 : t[i].IsSym("(") && i > 0 && t[i - 1].IsName ? i : -1;
                // Table hints are dropped, not obeyed. NOLOCK gives no dirty reads, and UPDLOCK,
                // HOLDLOCK or TABLOCK take no locks of their own, so every statement keeps
                // SQLite's whole-database locking.
                if (open >= 0 && open + 1 < t.Count && t[open + 1].Kind == K.Word && TableHints.Contains(t[open + 1].Text))
                {
                    i = Lexer.Close(t, open);
                    continue;
                }
                o.Add(t[i]);
            }
            return o;
        }

        static readonly HashSet<string> DateParts = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "DATEPART", "DATEADD", "DATEDIFF", "DATENAME" };

        /// <summary>Rewrites the T-SQL functions SQLite lacks or reads otherwise.</summary>
        List<Tok> Functions(List<Tok> t)
        {
            var o = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                var x = t[i];
                bool call = x.Kind == K.Word && i + 1 < t.Count && t[i + 1].IsSym("(") && !(i > 0 && t[i - 1].IsSym("."));
                if (x.Kind == K.Var && x.Text.StartsWith("@@"))
                {
                    string v = x.Text.Substring(2).ToUpperInvariant();
                    // @@ROWCOUNT becomes changes(), which counts only rows written by the last
                    // INSERT, UPDATE or DELETE. SQL Server's @@ROWCOUNT also counts the rows a
                    // SELECT returned.
                    if (v == "IDENTITY") o.AddRange(Lexer.Lex("last_insert_rowid()"));
                    else if (v == "ROWCOUNT") o.AddRange(Lexer.Lex("changes()"));
                    else o.Add(Literal(ctx.Builtin(v)));
                    continue;
                }
                if (x.Is("CURRENT_TIMESTAMP") && !(i + 1 < t.Count && t[i + 1].IsSym("("))) { o.AddRange(Lexer.Lex("getdate()")); continue; }
                if ((x.Is("SYSTEM_USER") || x.Is("CURRENT_USER") || x.Is("SESSION_USER")) && !call) { o.Add(Literal(ctx.Builtin("USER"))); continue; }
                if (!call) { o.Add(x); continue; }
                string f = x.Text.ToUpperInvariant();
                int close;
                switch (f)
                {
                    case "GETDATE": case "SYSDATETIME": o.Add(new Tok(K.Word, "getdate")); continue;
                    case "GETUTCDATE": case "SYSUTCDATETIME": o.Add(new Tok(K.Word, "getutcdate")); continue;
                    case "ISNULL": o.Add(new Tok(K.Word, "ifnull")); continue;
                    case "SUBSTRING": o.Add(new Tok(K.Word, "substr")); continue;
                    // COUNT_BIG is read as count, so Hint later types the column int, where SQL
                    // Server's COUNT_BIG returns bigint.
                    case "COUNT_BIG": o.Add(new Tok(K.Word, "count")); continue;
                    case "CHARINDEX": case "LEFT": case "RIGHT": o.Add(new Tok(K.Word, "tsql_" + f.ToLowerInvariant())); continue;
                    // SCOPE_IDENTITY (like @@IDENTITY above) becomes last_insert_rowid(). That
                    // value belongs to the connection, not the scope, and an insert into any rowid
                    // table moves it, not only an insert into an identity table. It is 0 rather
                    // than SQL Server's NULL when nothing has been inserted.
                    case "SCOPE_IDENTITY":
                        o.AddRange(Lexer.Lex("last_insert_rowid()"));
                        i = Lexer.Close(t, i + 1);
                        continue;
                    // HOST_NAME() takes the server-name builtin, whereas SQL Server returns the
                    // client workstation's name.
                    case "DB_NAME": case "SUSER_SNAME": case "USER_NAME": case "SUSER_NAME": case "HOST_NAME": case "APP_NAME":
                    {
                        var a = Lexer.Args(t, i + 1, out close);
                        if (a.Count == 0) { o.Add(Literal(ctx.Builtin(f == "DB_NAME" ? "DB_NAME" : f == "HOST_NAME" ? "SERVERNAME" : f == "APP_NAME" ? "APP" : "USER"))); i = close; continue; }
                        break;
                    }
                    case "DB_ID":
                    {
                        var a = Lexer.Args(t, i + 1, out close);
                        if (a.Count == 0 || (a.Count == 1 && a[0].Count == 1 && a[0][0].Kind == K.Str)) { o.Add(Literal(ctx.Builtin("DB_ID:" + (a.Count == 0 ? "" : a[0][0].Text)))); i = close; continue; }
                        break;
                    }
                    case "SERVERPROPERTY":
                    {
                        var a = Lexer.Args(t, i + 1, out close);
                        if (a.Count == 1 && a[0].Count == 1 && a[0][0].Kind == K.Str) { o.Add(Literal(ctx.Builtin("PROP:" + a[0][0].Text))); i = close; continue; }
                        break;
                    }
                    case "OBJECT_ID":
                    {
                        var a = Lexer.Args(t, i + 1, out close);
                        // The id given is the table's or view's rowid in sqlite_master, not a SQL
                        // Server object id. A second, object-type argument is not checked, so
                        // OBJECT_ID('x', 'P') finds a table named x where SQL Server gives NULL.
                        if (a.Count >= 1 && a[0].Count == 1 && a[0][0].Kind == K.Str)
                        {
                            string name = ObjectName(a[0][0].Text);
                            o.AddRange(Lexer.Lex("(SELECT rowid FROM sqlite_master WHERE type IN ('table','view') AND name = "));
                            o.Add(new Tok(K.Str, name));
                            o.AddRange(Lexer.Lex("COLLATE NOCASE)"));
                            i = close;
                            continue;
                        }
                        if (a.Count == 1)
                        {
                            o.AddRange(Lexer.Lex("(SELECT rowid FROM sqlite_master WHERE type IN ('table','view') AND name = ("));
                            o.AddRange(Functions(a[0]));
                            o.AddRange(Lexer.Lex(") COLLATE NOCASE)"));
                            i = close;
                            continue;
                        }
                        break;
                    }
                    case "COLUMNPROPERTY":
                    {
                        var a = Lexer.Args(t, i + 1, out close);
                        if (a.Count == 3 && a[2].Count == 1 && a[2][0].Kind == K.Str && a[2][0].Text.Equals("PRECISION", StringComparison.OrdinalIgnoreCase))
                        {
                            result.SysTables.Add("sys_columns");
                            o.AddRange(Lexer.Lex("(SELECT prec FROM temp.\"sys_columns\" WHERE id = ("));
                            o.AddRange(Functions(a[0]));
                            o.AddRange(Lexer.Lex(") AND name = ("));
                            o.AddRange(Functions(a[1]));
                            o.AddRange(Lexer.Lex("))"));
                            i = close;
                            continue;
                        }
                        break;
                    }
                    case "OBJECTPROPERTY":
                    {
                        var a = Lexer.Args(t, i + 1, out close);
                        if (a.Count == 2 && a[1].Count == 1 && a[1][0].Kind == K.Str)
                        {
                            string p = a[1][0].Text.ToLowerInvariant();
                            string type = p == "isusertable" || p == "istable" ? "table" : p == "isview" ? "view" : p == "isindex" ? "index" : "-";
                            o.AddRange(Lexer.Lex("(SELECT CASE WHEN type = '" + type + "' THEN 1 ELSE 0 END FROM sqlite_master WHERE rowid = ("));
                            o.AddRange(Functions(a[0]));
                            o.AddRange(Lexer.Lex("))"));
                            i = close;
                            continue;
                        }
                        break;
                    }
                    case "IDENT_CURRENT":
                    {
                        var a = Lexer.Args(t, i + 1, out close);
                        if (a.Count == 1 && a[0].Count == 1 && a[0][0].Kind == K.Str)
                        {
                            o.AddRange(Lexer.Lex("(SELECT seq FROM sqlite_sequence WHERE name = "));
                            o.Add(new Tok(K.Str, ObjectName(a[0][0].Text)));
                            o.AddRange(Lexer.Lex("COLLATE NOCASE)"));
                            i = close;
                            continue;
                        }
                        break;
                    }
                    case "CONVERT": case "TRY_CONVERT":
                    {
                        var a = Lexer.Args(t, i + 1, out close);
                        if (a.Count < 2) break;
                        o.Add(new Tok(K.Word, "tsql_convert")); o.Add(new Tok(K.Sym, "("));
                        o.Add(new Tok(K.Str, TypeText(a[0])));
                        o.Add(new Tok(K.Sym, ","));
                        o.AddRange(Functions(a[1]));
                        o.Add(new Tok(K.Sym, ","));
                        if (a.Count > 2) o.AddRange(Functions(a[2])); else o.Add(new Tok(K.Word, "NULL"));
                        o.Add(new Tok(K.Sym, ")"));
                        i = close;
                        continue;
                    }
                    case "CAST": case "TRY_CAST":
                    {
                        close = Lexer.Close(t, i + 1);
                        int depth = 0, asAt = -1;
                        for (int j = i + 2; j < close; j++)
                        {
                            if (t[j].IsSym("(")) depth++;
                            else if (t[j].IsSym(")")) depth--;
                            else if (depth == 0 && t[j].Is("AS")) asAt = j;
                        }
                        if (asAt < 0) break;
                        o.Add(new Tok(K.Word, "tsql_convert")); o.Add(new Tok(K.Sym, "("));
                        o.Add(new Tok(K.Str, TypeText(t.Skip(asAt + 1).Take(close - asAt - 1).ToList())));
                        o.Add(new Tok(K.Sym, ","));
                        o.AddRange(Functions(t.Skip(i + 2).Take(asAt - i - 2).ToList()));
                        o.AddRange(Lexer.Lex(", NULL)"));
                        i = close;
                        continue;
                    }
                }
                if (DateParts.Contains(f) && i + 2 < t.Count && t[i + 2].Kind == K.Word)
                {
                    o.Add(new Tok(K.Word, f.ToLowerInvariant())); o.Add(t[i + 1]); o.Add(new Tok(K.Str, t[i + 2].Text.ToLowerInvariant()));
                    i += 2;
                    continue;
                }
                o.Add(x);
            }
            return o;
        }

        static string ObjectName(string text)
        {
            var parts = Lexer.Lex(text.Replace("..", ".")).Where(p => p.IsName).ToList();
            return parts.Count == 0 ? text : parts[parts.Count - 1].Text;
        }

        static string TypeText(List<Tok> t) => string.Concat(t.Select(x => x.Kind == K.Sym ? x.Text : x.Text.ToLowerInvariant())).Trim();

        static Tok Literal(object v)
        {
            if (v == null || v is DBNull) return new Tok(K.Word, "NULL");
            if (v is string s) return new Tok(K.Str, s);
            return new Tok(K.Num, Convert.ToString(v, CultureInfo.InvariantCulture));
        }

        /// <summary>SELECT TOP n ... becomes SELECT ... LIMIT n.</summary>
        List<Tok> Top(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("SELECT")) continue;
                int at = i + 1;
                if (at < t.Count && (t[at].Is("DISTINCT") || t[at].Is("ALL"))) at++;
                if (at >= t.Count || !t[at].Is("TOP")) continue;
                List<Tok> count;
                int end;
                if (t[at + 1].IsSym("(")) { end = Lexer.Close(t, at + 1); count = t.Skip(at + 2).Take(end - at - 2).ToList(); }
                else { end = at + 1; count = new List<Tok> { t[at + 1] }; }
                end++;
                bool percent = end < t.Count && t[end].Is("PERCENT");
                if (percent) end++;
                // WITH TIES is removed, so the LIMIT stops at exactly n rows. SQL Server would
                // also return the rows that tie with the last one on the ORDER BY.
                if (end + 1 < t.Count && t[end].Is("WITH") && t[end + 1].Is("TIES")) end += 2;
                t.RemoveRange(at, end - at);
                // TOP 10 PERCENT keeps every row here too, where SQL Server returns a tenth of
                // them.
                if (percent) continue;   // TOP n PERCENT (as TOP 100 PERCENT in views) keeps every row
                int depth = 0, stop = t.Count;
                for (int j = i + 1; j < t.Count; j++)
                {
                    if (t[j].IsSym("(")) depth++;
                    else if (t[j].IsSym(")")) { if (depth == 0) { stop = j; break; } depth--; }
                    else if (depth == 0 && (t[j].Is("UNION") || t[j].Is("EXCEPT") || t[j].Is("INTERSECT"))) { stop = j; break; }
                }
                var limit = new List<Tok> { new Tok(K.Word, "LIMIT"), new Tok(K.Sym, "(") };
                limit.AddRange(count);
                limit.Add(new Tok(K.Sym, ")"));
                t.InsertRange(stop, limit);
            }
            return t;
        }

        // ---- types of operands, for + and for literals compared with bit and datetime columns

        enum Ty { Unknown, Text, Number, Date, Bit }

        static Ty TypeOf(string sqlType)
        {
            if (sqlType == null) return Ty.Unknown;
            string s = sqlType.ToLowerInvariant();
            if (s.Contains("char") || s.Contains("text") || s == "xml" || s == "sysname") return Ty.Text;
            if (s.StartsWith("date") || s.StartsWith("smalldatetime") || s.StartsWith("time")) return Ty.Date;
            if (s == "bit") return Ty.Bit;
            if (s == "uniqueidentifier") return Ty.Text;
            return Ty.Number;
        }

        /// <summary>The declared type of the column named by the name ending at index end (a or a.b).</summary>
        string ColumnAt(IList<Tok> t, int end, out int start)
        {
            start = end;
            if (end < 0 || !t[end].IsName) return null;
            if (end >= 2 && t[end - 1].IsSym(".") && t[end - 2].IsName)
            {
                start = end - 2;
                string table;
                if (!aliases.TryGetValue(t[end - 2].Text, out table)) table = t[end - 2].Text;
                return ctx.ColumnType(table, t[end].Text);
            }
            if (end >= 1 && t[end - 1].IsSym(".")) return null;
            foreach (var table in aliases.Values.Distinct())
            {
                var type = ctx.ColumnType(table, t[end].Text);
                if (type != null) return type;
            }
            return null;
        }

        static readonly HashSet<string> TextFunctions = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "ltrim", "rtrim", "trim", "upper", "lower", "substr", "tsql_left", "tsql_right", "replace", "char", "nchar", "space", "replicate", "datename", "concat", "str",
        };

        /// <summary>The type of the operand that ends at index end (for the left side of an operator).</summary>
        Ty LeftType(IList<Tok> t, int end)
        {
            if (end < 0) return Ty.Unknown;
            var x = t[end];
            if (x.Kind == K.Str) return Ty.Text;
            if (x.Kind == K.Num) return Ty.Number;
            if (x.Kind == K.Var) return ParamType(x.Text);
            if (x.IsName) return TypeOf(ColumnAt(t, end, out _));
            if (x.IsSym(")"))
            {
                int depth = 0, open = -1;
                for (int i = end; i >= 0; i--)
                {
                    if (t[i].IsSym(")")) depth++;
                    else if (t[i].IsSym("(") && --depth == 0) { open = i; break; }
                }
                if (open <= 0) return open == 0 ? RightType(t, 1) : Ty.Unknown;
                return CallType(t, open);
            }
            return Ty.Unknown;
        }

        /// <summary>The type of the operand that starts at index start (for the right side of an operator).</summary>
        Ty RightType(IList<Tok> t, int start)
        {
            if (start >= t.Count) return Ty.Unknown;
            var x = t[start];
            if (x.Kind == K.Str) return Ty.Text;
            if (x.Kind == K.Num) return Ty.Number;
            if (x.Kind == K.Var) return ParamType(x.Text);
            if (x.IsSym("(")) return start + 1 < t.Count && !t[start + 1].Is("SELECT") ? RightType(t, start + 1) : Ty.Unknown;
            if (x.Kind == K.Word && start + 1 < t.Count && t[start + 1].IsSym("(")) return CallType(t, start + 1);
            if (x.IsName)
            {
                int end = start;
                while (end + 2 < t.Count && t[end + 1].IsSym(".") && t[end + 2].IsName) end += 2;
                return TypeOf(ColumnAt(t, end, out _));
            }
            return Ty.Unknown;
        }

        Ty CallType(IList<Tok> t, int open)
        {
            if (open == 0 || t[open - 1].Kind != K.Word) return open + 1 < t.Count ? RightType(t, open + 1) : Ty.Unknown;
            string f = t[open - 1].Text;
            if (TextFunctions.Contains(f)) return Ty.Text;
            if (f.Equals("tsql_convert", StringComparison.OrdinalIgnoreCase) && open + 1 < t.Count && t[open + 1].Kind == K.Str) return TypeOf(t[open + 1].Text);
            if (f.Equals("ifnull", StringComparison.OrdinalIgnoreCase) || f.Equals("coalesce", StringComparison.OrdinalIgnoreCase)) return RightType(t, open + 1);
            if (f.Equals("getdate", StringComparison.OrdinalIgnoreCase) || f.Equals("dateadd", StringComparison.OrdinalIgnoreCase)) return Ty.Date;
            return Ty.Unknown;
        }

        Ty ParamType(string name)
        {
            var v = ctx.Param(name);
            if (v is string) return Ty.Text;
            if (v is DateTime) return Ty.Date;
            if (v == null || v is DBNull) return Ty.Unknown;
            return Ty.Number;
        }

        /// <summary>a + b becomes a || b where both sides are text (or one is text and the other unknown).</summary>
        List<Tok> Concat(List<Tok> t)
        {
            for (int i = 1; i < t.Count - 1; i++)
            {
                if (!t[i].IsSym("+")) continue;
                if (t[i - 1].Kind == K.Sym && !t[i - 1].IsSym(")")) continue;   // unary plus
                Ty l = LeftType(t, i - 1), r = RightType(t, i + 1);
                bool prevConcat = false;
                for (int j = i - 1; j > 0 && !(t[j].IsSym(",") || t[j].IsSym("(") || t[j].IsSym("=")); j--)
                {
                    if (t[j].IsSym("||")) { prevConcat = true; break; }
                    if (t[j].IsSym("+") || t[j].IsSym("-") || t[j].IsSym("*") || t[j].IsSym("/")) break;
                    if (t[j].IsSym(")")) { int depth = 0; for (; j > 0; j--) { if (t[j].IsSym(")")) depth++; else if (t[j].IsSym("(") && --depth == 0) break; } }
                    if (t[j].Kind == K.Word && (t[j].Is("SELECT") || t[j].Is("WHERE") || t[j].Is("AND") || t[j].Is("OR") || t[j].Is("SET") || t[j].Is("AS"))) break;
                }
                if (prevConcat) l = Ty.Text;
                // Where neither side's type is known, such as two untyped expressions or a
                // parameter bound to NULL, the + stays. SQLite then always adds numerically, where
                // SQL Server would concatenate two string operands.
                bool text = (l == Ty.Text && (r == Ty.Text || r == Ty.Unknown)) || (r == Ty.Text && l == Ty.Unknown);
                if (text) t[i] = new Tok(K.Sym, "||");
            }
            return t;
        }

        static readonly HashSet<string> Comparisons = new HashSet<string> { "=", "<>", "!=", "<", ">", "<=", ">=" };

        /// <summary>Literals compared with or stored into bit and datetime columns take the column's form.</summary>
        List<Tok> Literals(List<Tok> t)
        {
            for (int i = 1; i < t.Count - 1; i++)
            {
                if (!(t[i].Kind == K.Sym && Comparisons.Contains(t[i].Text))) continue;
                if (t[i + 1].Kind == K.Str)
                {
                    var col = ColumnAt(t, i - 1, out _);
                    if (col != null) t[i + 1] = Normalize(t[i + 1], col);
                }
                else if (t[i - 1].Kind == K.Str && t[i + 1].IsName)
                {
                    int end = i + 1;
                    while (end + 2 < t.Count && t[end + 1].IsSym(".") && t[end + 2].IsName) end += 2;
                    var col = ColumnAt(t, end, out _);
                    if (col != null) t[i - 1] = Normalize(t[i - 1], col);
                }
            }
            // INSERT INTO t (columns) VALUES (...), (...)
            int into = t.FindIndex(x => x.Is("INTO"));
            if (t[0].Is("INSERT") && into > 0 && into + 2 < t.Count && t[into + 1].IsName)
            {
                int at = into + 2;
                while (at + 1 < t.Count && t[at].IsSym(".")) at += 2;
                string table = t[at - 1].Text;
                if (at < t.Count && t[at].IsSym("("))
                {
                    var cols = Lexer.Args(t, at, out int close);
                    int v = close + 1;
                    if (v < t.Count && t[v].Is("VALUES"))
                    {
                        for (v++; v < t.Count && t[v].IsSym("("); )
                        {
                            var vals = Lexer.Args(t, v, out int vclose);
                            int pos = v + 1;
                            for (int c = 0; c < vals.Count && c < cols.Count; c++)
                            {
                                if (vals[c].Count == 1 && vals[c][0].Kind == K.Str && cols[c].Count == 1)
                                {
                                    var type = ctx.ColumnType(table, cols[c][0].Text);
                                    if (type != null) t[pos] = Normalize(t[pos], type);
                                }
                                pos += vals[c].Count + 1;
                            }
                            v = vclose + 1;
                            if (v < t.Count && t[v].IsSym(",")) v++;
                        }
                    }
                }
            }
            return t;
        }

        static Tok Normalize(Tok literal, string sqlType)
        {
            var ty = TypeOf(sqlType);
            if (ty == Ty.Bit)
            {
                string s = literal.Text.Trim();
                if (s.Equals("true", StringComparison.OrdinalIgnoreCase)) return new Tok(K.Num, "1");
                if (s.Equals("false", StringComparison.OrdinalIgnoreCase)) return new Tok(K.Num, "0");
            }
            if (ty == Ty.Date && literal.Text.Length > 0)
            {
                DateTime d;
                if (Values.TryParseDate(literal.Text, out d)) return new Tok(K.Str, Values.DateText(d));
            }
            return literal;
        }

        /// <summary>INSERT t ... becomes INSERT INTO t ...; INSERT INTO t (cols) (SELECT ...) loses the parentheses.</summary>
        List<Tok> InsertForm(List<Tok> t)
        {
            if (!t[0].Is("INSERT") && !t[0].Is("DELETE")) return t;
            if (t[0].Is("DELETE"))
            {
                // DELETE a FROM t [AS] a ...: the second FROM names the table that a stands for; SQLite takes DELETE FROM t AS a
                if (t.Count > 3 && t[1].IsName && t[2].Is("FROM") && t[3].IsName)
                {
                    int alias = t.Count > 4 && t[4].Is("AS") ? 5 : 4;
                    bool aliased = alias < t.Count && t[alias].IsName && string.Equals(t[alias].Text, t[1].Text, StringComparison.OrdinalIgnoreCase);
                    if (aliased || string.Equals(t[3].Text, t[1].Text, StringComparison.OrdinalIgnoreCase)) t.RemoveAt(1);
                    if (aliased && alias == 4) t.Insert(3, new Tok(K.Word, "AS"));
                }
                if (t.Count > 1 && !t[1].Is("FROM")) t.Insert(1, new Tok(K.Word, "FROM"));
                return t;
            }
            if (t.Count > 1 && !t[1].Is("INTO")) t.Insert(1, new Tok(K.Word, "INTO"));
            int at = 3;
            while (at + 1 < t.Count && t[at].IsSym(".")) at += 2;
            if (at < t.Count && t[at].IsSym("(") && !(at + 1 < t.Count && t[at + 1].Is("SELECT"))) at = Lexer.Close(t, at) + 1;
            if (at + 1 < t.Count && t[at].IsSym("(") && t[at + 1].Is("SELECT"))
            {
                int close = Lexer.Close(t, at);
                t.RemoveAt(close);
                t.RemoveAt(at);
            }
            return t;
        }

        static readonly HashSet<string> SelectEnd = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "FROM", "INTO", "WHERE", "GROUP", "ORDER", "HAVING", "UNION", "EXCEPT", "INTERSECT", "LIMIT" };
        static readonly HashSet<string> NoAliasWords = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "END", "NULL", "ELSE", "THEN", "AND", "OR", "NOT", "IS", "DESC", "ASC", "DISTINCT", "ALL" };

        /// <summary>
        /// Names the columns of the outer select list as SQL Server does: an expression without an alias has no name,
        /// alias = expr becomes expr AS alias, and a few expressions carry their SQL Server type as a hint.
        /// </summary>
        List<Tok> SelectList(List<Tok> t, int select)
        {
            int start = select + 1;
            if (start < t.Count && (t[start].Is("DISTINCT") || t[start].Is("ALL"))) start++;
            int end = t.Count, depth = 0;
            for (int i = start; i < t.Count; i++)
            {
                if (t[i].IsSym("(")) depth++;
                else if (t[i].IsSym(")")) depth--;
                else if (depth == 0 && t[i].Kind == K.Word && SelectEnd.Contains(t[i].Text)) { end = i; break; }
            }
            var items = Lexer.SplitTop(t.Skip(start).Take(end - start).ToList(), ",");
            var o = t.Take(start).ToList();
            for (int n = 0; n < items.Count; n++)
            {
                var item = items[n];
                if (n > 0) o.Add(new Tok(K.Sym, ","));
                if (item.Count == 0) continue;
                string alias = null;
                List<Tok> expr = item;
                if (item.Count > 2 && item[0].IsName && item[1].IsSym("=")) { alias = item[0].Text; expr = item.Skip(2).ToList(); }
                else if (item.Count > 2 && item[item.Count - 2].Is("AS") && (item[item.Count - 1].IsName || item[item.Count - 1].Kind == K.Str)) { alias = item[item.Count - 1].Text; expr = item.Take(item.Count - 2).ToList(); }
                else if (item.Count > 1 && (item[item.Count - 1].IsName || item[item.Count - 1].Kind == K.Str) && !NoAliasWords.Contains(item[item.Count - 1].Text)
                         && !item[item.Count - 2].IsSym(".") && (item[item.Count - 2].IsName || item[item.Count - 2].IsSym(")") || item[item.Count - 2].Kind == K.Str || item[item.Count - 2].Kind == K.Num))
                { alias = item[item.Count - 1].Text; expr = item.Take(item.Count - 1).ToList(); }
                bool plainColumn = expr.Count == 1 && expr[0].IsName || expr.Count == 3 && expr[0].IsName && expr[1].IsSym(".") && (expr[2].IsName || expr[2].IsSym("*")) || expr.Count == 1 && expr[0].IsSym("*");
                string hint = Hint(expr);
                if (alias == null && !plainColumn) alias = NoName + (++noName);
                else if (alias == null && expr.Count == 3 && expr[2].IsName) alias = expr[2].Text;   // ORDER BY may name it
                o.AddRange(expr);
                if (alias != null)
                {
                    o.Add(new Tok(K.Word, "AS"));
                    o.Add(new Tok(K.Name, alias));
                    if (hint != null) result.Hints[alias] = hint;
                }
            }
            o.AddRange(t.Skip(end));
            return o;
        }

        /// <summary>The SQL Server type of an expression SQLite types otherwise (casts, SCOPE_IDENTITY, counts, sums).</summary>
        string Hint(List<Tok> e)
        {
            if (e.Count >= 4 && e[0].Is("tsql_convert") && e[2].Kind == K.Str && e[e.Count - 1].IsSym(")") && Lexer.Close(e, 1) == e.Count - 1) return e[2].Text;
            if (e.Count == 3 && e[0].Is("last_insert_rowid")) return "numeric(38,0)";
            if (e.Count >= 3 && (e[0].Is("dateadd") || e[0].Is("getdate") || e[0].Is("getutcdate")) && Lexer.Close(e, 1) == e.Count - 1) return "datetime";
            if (e.Count >= 3 && e[0].Is("count") && Lexer.Close(e, 1) == e.Count - 1) return "int";
            if (e.Count >= 6 && (e[0].Is("ifnull") || e[0].Is("coalesce")) && Lexer.Close(e, 1) == e.Count - 1) return Hint(Lexer.Args(e, 1, out _)[0]);
            if (e.Count >= 4 && e[1].IsSym("(") && Lexer.Close(e, 1) == e.Count - 1 && (e[0].Is("sum") || e[0].Is("min") || e[0].Is("max") || e[0].Is("avg")))
            {
                var arg = e.Skip(2).Take(e.Count - 3).ToList();
                if (arg.Count > 0 && arg[0].Is("DISTINCT")) arg.RemoveAt(0);
                if (arg.Count == 1 || arg.Count == 3 && arg[1].IsSym("."))
                {
                    var type = ColumnAt(arg, arg.Count - 1, out _);
                    if (type == null) return null;
                    if (e[0].Is("min") || e[0].Is("max")) return type;
                    if (type.StartsWith("decimal") || type.StartsWith("numeric"))
                    {
                        int comma = type.IndexOf(',');
                        return "decimal(38," + (comma < 0 ? "0)" : type.Substring(comma + 1));
                    }
                    if (type == "tinyint" || type == "smallint" || type == "bit") return "int";
                    if (type == "real") return "float";
                    return type;
                }
            }
            return null;
        }

        // ---------------------------------------------------------------- DDL

        /// <summary>The SQLite declared type that keeps the SQL Server type name and gives SQLite the right affinity.</summary>
        public static string StorageType(string sqlType)
        {
            string s = sqlType.ToLowerInvariant().Replace(" ", "");
            if (TypeOf(s) == Ty.Date) return "mssql:" + s + " text";
            return "mssql:" + s;
        }

        List<Tok> CreateTable(List<Tok> t)
        {
            t = Names(t);
            int open = t.FindIndex(x => x.IsSym("("));
            if (open < 0) throw new SqlError(102, "Incorrect syntax near 'TABLE'.", 15);
            var elements = Lexer.Args(t, open, out int close);
            var cols = new List<List<Tok>>();
            var constraints = new List<List<Tok>>();
            string identity = null;
            long identitySeed = 1;
            foreach (var el in elements)
            {
                if (el.Count == 0) continue;
                var e = el;
                if (e[0].Is("CONSTRAINT") && e.Count > 2) e = e.Skip(2).ToList();
                if (e[0].Is("PRIMARY") || e[0].Is("UNIQUE") || e[0].Is("FOREIGN") || e[0].Is("CHECK") || e[0].Is("INDEX"))
                {
                    constraints.Add(e);
                    continue;
                }
                var col = new List<Tok> { new Tok(K.Name, e[0].Text) };
                int i = 1;
                // SQL Server computes and returns such a column. Here it does not exist, so a
                // query that names it fails.
                if (i < e.Count && e[i].Is("AS")) { continue; }    // computed column: not kept
                var type = new List<Tok>();
                while (i < e.Count && (e[i].Kind == K.Word || e[i].Kind == K.Name) && type.Count == 0) type.Add(e[i++]);
                if (i < e.Count && type.Count > 0 && e[i].IsSym("(")) { int c = Lexer.Close(e, i); type.AddRange(e.Skip(i).Take(c - i + 1)); i = c + 1; }
                string typeText = TypeText(type);
                if (typeText == "sysname") typeText = "nvarchar(128)";
                bool isIdentity = false, pk = false, unique = false, notNull = false;
                List<Tok> def = null;
                for (; i < e.Count; i++)
                {
                    var x = e[i];
                    if (x.Is("IDENTITY"))
                    {
                        isIdentity = true;
                        if (i + 1 < e.Count && e[i + 1].IsSym("("))
                        {
                            var seed = Lexer.Args(e, i + 1, out int c);
                            // Only the seed is read. IDENTITY(1,10) still counts 1, 2, 3 because
                            // AUTOINCREMENT steps by one, where SQL Server would count 1, 11, 21.
                            if (seed.Count > 0 && seed[0].Count == 1 && long.TryParse(seed[0][0].Text, out long s0)) identitySeed = s0;
                            i = c;
                        }
                    }
                    else if (x.Is("NOT") && i + 1 < e.Count && e[i + 1].Is("NULL")) { notNull = true; i++; }
                    else if (x.Is("NOT") && i + 3 < e.Count && e[i + 1].Is("FOR")) { i += 2; }
                    else if (x.Is("PRIMARY")) { pk = true; i++; }
                    else if (x.Is("UNIQUE")) unique = true;
                    else if (x.Is("CONSTRAINT")) i++;
                    else if (x.Is("COLLATE")) i++;
                    else if (x.Is("DEFAULT"))
                    {
                        if (i + 1 < e.Count && e[i + 1].IsSym("(")) { int c = Lexer.Close(e, i + 1); def = e.Skip(i + 1).Take(c - i).ToList(); i = c; }
                        else if (i + 1 < e.Count)
                        {
                            int c = i + 1;
                            if (e[c].IsSym("-") && c + 1 < e.Count) c++;
                            if (c + 1 < e.Count && e[c + 1].IsSym("(")) c = Lexer.Close(e, c + 1);
                            def = new List<Tok> { new Tok(K.Sym, "(") };
                            def.AddRange(e.Skip(i + 1).Take(c - i));
                            def.Add(new Tok(K.Sym, ")"));
                            i = c;
                        }
                    }
                    else if (x.Is("REFERENCES")) { i++; while (i + 1 < e.Count && e[i + 1].IsSym(".")) i += 2; if (i + 1 < e.Count && e[i + 1].IsSym("(")) i = Lexer.Close(e, i + 1); }
                    else if (x.Is("CHECK") && i + 1 < e.Count && e[i + 1].IsSym("(")) i = Lexer.Close(e, i + 1);
                    else if (x.Is("ON") && i + 2 < e.Count && (e[i + 1].Is("DELETE") || e[i + 1].Is("UPDATE"))) { i += 2; if (e[i].Is("NO") || e[i].Is("SET")) i++; }
                }
                if (isIdentity)
                {
                    identity = e[0].Text;
                    // The identity column becomes the table's INTEGER PRIMARY KEY, which SQL
                    // Server does not do for an identity column by itself. A table PRIMARY KEY on
                    // other columns is then written as UNIQUE.
                    col.AddRange(Lexer.Lex("INTEGER PRIMARY KEY AUTOINCREMENT"));
                }
                else
                {
                    col.Add(new Tok(K.Name, StorageType(typeText)));
                    if (notNull) col.AddRange(Lexer.Lex("NOT NULL"));
                    if (pk) col.AddRange(Lexer.Lex("PRIMARY KEY"));
                    if (unique) col.Add(new Tok(K.Word, "UNIQUE"));
                    if (TypeOf(typeText) == Ty.Text) col.AddRange(Lexer.Lex("COLLATE TSQL_CI"));
                }
                if (def != null)
                {
                    col.Add(new Tok(K.Word, "DEFAULT"));
                    col.AddRange(Functions(def));
                }
                cols.Add(col);
            }
            var o = t.Take(open + 1).ToList();
            for (int c = 0; c < cols.Count; c++)
            {
                if (c > 0) o.Add(new Tok(K.Sym, ","));
                o.AddRange(cols[c]);
            }
            foreach (var e in constraints)
            {
                bool primary = e[0].Is("PRIMARY");
                // Only PRIMARY KEY and UNIQUE table constraints survive. FOREIGN KEY, CHECK and
                // inline INDEX elements are dropped, and so are column-level REFERENCES and CHECK
                // clauses, so none of them is enforced as in SQL Server.
                if (!primary && !e[0].Is("UNIQUE")) continue;
                int p = e.FindIndex(x => x.IsSym("("));
                if (p < 0) continue;
                var keys = Lexer.Args(e, p, out _).Select(k => k[0].Text).ToList();
                if (primary && identity != null && keys.Count == 1 && keys[0].Equals(identity, StringComparison.OrdinalIgnoreCase)) continue;
                o.Add(new Tok(K.Sym, ","));
                o.Add(new Tok(K.Word, primary && identity == null ? "PRIMARY KEY" : "UNIQUE"));
                o.Add(new Tok(K.Sym, "("));
                for (int k = 0; k < keys.Count; k++) { if (k > 0) o.Add(new Tok(K.Sym, ",")); o.Add(new Tok(K.Name, keys[k])); }
                o.Add(new Tok(K.Sym, ")"));
            }
            o.Add(new Tok(K.Sym, ")"));
            if (identity != null && identitySeed != 1)
            {
                o.AddRange(Lexer.Lex("; INSERT INTO sqlite_sequence (name, seq) VALUES"));
                o.Add(new Tok(K.Sym, "("));
                o.Add(new Tok(K.Str, t[open - 1].Text));
                o.Add(new Tok(K.Sym, ","));
                o.Add(new Tok(K.Num, (identitySeed - 1).ToString(CultureInfo.InvariantCulture)));
                o.Add(new Tok(K.Sym, ")"));
            }
            return o;
        }

        List<Tok> CreateIndex(List<Tok> t)
        {
            t = Names(t);
            int idx = t.FindIndex(x => x.Is("INDEX"));
            int on = t.FindIndex(x => x.Is("ON"));
            int open = t.FindIndex(x => x.IsSym("("));
            if (on < 0 || open < on) throw new SqlError(102, "Incorrect syntax near 'INDEX'.", 15);
            string table = t[open - 1].Text;
            var o = new List<Tok> { new Tok(K.Word, "CREATE") };
            if (t.Take(idx).Any(x => x.Is("UNIQUE"))) o.Add(new Tok(K.Word, "UNIQUE"));
            // A repeated CREATE INDEX passes silently here, where SQL Server raises an error for
            // an existing name. The table prefix is added because SQLite index names share one
            // namespace per database, while SQL Server's are per table. Anything after the column
            // list, such as INCLUDE or a filtering WHERE, is dropped, so a filtered UNIQUE index
            // enforces uniqueness on all rows.
            o.AddRange(Lexer.Lex("INDEX IF NOT EXISTS"));
            o.Add(new Tok(K.Name, table + "_" + t[idx + 1].Text));
            o.AddRange(t.Skip(on).Take(Lexer.Close(t, open) - on + 1));
            return o;
        }

        List<Tok> AlterTable(List<Tok> t)
        {
            t = Names(t);
            int at = 3;
            while (at + 1 < t.Count && t[at].IsSym(".")) at += 2;
            if (at < t.Count && t[at].Is("ADD") && at + 1 < t.Count && !t[at + 1].Is("CONSTRAINT") && !t[at + 1].Is("PRIMARY") && !t[at + 1].Is("FOREIGN") && !t[at + 1].Is("CHECK") && !t[at + 1].Is("UNIQUE") && !t[at + 1].Is("DEFAULT"))
            {
                // ALTER TABLE t ADD col type, col type: one statement per column, through CREATE TABLE's column rules
                var create = Lexer.Lex("CREATE TABLE x (");
                create.AddRange(t.Skip(at + 1));
                create.Add(new Tok(K.Sym, ")"));
                var made = CreateTable(create);
                var defs = Lexer.Args(made, 3, out _);
                var o = new List<Tok>();
                foreach (var d in defs)
                {
                    if (o.Count > 0) o.Add(new Tok(K.Sym, ";"));
                    o.AddRange(t.Take(at));
                    o.AddRange(Lexer.Lex("ADD COLUMN"));
                    o.AddRange(d);
                }
                return o;
            }
            if (at < t.Count && t[at].Is("DROP") && at + 1 < t.Count && t[at + 1].Is("COLUMN")) return t;
            // An added constraint (PRIMARY KEY, UNIQUE, FOREIGN KEY, CHECK, DEFAULT) and an ALTER
            // COLUMN change of type or nullability take no effect here. SQL Server would apply and
            // enforce them.
            return null;   // constraints, CHECK/NOCHECK and ALTER COLUMN: nothing to do in SQLite
        }
    }
}
