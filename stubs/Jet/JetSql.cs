// Stand-in for the Jet/OleDb provider over SQLite: turns the Jet SQL that callers send into SQLite SQL.
// #dates#, "strings", [a.b], True/False, & and + (string or number, decided at run time), / as real division,
// Mod, VBA functions (IIf, IsNull, Nz, Format, DatePart, DateValue, Mid, Left, CInt...), TOP n, SELECT ... INTO,
// DELETE * FROM, positional ?, @name and bare-name parameters, @@IDENTITY, and Access DDL (COUNTER, MEMO, YESNO,
// CURRENCY, TEXT(n), DEFAULT Now(), ALTER TABLE ADD/ALTER/DROP COLUMN, CREATE/DROP INDEX ... ON).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace Jet
{
    internal enum K { Word, Quoted, Str, Num, Param, Op, Group }

    internal sealed class Node
    {
        public K Kind;
        public string Text;
        public List<Node> Kids;
        public char Coerce;   // 'D' date, 'B' yes/no, 'N' number (stored only): the column this literal or parameter is compared with or stored in
        public bool Storage;  // stored by INSERT or UPDATE (numbers into yes/no become -1)

        public Node(K kind, string text, List<Node> kids = null) { Kind = kind; Text = text; Kids = kids; }
        public bool Is(string word) => (Kind == K.Word || Kind == K.Op) && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
        public static Node W(string t) => new Node(K.Word, t);
        public static Node O(string t) => new Node(K.Op, t);
        public static Node G(List<Node> kids) => new Node(K.Group, null, kids);
    }

    /// <summary>What a Jet statement becomes: one SQLite statement, or a DDL plan the command carries out.</summary>
    internal sealed class JetStatement
    {
        public string Sql;
        public List<char> MarkerCoerce = new List<char>();   // one entry per distinct parameter marker, bound by position
        public string IntoTable;                              // SELECT ... INTO: Sql is the SELECT
        public List<Node> Ddl;                                // CREATE/ALTER/DROP: done by JetDdl
        public bool ChangesSchema => IntoTable != null || Ddl != null;
    }

    internal static class JetSql
    {
        static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "XOR", "EQV", "IMP", "ON", "AS", "BETWEEN", "IN", "LIKE", "IS",
            "ORDER", "GROUP", "BY", "HAVING", "SET", "VALUES", "INTO", "UNION", "ALL", "DISTINCT", "DISTINCTROW", "TOP",
            "PERCENT", "JOIN", "INNER", "LEFT", "RIGHT", "OUTER", "FULL", "CROSS", "ASC", "DESC", "INSERT", "UPDATE",
            "DELETE", "CREATE", "ALTER", "DROP", "TABLE", "INDEX", "COLUMN", "ADD", "CONSTRAINT", "PRIMARY", "KEY",
            "DEFAULT", "EXISTS", "ESCAPE", "LIMIT", "WITH", "CASE", "WHEN", "THEN", "ELSE", "END", "UNIQUE", "REFERENCES"
        };
        static readonly HashSet<string> Comparisons = new HashSet<string> { "=", "<>", "<", ">", "<=", ">=", "!=" };
        // VBA functions that the engine answers itself (JetCall); the rest map to SQLite's own or pass through.
        static readonly HashSet<string> JetFunctions = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "Right", "Format", "DatePart", "DateAdd", "DateDiff", "DateValue", "CDate", "TimeValue", "Year", "Month", "Day",
            "Hour", "Minute", "Second", "Weekday", "MonthName", "Now", "Date", "Time", "DateSerial", "Val", "IsNumeric",
            "CInt", "CLng", "CDbl", "CSng", "CCur", "CDec", "CStr", "CBool", "CByte", "Int", "Fix", "InStr", "Space", "Nz"
        };
        /// <summary>
        /// Len, UCase, LCase and Mid become SQLite's own length, upper, lower and substr. SQLite's
        /// built-in upper and lower change only ASCII letters, while Jet's UCase and LCase also
        /// change accented letters, for example é to É.
        /// </summary>
        static readonly Dictionary<string, string> Renamed = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "Len", "length" }, { "UCase", "upper" }, { "LCase", "lower" }, { "Mid", "substr" }
        };

        // ---------------------------------------------------------------- lexer

        public static List<Node> Parse(string sql)
        {
            int i = 0;
            var top = Lex(sql, ref i, false);
            if (i < sql.Length) throw Error("Syntax error in query expression '" + sql + "'.");
            return top;
        }

        static List<Node> Lex(string s, ref int i, bool inGroup)
        {
            var list = new List<Node>();
            while (i < s.Length)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == ')') { if (!inGroup) throw Error("Extra ) in query expression '" + s + "'."); i++; return list; }
                if (c == '(') { i++; list.Add(Node.G(Lex(s, ref i, true))); continue; }
                if (c == '\'' || c == '"') { list.Add(new Node(K.Str, Quoted(s, ref i, c))); continue; }
                if (c == '[' || c == '`')
                {
                    string name = Quoted(s, ref i, c == '[' ? ']' : '`', c);
                    // [a.b] names a column of a table; an alias ([Reg. No.]) or a part around a dot that is empty
                    // or set off by spaces is one name
                    string[] parts = name.Split('.');
                    if ((list.Count > 0 && list[list.Count - 1].Is("AS")) || parts.Any(p => p.Length == 0 || p.Trim() != p))
                        parts = new[] { name };
                    for (int p = 0; p < parts.Length; p++)
                    {
                        if (p > 0) list.Add(Node.O("."));
                        list.Add(new Node(K.Quoted, parts[p]));
                    }
                    continue;
                }
                if (c == '#')
                {
                    int end = s.IndexOf('#', i + 1);
                    if (end < 0) throw Error("Syntax error in date in query expression '" + s.Substring(i) + "'.");
                    string lit = s.Substring(i + 1, end - i - 1);
                    if (!JetValues.TryParseDate(lit, out DateTime d)) throw Error("Syntax error in date in query expression '#" + lit + "#'.");
                    list.Add(new Node(K.Str, JetValues.DateText(d)));
                    i = end + 1;
                    continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < s.Length && char.IsDigit(s[i + 1])))
                {
                    int st = i;
                    while (i < s.Length && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < s.Length && (s[i] == 'e' || s[i] == 'E') && i + 1 < s.Length && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+'))
                    {
                        i += 2;
                        while (i < s.Length && char.IsDigit(s[i])) i++;
                    }
                    list.Add(new Node(K.Num, s.Substring(st, i - st)));
                    continue;
                }
                if (c == '?') { list.Add(new Node(K.Param, "?")); i++; continue; }
                if (c == '@')
                {
                    int st = i++;
                    if (i < s.Length && s[i] == '@') i++;
                    while (i < s.Length && IsWordChar(s[i])) i++;
                    string t = s.Substring(st, i - st);
                    list.Add(t.StartsWith("@@") ? Node.W(t) : new Node(K.Param, t));
                    continue;
                }
                if (IsWordChar(c))
                {
                    int st = i;
                    while (i < s.Length && IsWordChar(s[i])) i++;
                    list.Add(Node.W(s.Substring(st, i - st)));
                    continue;
                }
                if (i + 1 < s.Length)
                {
                    string two = s.Substring(i, 2);
                    if (two == "<>" || two == "<=" || two == ">=" || two == "!=") { list.Add(Node.O(two)); i += 2; continue; }
                }
                list.Add(Node.O(c.ToString()));
                i++;
            }
            if (inGroup) throw Error("Missing ) in query expression '" + s + "'.");
            return list;
        }

        static bool IsWordChar(char c) => char.IsLetterOrDigit(c) || c == '_';

        static string Quoted(string s, ref int i, char close, char open = '\0')
        {
            var sb = new StringBuilder();
            i++;
            while (true)
            {
                if (i >= s.Length) throw Error("Syntax error in string in query expression '" + s + "'.");
                char c = s[i++];
                if (c == close)
                {
                    if (i < s.Length && s[i] == close) { sb.Append(c); i++; continue; }
                    return sb.ToString();
                }
                sb.Append(c);
            }
        }

        // ---------------------------------------------------------------- emitter

        public static string Emit(List<Node> nodes)
        {
            var sb = new StringBuilder();
            Node prev = null;
            foreach (var n in nodes)
            {
                bool tight = prev != null && (prev.Text == "." || n.Text == "." || n.Text == "," || (n.Kind == K.Group && prev.Kind == K.Word && !Keywords.Contains(prev.Text)));
                if (prev != null && !tight) sb.Append(' ');
                sb.Append(Emit(n));
                prev = n;
            }
            return sb.ToString();
        }

        // SQLite reserves these words, Jet does not: a bare column or table of that name is quoted
        static readonly HashSet<string> SqliteReserved = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "TO", "USING", "TRANSACTION", "EXCEPT", "INTERSECT", "RETURNING", "COLLATE", "COMMIT", "FOREIGN", "CHECK",
            "AUTOINCREMENT", "NOTNULL", "ISNULL", "NOTHING", "DEFERRABLE", "GLOB", "REGEXP", "MATCH"
        };

        public static string Emit(Node n)
        {
            switch (n.Kind)
            {
                case K.Word: return SqliteReserved.Contains(n.Text) ? "\"" + n.Text + "\"" : n.Text;
                case K.Quoted: return "\"" + n.Text.Replace("\"", "\"\"") + "\"";
                case K.Str: return "'" + n.Text.Replace("'", "''") + "'";
                case K.Group: return "(" + Emit(n.Kids) + ")";
                default: return n.Text;
            }
        }

        public static OleDbException Error(string message) => new OleDbException(message);

        // ---------------------------------------------------------------- statements

        /// <summary>Translates one Jet statement. paramNames are the command's parameter names (bare names that match
        /// one, and no column, are parameters, as in Jet); schema answers the tables' columns.</summary>
        public static JetStatement Translate(string sql, IList<string> paramNames, JetSchema schema)
        {
            var top = Parse(sql);
            int semi = top.FindIndex(n => n.Text == ";" && n.Kind == K.Op);
            if (semi >= 0)
            {
                if (semi < top.Count - 1) throw Error("Characters found after end of SQL statement.");
                top.RemoveAt(semi);
            }
            var st = new JetStatement();
            if (top.Count == 0) throw Error("Invalid SQL statement; expected 'DELETE', 'INSERT', 'PROCEDURE', 'SELECT', or 'UPDATE'.");
            if (top[0].Is("CREATE") || top[0].Is("ALTER") || top[0].Is("DROP"))
            {
                st.Ddl = top;
                return st;
            }
            var tables = new List<string>();
            CollectTables(top, schema, tables);

            if (top[0].Is("DELETE"))
            {
                int from = top.FindIndex(n => n.Is("FROM"));
                if (from > 1) top.RemoveRange(1, from - 1);
            }
            else if (top[0].Is("INSERT")) MarkInsert(top, schema);
            else if (top[0].Is("UPDATE")) MarkUpdate(top, schema);
            else if (top[0].Is("SELECT"))
            {
                int into = top.FindIndex(n => n.Is("INTO"));
                int from = top.FindIndex(n => n.Is("FROM"));
                if (into > 0 && into + 1 < top.Count && (from < 0 || into < from))
                {
                    st.IntoTable = top[into + 1].Text;
                    top.RemoveRange(into, 2);
                }
            }

            var markers = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            var names = new HashSet<string>((paramNames ?? new string[0]).Select(p => p.TrimStart('@', '?', ':')), StringComparer.OrdinalIgnoreCase);
            Rewrite(top, schema, tables, names, markers, st);
            st.Sql = Emit(top);
            return st;
        }

        static void CollectTables(List<Node> seq, JetSchema schema, List<string> tables)
        {
            for (int i = 0; i < seq.Count; i++)
            {
                var n = seq[i];
                if (n.Kind == K.Group) CollectTables(n.Kids, schema, tables);
                else if ((n.Kind == K.Word || n.Kind == K.Quoted) && (i == 0 || seq[i - 1].Text != ".") && schema.HasTable(n.Text) && !tables.Contains(n.Text))
                    tables.Add(n.Text);
            }
        }

        static List<List<Node>> SplitCommas(List<Node> seq)
        {
            var parts = new List<List<Node>> { new List<Node>() };
            foreach (var n in seq)
            {
                if (n.Kind == K.Op && n.Text == ",") parts.Add(new List<Node>());
                else parts[parts.Count - 1].Add(n);
            }
            return parts;
        }

        static void MarkInsert(List<Node> top, JetSchema schema)
        {
            // INSERT INTO t (c1, c2) VALUES (v1, v2): a single literal or parameter takes its column's type
            if (top.Count < 5 || !top[1].Is("INTO") || top[3].Kind != K.Group || !top[4].Is("VALUES") || top.Count < 6 || top[5].Kind != K.Group) return;
            string table = top[2].Text;
            var cols = SplitCommas(top[3].Kids);
            var vals = SplitCommas(top[5].Kids);
            for (int i = 0; i < cols.Count && i < vals.Count; i++)
                if (cols[i].Count == 1 && vals[i].Count == 1) Mark(vals[i][0], schema.ColumnKind(table, cols[i][0].Text), true);
        }

        static void MarkUpdate(List<Node> top, JetSchema schema)
        {
            int set = top.FindIndex(n => n.Is("SET"));
            if (set != 2) return;
            string table = top[1].Text;
            int end = top.FindIndex(set, n => n.Is("WHERE"));
            if (end < 0) end = top.Count;
            var seg = top.GetRange(set + 1, end - set - 1);
            var fixedSeg = new List<Node>();
            foreach (var part in SplitCommas(seg))
            {
                // SET t.c = v is Jet's; SQLite takes the bare column
                if (part.Count > 3 && part[1].Text == "." && part[3].Text == "=") part.RemoveRange(0, 2);
                if (part.Count == 3 && part[1].Text == "=") Mark(part[2], schema.ColumnKind(table, part[0].Text), true);
                if (fixedSeg.Count > 0) fixedSeg.Add(Node.O(","));
                fixedSeg.AddRange(part);
            }
            top.RemoveRange(set + 1, end - set - 1);
            top.InsertRange(set + 1, fixedSeg);
        }

        static void Mark(Node n, char kind, bool storage)
        {
            if (kind == '\0' || kind == 'N' && !storage) return;
            n.Coerce = kind;
            n.Storage = storage;
        }

        static bool IsBoundary(Node n) =>
            (n.Kind == K.Word && Keywords.Contains(n.Text)) || (n.Kind == K.Op && (n.Text == "," || n.Text == ";" || Comparisons.Contains(n.Text)));

        static void Rewrite(List<Node> seq, JetSchema schema, List<string> tables, HashSet<string> paramNames, Dictionary<string, int> markers, JetStatement st)
        {
            SelectAliases(seq, schema, tables);
            // literals and words, left to right (so parameter markers number in order of appearance)
            for (int i = 0; i < seq.Count; i++)
            {
                var n = seq[i];
                Node prev = i > 0 ? seq[i - 1] : null, next = i + 1 < seq.Count ? seq[i + 1] : null;
                if (n.Kind == K.Op && Comparisons.Contains(n.Text) && prev != null && (prev.Kind == K.Word || prev.Kind == K.Quoted) && !Keywords.Contains(prev.Text)
                    && next != null && (next.Kind == K.Str || next.Kind == K.Param || (next.Kind == K.Word && paramNames.Contains(next.Text)))
                    && (i + 2 >= seq.Count || IsBoundary(seq[i + 2])))
                {
                    // column = 'text' or column = ?: the column's type decides how the value is read
                    foreach (var t in tables)
                    {
                        char kind = schema.ColumnKind(t, prev.Text);
                        if (kind != '\0' && kind != 'N') { Mark(next, kind, false); break; }
                    }
                }
                if (n.Kind == K.Group)
                {
                    if (prev != null && prev.Kind == K.Word && !Keywords.Contains(prev.Text) && (i < 2 || !seq[i - 2].Is("INTO")))
                        continue;   // a function's arguments: done with the function below
                    // Jet takes a list that ends in a comma, IN (1,2,): SQLite does not
                    if (prev != null && prev.Is("IN") && n.Kids.Count > 1 && n.Kids[n.Kids.Count - 1].Text == ",")
                        n.Kids.RemoveAt(n.Kids.Count - 1);
                    Rewrite(n.Kids, schema, tables, paramNames, markers, st);
                    continue;
                }
                if (n.Kind == K.Str && n.Coerce != '\0') CoerceLiteral(n);
                else if (n.Kind == K.Num && n.Coerce == 'B' && n.Storage) n.Text = double.Parse(n.Text, CultureInfo.InvariantCulture) != 0 ? "-1" : "0";
                else if (n.Kind == K.Param) Marker(n, n.Text, markers, st);
                else if (n.Kind == K.Word)
                {
                    string u = n.Text.ToUpperInvariant();
                    bool afterDot = prev != null && prev.Text == ".";
                    if (u == "TRUE" || u == "FALSE") { n.Kind = K.Num; n.Text = u == "TRUE" ? "-1" : "0"; }
                    else if ((u == "YES" || u == "NO") && prev != null && (Comparisons.Contains(prev.Text) || prev.Is("DEFAULT"))) { n.Kind = K.Num; n.Text = u == "YES" ? "-1" : "0"; }
                    else if (u == "@@IDENTITY") { n.Text = "last_insert_rowid"; seq.Insert(i + 1, Node.G(new List<Node>())); i++; }
                    else if (u == "DISTINCTROW") n.Text = "DISTINCT";
                    else if (u == "MOD") { n.Kind = K.Op; n.Text = "%"; }
                    else if (next != null && next.Kind == K.Group && !afterDot && (!Keywords.Contains(u) || u == "LEFT" || u == "RIGHT") && (prev == null || !prev.Is("INTO")))
                    {
                        Rewrite(next.Kids, schema, tables, paramNames, markers, st);
                        i += Function(seq, i) - 1;
                    }
                    else if (!afterDot && !Keywords.Contains(u) && paramNames.Contains(n.Text) && (next == null || next.Text != ".") && (prev == null || !prev.Is("AS"))
                             && !tables.Any(t => schema.HasColumn(t, n.Text)))
                    {
                        n.Kind = K.Param;
                        Marker(n, n.Text, markers, st);
                    }
                }
            }
            Top(seq);
            Operators(seq);
        }

        static Node Copy(Node n) => new Node(n.Kind, n.Text, n.Kids?.Select(Copy).ToList());

        /// <summary>Jet lets a select list use the alias of another of its expressions (SELECT a*2 AS x, x+1 ...);
        /// SQLite does not, so the alias gives way to its expression.</summary>
        static void SelectAliases(List<Node> seq, JetSchema schema, List<string> tables)
        {
            int select = seq.FindIndex(n => n.Is("SELECT"));
            if (select < 0) return;
            int start = select + 1;
            if (start < seq.Count && (seq[start].Is("DISTINCT") || seq[start].Is("ALL") || seq[start].Is("DISTINCTROW"))) start++;
            if (start + 1 < seq.Count && seq[start].Is("TOP")) start += 2;
            int end = seq.FindIndex(start, n => n.Is("FROM") || n.Is("INTO") || n.Is("UNION"));
            if (end < 0) end = seq.Count;
            var items = SplitCommas(seq.GetRange(start, end - start));
            var aliases = new Dictionary<string, List<Node>>(StringComparer.OrdinalIgnoreCase);
            foreach (var item in items)
            {
                int ask = item.FindIndex(n => n.Is("AS"));
                if (ask > 0 && ask == item.Count - 2 && !Contains(item.Take(ask), K.Param)) aliases[item[ask + 1].Text] = item.Take(ask).ToList();
            }
            if (aliases.Count == 0) return;
            // the tables of this SELECT's own FROM clause (not of its subqueries)
            var local = new List<string>();
            LocalTables(seq.Skip(end).ToList(), schema, local);
            foreach (var item in items)
            {
                int ask = item.FindIndex(n => n.Is("AS"));
                string own = ask >= 0 && ask + 1 < item.Count ? item[ask + 1].Text : null;
                Substitute(ask >= 0 ? item.Take(ask).ToList() : item, aliases, own, schema, local);
            }
        }

        static bool IsSubquery(Node n) => n.Kind == K.Group && n.Kids.Count > 0 && n.Kids[0].Is("SELECT");

        static void LocalTables(List<Node> seq, JetSchema schema, List<string> tables)
        {
            foreach (var n in seq)
            {
                if (n.Is("UNION")) break;
                if (n.Kind == K.Group && !IsSubquery(n)) LocalTables(n.Kids, schema, tables);
                else if ((n.Kind == K.Word || n.Kind == K.Quoted) && schema.HasTable(n.Text)) tables.Add(n.Text);
            }
        }

        static bool Contains(IEnumerable<Node> nodes, K kind) => nodes.Any(n => n.Kind == kind || (n.Kids != null && Contains(n.Kids, kind)));

        static void Substitute(List<Node> nodes, Dictionary<string, List<Node>> aliases, string own, JetSchema schema, List<string> tables)
        {
            for (int i = 0; i < nodes.Count; i++)
            {
                var n = nodes[i];
                if (n.Kids != null) { if (!IsSubquery(n)) Substitute(n.Kids, aliases, own, schema, tables); continue; }
                bool qualified = (i > 0 && nodes[i - 1].Text == ".") || (i + 1 < nodes.Count && (nodes[i + 1].Text == "." || nodes[i + 1].Kind == K.Group));
                if ((n.Kind == K.Word || n.Kind == K.Quoted) && !qualified && !string.Equals(n.Text, own, StringComparison.OrdinalIgnoreCase)
                    && aliases.TryGetValue(n.Text, out var expr) && !tables.Any(t => schema.HasColumn(t, n.Text)))
                {
                    n.Kind = K.Group;
                    n.Text = null;
                    n.Kids = expr.Select(Copy).ToList();
                }
            }
        }

        static void Marker(Node n, string name, Dictionary<string, int> markers, JetStatement st)
        {
            int index;
            if (name == "?" || !markers.TryGetValue(name, out index))
            {
                index = st.MarkerCoerce.Count;
                st.MarkerCoerce.Add(n.Coerce);
                if (name != "?") markers[name] = index;
            }
            else if (n.Coerce != '\0') st.MarkerCoerce[index] = n.Coerce;
            n.Text = "@p" + index;
        }

        static void CoerceLiteral(Node n)
        {
            if (n.Coerce == 'D' && JetValues.TryParseDate(n.Text, out DateTime d)) n.Text = JetValues.DateText(d);
            else if (n.Coerce == 'B' && JetValues.TryParseBool(n.Text, out bool b)) { n.Kind = K.Num; n.Text = b ? "-1" : "0"; }
            else if (n.Coerce == 'N' && !JetValues.IsNumber(n.Text)) throw JetValues.Mismatch();
        }

        static List<Node> JetCall(string name, IEnumerable<List<Node>> args)
        {
            var kids = new List<Node> { new Node(K.Str, name.ToLowerInvariant()) };
            foreach (var a in args) { kids.Add(Node.O(",")); kids.AddRange(a); }
            return new List<Node> { Node.W("jet"), Node.G(kids) };
        }

        /// <summary>seq[i] is a function name and seq[i + 1] its argument group; returns how many nodes stand for them now.</summary>
        static int Function(List<Node> seq, int i)
        {
            string name = seq[i].Text;
            var group = seq[i + 1];
            var args = group.Kids.Count == 0 ? new List<List<Node>>() : SplitCommas(group.Kids);
            List<Node> repl = null;
            if (name.Equals("IsNull", StringComparison.OrdinalIgnoreCase))
            {
                if (args.Count == 1) repl = new List<Node> { Node.G(new List<Node>(args[0]) { Node.W("IS"), Node.W("NULL") }) };
                else seq[i].Text = "ifnull";
            }
            else if (name.Equals("Nz", StringComparison.OrdinalIgnoreCase) && args.Count == 2) seq[i].Text = "ifnull";
            else if (name.Equals("IIf", StringComparison.OrdinalIgnoreCase) && args.Count == 2) group.Kids.AddRange(new[] { Node.O(","), Node.W("NULL") });
            else if (name.Equals("Left", StringComparison.OrdinalIgnoreCase) && args.Count == 2)
                repl = new List<Node> { Node.W("substr"), Node.G(new List<Node>(args[0]) { Node.O(","), new Node(K.Num, "1"), Node.O(",") }.Concat(args[1]).ToList()) };
            else if (Renamed.TryGetValue(name, out string to)) seq[i].Text = to;
            else if (JetFunctions.Contains(name)) repl = JetCall(name, args);
            if (repl == null) return 2;
            seq.RemoveRange(i, 2);
            seq.InsertRange(i, repl);
            return repl.Count;
        }

        /// <summary>SELECT [DISTINCT] TOP n ... becomes SELECT ... LIMIT n.</summary>
        static void Top(List<Node> seq)
        {
            for (int i = 0; i < seq.Count; i++)
            {
                if (!seq[i].Is("SELECT")) continue;
                int t = i + 1;
                if (t < seq.Count && (seq[t].Is("DISTINCT") || seq[t].Is("ALL"))) t++;
                // Only TOP followed by a count is rewritten, into LIMIT n, which returns exactly n
                // rows. Jet's TOP n also returns every row that ties with the last one in the
                // ORDER BY, and Jet accepts TOP n PERCENT, which returns that share of the rows.
                if (t + 1 >= seq.Count || !seq[t].Is("TOP") || seq[t + 1].Kind != K.Num) continue;
                string n = seq[t + 1].Text;
                seq.RemoveRange(t, 2);
                int union = seq.FindIndex(t, x => x.Is("UNION"));
                bool compound = union >= 0 || seq.Take(i).Any(x => x.Is("UNION"));
                int end = union >= 0 ? union : seq.Count;
                if (!compound)
                {
                    seq.Insert(end, Node.W("LIMIT"));
                    seq.Insert(end + 1, new Node(K.Num, n));
                }
                else
                {
                    var part = seq.GetRange(i, end - i);
                    part.Add(Node.W("LIMIT"));
                    part.Add(new Node(K.Num, n));
                    seq.RemoveRange(i, end - i);
                    seq.InsertRange(i, new[] { Node.W("SELECT"), Node.O("*"), Node.W("FROM"), Node.G(part) });
                }
            }
        }

        // ---------------------------------------------------------------- operators

        static readonly HashSet<string> Arith = new HashSet<string> { "+", "-", "&", "/", "\\", "^" };

        /// <summary>Between boundaries (keywords, comparisons, commas) an expression's &, +, -, / and \ follow Jet:
        /// &amp; joins text (Null as ""), + adds numbers or joins text, / divides as reals.</summary>
        static void Operators(List<Node> seq)
        {
            int start = 0;
            for (int i = 0; i <= seq.Count; i++)
            {
                if (i < seq.Count && !IsBoundary(seq[i])) continue;
                if (i > start)
                {
                    var seg = seq.GetRange(start, i - start);
                    if (seg.Any(n => n.Kind == K.Op && Arith.Contains(n.Text)))
                    {
                        int pos = 0;
                        var expr = Cat(seg, ref pos);
                        if (pos == seg.Count)
                        {
                            seq.RemoveRange(start, i - start);
                            seq.InsertRange(start, expr);
                            i = start + expr.Count;
                        }
                    }
                }
                start = i + 1;
            }
        }

        static bool IsOp(List<Node> seg, int pos, params string[] ops) => pos < seg.Count && seg[pos].Kind == K.Op && ops.Contains(seg[pos].Text);

        static List<Node> Cat(List<Node> seg, ref int pos)
        {
            var parts = new List<List<Node>> { Add(seg, ref pos) };
            while (IsOp(seg, pos, "&")) { pos++; parts.Add(Add(seg, ref pos)); }
            return parts.Count == 1 ? parts[0] : JetCall("cat", parts);
        }

        static List<Node> Add(List<Node> seg, ref int pos)
        {
            var left = IntDiv(seg, ref pos);
            while (IsOp(seg, pos, "+", "-"))
            {
                string op = seg[pos++].Text;
                var right = IntDiv(seg, ref pos);
                bool numbers = left.Count == 1 && left[0].Kind == K.Num && right.Count == 1 && right[0].Kind == K.Num;
                left = numbers ? new List<Node> { Node.G(new List<Node> { left[0], Node.O(op), right[0] }) } : JetCall(op == "+" ? "add" : "sub", new[] { left, right });
            }
            return left;
        }

        static List<Node> IntDiv(List<Node> seg, ref int pos)
        {
            var left = Mul(seg, ref pos);
            while (IsOp(seg, pos, "\\")) { pos++; left = JetCall("idiv", new[] { left, Mul(seg, ref pos) }); }
            return left;
        }

        static List<Node> Mul(List<Node> seg, ref int pos)
        {
            var left = Pow(seg, ref pos);
            bool divided = false;
            while (IsOp(seg, pos, "*", "/", "%"))
            {
                string op = seg[pos++].Text;
                var right = Pow(seg, ref pos);
                if (op == "/" && !divided)
                {
                    // Jet's / always gives a Double; SQLite divides integers as integers
                    left = new List<Node> { new Node(K.Num, "1.0"), Node.O("*") }.Concat(left).ToList();
                    divided = true;
                }
                left = new List<Node> { Node.G(left.Concat(new[] { Node.O(op) }).Concat(right).ToList()) };
            }
            return left;
        }

        static List<Node> Pow(List<Node> seg, ref int pos)
        {
            var left = Unary(seg, ref pos);
            while (IsOp(seg, pos, "^")) { pos++; left = JetCall("pow", new[] { left, Unary(seg, ref pos) }); }
            return left;
        }

        static List<Node> Unary(List<Node> seg, ref int pos)
        {
            if (IsOp(seg, pos, "-", "+"))
            {
                var sign = seg[pos++];
                return new List<Node> { sign }.Concat(Unary(seg, ref pos)).ToList();
            }
            // an operand: everything up to the next operator (a name, a.b, a function call, a group, a literal)
            var operand = new List<Node>();
            while (pos < seg.Count)
            {
                var n = seg[pos];
                if (n.Kind == K.Op && operand.Count > 0 && operand[operand.Count - 1].Text != "." && (Arith.Contains(n.Text) || n.Text == "*" || n.Text == "%")) break;
                operand.Add(n);
                pos++;
            }
            return operand;
        }
    }
}
