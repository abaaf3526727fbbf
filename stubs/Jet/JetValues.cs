// Stand-in for the Jet/OleDb provider over SQLite: how Jet's values live in the SQLite file and come back.
// Dates are stored as 'yyyy-MM-dd HH:mm:ss' text (so they compare and sort as Jet's do), Yes/No as -1/0 (Jet's
// True is -1), and a column's declared Access type decides the .NET type a reader hands out. JetCall answers the
// VBA functions that Jet SQL offers (Format, DatePart, DateAdd, DateDiff, DateValue, CInt, Val, ...) and the
// run-time + and & of Jet (text or numbers, Null rules).
using System;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using Mono.Data.Sqlite;

namespace Jet
{
    internal static class JetValues
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly DateTime ZeroDate = new DateTime(1899, 12, 30);
        const string Canonical = "yyyy-MM-dd HH:mm:ss";
        static readonly string[] IsoFormats = { Canonical, "yyyy-MM-dd", "yyyy-MM-dd HH:mm", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss" };
        static readonly string[] DayFirst = { "d/M/yyyy", "d-M-yyyy", "d.M.yyyy", "d/M/yyyy H:mm:ss", "d-M-yyyy H:mm:ss", "d/M/yyyy h:mm:ss tt", "d/M/yyyy H:mm", "d-MMM-yyyy", "d-MMM-yy", "d MMM yyyy" };

        public static string DateText(DateTime d) => d.ToString(Canonical, Inv);

        /// <summary>Reads a date the way Jet does: ISO, then month first (as in #m/d/yyyy#), then day first; a time
        /// alone falls on Jet's day zero, 30 Dec 1899.</summary>
        public static bool TryParseDate(string s, out DateTime d)
        {
            s = (s ?? "").Trim().Trim('#').Trim();
            d = default(DateTime);
            if (s.Length == 0) return false;
            if (DateTime.TryParseExact(s, IsoFormats, Inv, DateTimeStyles.AllowWhiteSpaces, out d)) return true;
            if (DateTime.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces | DateTimeStyles.NoCurrentDateDefault, out d)
                || DateTime.TryParseExact(s, DayFirst, Inv, DateTimeStyles.AllowWhiteSpaces, out d)
                || DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces | DateTimeStyles.NoCurrentDateDefault, out d))
            {
                if (d.Date == DateTime.MinValue) d = ZeroDate + d.TimeOfDay;
                return true;
            }
            return false;
        }

        /// <summary>Whether text can go into a number column: a number, or empty (Jet refuses "12x" or "abc" there).</summary>
        public static bool IsNumber(string s) =>
            s.Trim().Length == 0 || double.TryParse(s, NumberStyles.Float | NumberStyles.AllowThousands, Inv, out double _);

        public static OleDbException Mismatch() => new OleDbException("Data type mismatch in criteria expression.");

        public static bool TryParseBool(string s, out bool b)
        {
            switch ((s ?? "").Trim().ToLowerInvariant())
            {
                case "true": case "yes": case "on": case "-1": case "1": b = true; return true;
                case "false": case "no": case "off": case "0": b = false; return true;
                default: b = false; return false;
            }
        }

        /// <summary>The .NET type of a column declared with an Access (or SQLite) type name; null when undeclared.</summary>
        public static Type ClrType(string decl)
        {
            if (string.IsNullOrEmpty(decl)) return null;
            string u = decl.ToUpperInvariant();
            int p = u.IndexOf('(');
            if (p >= 0) u = u.Substring(0, p);
            switch (u.Trim())
            {
                case "YESNO": case "BIT": case "BOOLEAN": case "BOOL": case "LOGICAL": case "LOGICAL1": return typeof(bool);
                case "TINYINT": case "BYTE": case "INTEGER1": return typeof(byte);
                case "SMALLINT": case "SHORT": case "INTEGER2": return typeof(short);
                case "INTEGER": case "INT": case "LONG": case "INTEGER4": case "COUNTER": case "AUTOINCREMENT": case "IDENTITY": return typeof(int);
                case "BIGINT": return typeof(long);
                case "SINGLE": case "FLOAT4": case "IEEESINGLE": return typeof(float);
                case "DOUBLE": case "FLOAT": case "FLOAT8": case "IEEEDOUBLE": case "NUMBER": case "REAL": return typeof(double);
                case "CURRENCY": case "MONEY": case "DECIMAL": case "NUMERIC": case "DEC": return typeof(decimal);
                case "DATETIME": case "DATE": case "TIME": case "TIMESTAMP": case "SMALLDATETIME": return typeof(DateTime);
                case "BLOB": case "BINARY": case "VARBINARY": case "IMAGE": case "OLEOBJECT": case "LONGBINARY": case "GENERAL": return typeof(byte[]);
                case "GUID": case "UNIQUEIDENTIFIER": return typeof(Guid);
                case "NUM": case "": return null;
                default: return typeof(string);
            }
        }

        /// <summary>n of a declared VARCHAR(n) (Jet's TEXT(n)); 0 for other types.</summary>
        public static int TextSize(string decl)
        {
            var m = System.Text.RegularExpressions.Regex.Match(decl ?? "", @"^\s*VARCHAR\s*\(\s*(\d+)\s*\)", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            return m.Success ? int.Parse(m.Groups[1].Value, Inv) : 0;
        }

        /// <summary>The SQLite column type for an Access DDL type; counter and text say what else the column needs.</summary>
        public static string SqliteType(string jetType, string size, out bool counter, out bool text)
        {
            counter = text = false;
            switch (jetType.ToUpperInvariant())
            {
                case "COUNTER": case "AUTOINCREMENT": case "IDENTITY": counter = true; return "INTEGER";
                case "TEXT": case "VARCHAR": case "CHAR": case "NVARCHAR": case "NCHAR": case "STRING": case "ALPHANUMERIC": case "CHARACTER": case "VARWCHAR":
                    text = true;
                    return size == null || size.Equals("max", StringComparison.OrdinalIgnoreCase) ? "TEXT" : "VARCHAR(" + size + ")";
                case "MEMO": case "LONGTEXT": case "LONGCHAR": case "NOTE": case "NTEXT": text = true; return "TEXT";
                case "BYTE": case "TINYINT": case "INTEGER1": return "TINYINT";
                case "SHORT": case "SMALLINT": case "INTEGER2": return "SMALLINT";
                case "LONG": case "INT": case "INTEGER": case "INTEGER4": return "INTEGER";
                case "SINGLE": case "REAL": case "FLOAT4": case "IEEESINGLE": return "SINGLE";
                case "DOUBLE": case "FLOAT": case "FLOAT8": case "NUMBER": case "IEEEDOUBLE": return "DOUBLE";
                case "CURRENCY": case "MONEY": return "CURRENCY";
                case "DECIMAL": case "NUMERIC": case "DEC": return size == null ? "DECIMAL" : "DECIMAL(" + size + ")";
                case "DATETIME": case "DATE": case "TIME": case "TIMESTAMP": case "SMALLDATETIME": return "DATETIME";
                case "YESNO": case "BIT": case "LOGICAL": case "LOGICAL1": case "BOOLEAN": return "YESNO";
                case "OLEOBJECT": case "LONGBINARY": case "GENERAL": case "IMAGE": case "BINARY": case "VARBINARY": return "BLOB";
                case "GUID": case "UNIQUEIDENTIFIER": return "GUID";
                default: throw JetSql.Error("Syntax error in field definition (type " + jetType + ").");
            }
        }

        /// <summary>A stored value as the column's .NET type; what cannot be read as that type gives DBNull.</summary>
        public static object ToClr(object v, Type t)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (t == null || t == v.GetType()) return v;
            try
            {
                if (t == typeof(DateTime))
                {
                    if (v is string s) return TryParseDate(s, out DateTime d) ? (object)d : DBNull.Value;
                    return DateTime.FromOADate(Convert.ToDouble(v, Inv));
                }
                if (t == typeof(bool))
                {
                    if (v is string s) return TryParseBool(s, out bool b) ? (object)b : DBNull.Value;
                    return Convert.ToDouble(v, Inv) != 0;
                }
                if (t == typeof(string)) return v is byte[] ? (object)Encoding.UTF8.GetString((byte[])v) : Text(v);
                if (t == typeof(byte[])) return v is string s2 ? Encoding.UTF8.GetBytes(s2) : (object)DBNull.Value;
                if (t == typeof(Guid)) return Guid.TryParse(Convert.ToString(v, Inv), out Guid g) ? (object)g : DBNull.Value;
                if (v is string str)
                {
                    if (!double.TryParse(str, NumberStyles.Float, Inv, out double n)) return DBNull.Value;
                    v = n;
                }
                if (v is double dbl && (t == typeof(int) || t == typeof(short) || t == typeof(byte) || t == typeof(long))) v = Math.Round(dbl, MidpointRounding.ToEven);
                return Convert.ChangeType(v, t, Inv);
            }
            catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException || e is ArgumentException)
            {
                return DBNull.Value;
            }
        }

        /// <summary>A value for SQLite: dates as text, True as -1; coerce is the target column's kind ('D', 'B').</summary>
        public static object ToSqlite(object v, char coerce, bool dateParam, bool boolParam)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (v is DateTime dt) return DateText(dt);
            if (v is DateTimeOffset dto) return DateText(dto.LocalDateTime);
            if (v is TimeSpan ts) return DateText(ZeroDate + ts);
            if (v is bool b) return b ? -1L : 0L;
            if (v is Enum) return Convert.ToInt64(v, Inv);
            // Decimals, including Currency, are stored here as doubles and so pick up binary
            // rounding, whereas Jet keeps Currency exact as a scaled integer with four decimal
            // places.
            if (v is decimal m) return (double)m;
            if (v is Guid g) return g.ToString("B");
            if (v is char c) return c.ToString();
            if (v is string s)
            {
                if ((coerce == 'D' || dateParam) && TryParseDate(s, out DateTime d)) return DateText(d);
                if ((coerce == 'B' || boolParam) && TryParseBool(s, out bool sb)) return sb ? -1L : 0L;
                if (coerce == 'N' && !IsNumber(s)) throw Mismatch();
                return s;
            }
            if (v is byte[]) return v;
            if (v is IConvertible && !(v is string))
            {
                if (coerce == 'B' || boolParam) return Convert.ToDouble(v, Inv) != 0 ? -1L : 0L;
                return v;
            }
            return v.ToString();
        }

        public static bool IsCanonicalDate(string s) =>
            s.Length == 19 && s[4] == '-' && s[7] == '-' && s[10] == ' ' && s[13] == ':' && s[16] == ':' && char.IsDigit(s[0]) && char.IsDigit(s[18]);

        /// <summary>CStr: a value as Jet writes it in text; dates in the general date form.</summary>
        public static string Text(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is string s)
            {
                if (IsCanonicalDate(s) && TryParseDate(s, out DateTime d)) return GeneralDate(d);
                return s;
            }
            if (v is DateTime dt) return GeneralDate(dt);
            if (v is bool b) return b ? "True" : "False";
            if (v is double dbl) return dbl.ToString("R", Inv);
            if (v is float f) return f.ToString("R", Inv);
            if (v is byte[] bytes) return Encoding.UTF8.GetString(bytes);
            return Convert.ToString(v, Inv);
        }

        static string GeneralDate(DateTime d)
        {
            var ci = CultureInfo.CurrentCulture;
            if (d.TimeOfDay == TimeSpan.Zero) return d.ToString("d", ci);
            if (d.Date == ZeroDate) return d.ToString("T", ci);
            return d.ToString("G", ci);
        }

        public static bool TryNumber(object v, out double n)
        {
            n = 0;
            if (v == null || v is DBNull || v is byte[]) return false;
            if (v is string s) return double.TryParse(s.Trim(), NumberStyles.Float | NumberStyles.AllowThousands, Inv, out n);
            if (v is IConvertible) { n = Convert.ToDouble(v, Inv); return true; }
            return false;
        }

        public static bool TryDate(object v, out DateTime d)
        {
            d = default(DateTime);
            if (v is string s) return TryParseDate(s, out d);
            if (v is long || v is double) { d = DateTime.FromOADate(Convert.ToDouble(v, Inv)); return true; }
            return false;
        }

        // ---------------------------------------------------------------- VBA Format

        public static string Format(object v, string fmt)
        {
            if (v == null || v is DBNull) return null;
            if (string.IsNullOrEmpty(fmt)) return Text(v);
            var ci = CultureInfo.CurrentCulture;
            bool isDateText = v is string s0 && !TryNumber(s0, out _) && TryParseDate(s0, out _);
            switch (fmt.ToLowerInvariant())
            {
                case "general date": return TryDate(v, out DateTime g) ? GeneralDate(g) : Text(v);
                case "long date": return TryDate(v, out DateTime ld) ? ld.ToString("D", ci) : Text(v);
                case "medium date": return TryDate(v, out DateTime md) ? md.ToString("dd-MMM-yy", ci) : Text(v);
                case "short date": return TryDate(v, out DateTime sd) ? sd.ToString("d", ci) : Text(v);
                case "long time": return TryDate(v, out DateTime lt) ? lt.ToString("T", ci) : Text(v);
                case "medium time": return TryDate(v, out DateTime mt) ? mt.ToString("hh:mm tt", ci) : Text(v);
                case "short time": return TryDate(v, out DateTime st) ? st.ToString("HH:mm", ci) : Text(v);
                case "general number": return TryNumber(v, out double gn) ? gn.ToString(ci) : Text(v);
                case "currency": return TryNumber(v, out double cu) ? cu.ToString("C", ci) : Text(v);
                case "fixed": return TryNumber(v, out double fx) ? fx.ToString("0.00", ci) : Text(v);
                case "standard": return TryNumber(v, out double sn) ? sn.ToString("#,##0.00", ci) : Text(v);
                case "percent": return TryNumber(v, out double pc) ? (pc * 100).ToString("0.00", ci) + "%" : Text(v);
                case "yes/no": return TryNumber(v, out double yn) ? (yn != 0 ? "Yes" : "No") : Text(v);
                case "true/false": return TryNumber(v, out double tf) ? (tf != 0 ? "True" : "False") : Text(v);
                case "on/off": return TryNumber(v, out double oo) ? (oo != 0 ? "On" : "Off") : Text(v);
            }
            bool numeric = fmt.All(ch => "0#.,%E+-; ".IndexOf(ch) >= 0 || ch == '\\' || ch == '"');
            if (numeric && !isDateText && TryNumber(v, out double n)) return n.ToString(fmt, ci);
            if (TryDate(v, out DateTime date)) return FormatDate(date, fmt, ci);
            return Text(v);
        }

        static string FormatDate(DateTime d, string fmt, CultureInfo ci)
        {
            var sb = new StringBuilder();
            bool ampm = fmt.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0 || fmt.IndexOf("A/P", StringComparison.OrdinalIgnoreCase) >= 0;
            bool lastWasHour = false;
            for (int i = 0; i < fmt.Length;)
            {
                char c = fmt[i];
                if (c == '"') { int e = fmt.IndexOf('"', i + 1); if (e < 0) e = fmt.Length; sb.Append(fmt, i + 1, e - i - 1); i = e + 1; continue; }
                if (c == '\\' && i + 1 < fmt.Length) { sb.Append(fmt[i + 1]); i += 2; continue; }
                if (string.Compare(fmt, i, "AM/PM", 0, 5, StringComparison.Ordinal) == 0) { sb.Append(d.Hour < 12 ? "AM" : "PM"); i += 5; continue; }
                if (string.Compare(fmt, i, "am/pm", 0, 5, StringComparison.Ordinal) == 0) { sb.Append(d.Hour < 12 ? "am" : "pm"); i += 5; continue; }
                if (string.Compare(fmt, i, "A/P", 0, 3, StringComparison.OrdinalIgnoreCase) == 0) { sb.Append(d.Hour < 12 ? fmt[i] : (char)(fmt[i] + ('P' - 'A'))); i += 3; continue; }
                char l = char.ToLowerInvariant(c);
                // Letters outside dmyhnswq are copied as written here, so VBA's c (date and time)
                // and ttttt (time) specifiers come out literally instead of as a formatted date or
                // time.
                if ("dmyhnswq".IndexOf(l) < 0) { sb.Append(c); i++; continue; }
                int run = 1;
                while (i + run < fmt.Length && char.ToLowerInvariant(fmt[i + run]) == l) run++;
                string next = fmt.Substring(i + run).TrimStart(':', ' ');
                switch (l)
                {
                    case 'd':
                        sb.Append(run == 1 ? d.Day.ToString(ci) : run == 2 ? d.ToString("dd", ci) : run == 3 ? d.ToString("ddd", ci) : run == 4 ? d.ToString("dddd", ci) : run == 5 ? d.ToString("d", ci) : d.ToString("D", ci));
                        break;
                    case 'm':
                        if (run <= 2 && (lastWasHour || next.StartsWith("s", StringComparison.OrdinalIgnoreCase)))
                            sb.Append(run == 1 ? d.Minute.ToString(ci) : d.ToString("mm", ci));
                        else
                            sb.Append(run == 1 ? d.Month.ToString(ci) : run == 2 ? d.ToString("MM", ci) : run == 3 ? d.ToString("MMM", ci) : d.ToString("MMMM", ci));
                        break;
                    case 'y': sb.Append(run == 1 ? d.DayOfYear.ToString(ci) : run <= 3 ? d.ToString("yy", ci) : d.ToString("yyyy", ci)); break;
                    case 'h':
                        int h = ampm ? (d.Hour % 12 == 0 ? 12 : d.Hour % 12) : d.Hour;
                        sb.Append(run == 1 ? h.ToString(ci) : h.ToString("00", ci));
                        break;
                    case 'n': sb.Append(run == 1 ? d.Minute.ToString(ci) : d.ToString("mm", ci)); break;
                    case 's': sb.Append(run == 1 ? d.Second.ToString(ci) : d.ToString("ss", ci)); break;
                    case 'w': sb.Append(run == 1 ? ((int)d.DayOfWeek + 1).ToString(ci) : ci.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday).ToString(ci)); break;
                    case 'q': sb.Append(((d.Month - 1) / 3 + 1).ToString(ci)); break;
                }
                if (l != ' ') lastWasHour = l == 'h';
                i += run;
            }
            return sb.ToString();
        }
    }

    /// <summary>jet('name', args...): the VBA functions and operators of Jet SQL, called from the translated SQL.</summary>
    [SqliteFunction(Name = "jet", Arguments = -1, FuncType = FunctionType.Scalar)]
    public sealed class JetCall : SqliteFunction
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        public override object Invoke(object[] args)
        {
            string name = (string)args[0];
            object a = args.Length > 1 ? args[1] : null, b = args.Length > 2 ? args[2] : null, c = args.Length > 3 ? args[3] : null;
            switch (name)
            {
                case "add": return Add(a, b, 1);
                case "sub": return Add(a, b, -1);
                case "cat": return string.Concat(args.Skip(1).Select(x => JetValues.Text(x) ?? ""));
                case "idiv": return Num(a, b, (x, y) => Math.Truncate(Math.Round(x, MidpointRounding.ToEven) / Math.Round(y, MidpointRounding.ToEven)));
                case "pow": return Num(a, b, Math.Pow);
                case "right":
                    string rs = JetValues.Text(a);
                    if (rs == null || !JetValues.TryNumber(b, out double rn)) return null;
                    return rs.Substring(Math.Max(0, rs.Length - (int)rn));
                case "format": return JetValues.Format(a, JetValues.Text(b));
                case "now": return JetValues.DateText(Second(DateTime.Now));
                case "date": return JetValues.DateText(DateTime.Today);
                case "time": return JetValues.DateText(new DateTime(1899, 12, 30) + Second(DateTime.Now).TimeOfDay);
                case "datevalue": return Date(a, d => JetValues.DateText(d.Date));
                case "timevalue": return Date(a, d => JetValues.DateText(new DateTime(1899, 12, 30) + d.TimeOfDay));
                case "cdate": return Date(a, d => JetValues.DateText(d));
                case "year": return Date(a, d => (long)d.Year);
                case "month": return Date(a, d => (long)d.Month);
                case "day": return Date(a, d => (long)d.Day);
                case "hour": return Date(a, d => (long)d.Hour);
                case "minute": return Date(a, d => (long)d.Minute);
                case "second": return Date(a, d => (long)d.Second);
                case "weekday": return Date(a, d => (long)d.DayOfWeek + 1);
                case "datepart": return Date(b, d => Part(JetValues.Text(a), d));
                case "dateadd":
                    if (!JetValues.TryNumber(b, out double dn)) return null;
                    return Date(c, d => JetValues.DateText(AddInterval(JetValues.Text(a), d, dn)));
                case "datediff":
                    if (!JetValues.TryDate(b, out DateTime d1) || !JetValues.TryDate(c, out DateTime d2)) return null;
                    return Diff(JetValues.Text(a), d1, d2);
                case "dateserial":
                    if (!JetValues.TryNumber(a, out double y) || !JetValues.TryNumber(b, out double mo) || !JetValues.TryNumber(c, out double dd)) return null;
                    // Years are used as given here, so DateSerial(99, 1, 1) lands in year 99 and a
                    // year of 0 throws, whereas VBA reads years 0 to 99 as two-digit years and
                    // turns them into four-digit ones.
                    return JetValues.DateText(new DateTime((int)y, 1, 1).AddMonths((int)mo - 1).AddDays(dd - 1));
                case "monthname":
                    if (!JetValues.TryNumber(a, out double mi)) return null;
                    var dtf = CultureInfo.CurrentCulture.DateTimeFormat;
                    return JetValues.TryNumber(b, out double ab) && ab != 0 ? dtf.GetAbbreviatedMonthName((int)mi) : dtf.GetMonthName((int)mi);
                case "val": return Val(JetValues.Text(a));
                case "isnumeric": return JetValues.TryNumber(a, out _) ? -1L : 0L;
                // All three give a 64-bit whole number here with no range check, and a Null gives
                // Null, whereas VBA's CInt and CByte raise an overflow error outside Integer or
                // Byte range and CInt(Null) raises Invalid use of Null.
                case "cint": case "clng": case "cbyte": return JetValues.TryNumber(a, out double ci) ? (object)(long)Math.Round(ci, MidpointRounding.ToEven) : null;
                // The double is passed on unchanged here, so ccur does not round, unlike VBA's
                // CCur, which rounds to four decimal places.
                case "cdbl": case "csng": case "ccur": case "cdec": return JetValues.TryNumber(a, out double cd) ? (object)cd : null;
                // A Null gives Null here, whereas VBA's CStr(Null) raises an Invalid use of Null
                // error.
                case "cstr": return JetValues.Text(a);
                // Only numbers and numeric text convert here, so cbool("True") gives Null, whereas
                // VBA's CBool accepts "True" and "False" and raises a type mismatch for other
                // non-numeric text.
                case "cbool": return JetValues.TryNumber(a, out double cb) ? (object)(cb != 0 ? -1L : 0L) : null;
                case "int": return JetValues.TryNumber(a, out double fl) ? (object)Math.Floor(fl) : null;
                case "fix": return JetValues.TryNumber(a, out double fi) ? (object)Math.Truncate(fi) : null;
                case "space": return JetValues.TryNumber(a, out double sp) ? new string(' ', (int)sp) : null;
                // The second argument is ignored here, and a Null always gives an empty string,
                // whereas Nz returns that second argument when one is given.
                case "nz": return a is DBNull ? "" : a;
                case "instr":
                    // InStr([start,] s1, s2): 1-based, 0 when not found, text compared without case
                    object start = 1L, s1 = a, s2 = b;
                    if (args.Length > 3 && !(a is string)) { start = a; s1 = b; s2 = c; }
                    string t1 = JetValues.Text(s1), t2 = JetValues.Text(s2);
                    if (t1 == null || t2 == null || !JetValues.TryNumber(start, out double from)) return null;
                    return (long)(t1.IndexOf(t2, Math.Min(t1.Length, (int)from - 1), StringComparison.OrdinalIgnoreCase) + 1);
                default: throw new OleDbException("Undefined function '" + name + "' in expression.");
            }
        }

        static DateTime Second(DateTime d) => new DateTime(d.Year, d.Month, d.Day, d.Hour, d.Minute, d.Second);

        static object Date(object v, Func<DateTime, object> f) => JetValues.TryDate(v, out DateTime d) ? f(d) : null;

        static object Num(object a, object b, Func<double, double, double> f) =>
            JetValues.TryNumber(a, out double x) && JetValues.TryNumber(b, out double y) ? (object)f(x, y) : null;

        /// <summary>Jet's + and -: Null gives Null; two texts join (for +); numbers (or numeric text) add; a date and a
        /// number move the date by days; two dates subtract to days.</summary>
        static object Add(object a, object b, int sign)
        {
            if (a is DBNull || b is DBNull || a == null || b == null) return null;
            if (sign > 0 && a is string sa && b is string sb) return sa + sb;
            bool dateA = a is string da && JetValues.IsCanonicalDate(da), dateB = b is string db && JetValues.IsCanonicalDate(db);
            if (dateA || dateB)
            {
                JetValues.TryParseDate(dateA ? (string)a : (string)b, out DateTime d);
                object other = dateA ? b : a;
                if (sign < 0 && dateA && dateB && JetValues.TryParseDate((string)b, out DateTime d2)) return (d - d2).TotalDays;
                if (JetValues.TryNumber(other, out double days)) return JetValues.DateText(d.AddDays(dateA ? sign * days : days));
            }
            if (JetValues.TryNumber(a, out double x) && JetValues.TryNumber(b, out double y))
            {
                if ((a is long || a is string) && (b is long || b is string) && x % 1 == 0 && y % 1 == 0) return (long)x + sign * (long)y;
                return x + sign * y;
            }
            return sign > 0 ? (object)(JetValues.Text(a) + JetValues.Text(b)) : null;
        }

        static object Val(string s)
        {
            if (s == null) return null;
            var sb = new StringBuilder();
            foreach (char ch in s.Replace(" ", "").Replace("\t", ""))
            {
                // Reading stops at the first letter or other non-digit, so 1.5E2 gives 1.5 and
                // &H10 gives 0 here, whereas VBA's Val reads an exponent (1.5E2 is 150) and &H or
                // &O prefixes (&H10 is 16).
                if (char.IsDigit(ch) || (ch == '.' && !sb.ToString().Contains(".")) || ((ch == '-' || ch == '+') && sb.Length == 0)) sb.Append(ch);
                else break;
            }
            return double.TryParse(sb.ToString(), NumberStyles.Float, Inv, out double n) ? n : 0.0;
        }

        static object Part(string interval, DateTime d)
        {
            switch ((interval ?? "").ToLowerInvariant())
            {
                case "yyyy": return (long)d.Year;
                case "q": return (long)((d.Month - 1) / 3 + 1);
                case "m": return (long)d.Month;
                case "y": return (long)d.DayOfYear;
                case "d": return (long)d.Day;
                case "w": return (long)d.DayOfWeek + 1;
                case "ww": return (long)CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday);
                case "h": return (long)d.Hour;
                case "n": return (long)d.Minute;
                case "s": return (long)d.Second;
                default: throw new OleDbException("Invalid procedure call (interval '" + interval + "').");
            }
        }

        static DateTime AddInterval(string interval, DateTime d, double n)
        {
            int i = (int)Math.Truncate(n);
            switch ((interval ?? "").ToLowerInvariant())
            {
                case "yyyy": return d.AddYears(i);
                case "q": return d.AddMonths(3 * i);
                case "m": return d.AddMonths(i);
                case "y": case "d": case "w": return d.AddDays(i);
                case "ww": return d.AddDays(7 * i);
                case "h": return d.AddHours(i);
                case "n": return d.AddMinutes(i);
                case "s": return d.AddSeconds(i);
                default: throw new OleDbException("Invalid procedure call (interval '" + interval + "').");
            }
        }

        static long Diff(string interval, DateTime a, DateTime b)
        {
            switch ((interval ?? "").ToLowerInvariant())
            {
                case "yyyy": return b.Year - a.Year;
                case "q": return (b.Year * 4 + (b.Month - 1) / 3) - (a.Year * 4 + (a.Month - 1) / 3);
                case "m": return (b.Year * 12 + b.Month) - (a.Year * 12 + a.Month);
                case "y": case "d": return (long)(b.Date - a.Date).TotalDays;
                case "w": return (long)(b.Date - a.Date).TotalDays / 7;
                case "ww": return ((long)(b.Date.AddDays(-(int)b.DayOfWeek) - a.Date.AddDays(-(int)a.DayOfWeek)).TotalDays) / 7;
                case "h": return (long)(new DateTime(b.Year, b.Month, b.Day, b.Hour, 0, 0) - new DateTime(a.Year, a.Month, a.Day, a.Hour, 0, 0)).TotalHours;
                case "n": return (long)(new DateTime(b.Year, b.Month, b.Day, b.Hour, b.Minute, 0) - new DateTime(a.Year, a.Month, a.Day, a.Hour, a.Minute, 0)).TotalMinutes;
                case "s": return (long)(Second(b) - Second(a)).TotalSeconds;
                default: throw new OleDbException("Invalid procedure call (interval '" + interval + "').");
            }
        }
    }
}
