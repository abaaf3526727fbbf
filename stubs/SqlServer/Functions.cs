// Stand-in for SQL Server: how values are stored in SQLite, and the T-SQL functions SQLite lacks
// (GETDATE, LEN, CONVERT/CAST, DATEPART, DATEADD, DATEDIFF, YEAR/MONTH/DAY, CHARINDEX, LEFT/RIGHT, NEWID...).
using System;
using System.Globalization;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    static class Values
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly string[] DateFormats =
        {
            "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss",
            "yyyyMMdd", "yyyyMMdd HH:mm:ss", "yyyyMMdd HH:mm:ss.FFF", "yyyy/MM/dd", "yyyy/MM/dd HH:mm:ss", "yyyy/M/d", "M/d/yyyy", "M/d/yyyy H:mm:ss",
            "M/d/yyyy h:mm:ss tt", "MMM d yyyy h:mmtt", "MMM d yyyy", "d MMM yyyy", "yyyy-M-d",
        };

        /// <summary>Datetimes are stored as text in this form; SQL Server's datetime precision (1/300 s) is kept.</summary>
        public static string DateText(DateTime d)
        {
            long ticks300 = (long)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3);
            var t = d.Date.AddMilliseconds(Math.Round(ticks300 / 0.3));
            return t.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv);
        }

        public static bool TryParseDate(string s, out DateTime d)
        {
            s = s.Trim();
            if (DateTime.TryParseExact(s, DateFormats, Inv, DateTimeStyles.AllowWhiteSpaces, out d)) return true;
            return DateTime.TryParse(s, Inv, DateTimeStyles.AllowWhiteSpaces, out d);
        }

        public static DateTime? ToDate(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is DateTime dt) return dt;
            if (v is string s)
            {
                if (s.Trim().Length == 0) return new DateTime(1900, 1, 1);
                if (TryParseDate(s, out var d)) return d;
                throw new SqlError(241, "Conversion failed when converting date and/or time from character string.");
            }
            if (v is long || v is double || v is int) return new DateTime(1900, 1, 1).AddDays(System.Convert.ToDouble(v, Inv));
            throw new SqlError(241, "Conversion failed when converting date and/or time from character string.");
        }

        public static long? ToLong(object v, string type = "int")
        {
            if (v == null || v is DBNull) return null;
            if (v is long l) return l;
            if (v is double d) return (long)Math.Truncate(d);
            if (v is decimal m) return (long)Math.Truncate(m);
            if (v is bool b) return b ? 1 : 0;
            if (v is byte[] bytes) { long r = 0; foreach (var x in bytes) r = (r << 8) | x; return r; }
            string s = System.Convert.ToString(v, Inv).Trim();
            if (s.Length == 0) return 0;
            if (long.TryParse(s, NumberStyles.Integer, Inv, out l)) return l;
            throw new SqlError(245, "Conversion failed when converting the varchar value '" + s + "' to data type " + type + ".");
        }

        public static double? ToDouble(object v, string type = "float")
        {
            if (v == null || v is DBNull) return null;
            if (v is long l) return l;
            if (v is double d) return d;
            if (v is bool b) return b ? 1 : 0;
            string s = System.Convert.ToString(v, Inv).Trim();
            if (s.Length == 0) return 0;
            if (double.TryParse(s, NumberStyles.Float, Inv, out d)) return d;
            throw new SqlError(8114, "Error converting data type varchar to " + type + ".");
        }

        public static decimal? ToDecimal(object v, string type = "numeric")
        {
            if (v == null || v is DBNull) return null;
            if (v is long l) return l;
            if (v is decimal m) return m;
            if (v is double d) return (decimal)d;
            if (v is bool b) return b ? 1 : 0;
            string s = System.Convert.ToString(v, Inv).Trim();
            // An empty or blank string gives 0 in this stub, unlike SQL Server, where converting
            // an empty string to decimal or numeric raises an error.
            if (s.Length == 0) return 0;
            if (decimal.TryParse(s, NumberStyles.Float, Inv, out m)) return m;
            throw new SqlError(8114, "Error converting data type varchar to " + type + ".");
        }

        public static bool? ToBit(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is string s)
            {
                s = s.Trim();
                if (s.Equals("true", StringComparison.OrdinalIgnoreCase)) return true;
                if (s.Equals("false", StringComparison.OrdinalIgnoreCase)) return false;
            }
            return ToDouble(v, "bit") != 0;
        }

        public static string ToText(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is byte[] b) return System.Text.Encoding.UTF8.GetString(b);
            // Doubles are written with round-trip digits in this stub, whereas SQL Server's
            // default float-to-character conversion keeps at most six significant digits and may
            // switch to scientific notation.
            if (v is double d) return d.ToString("R", Inv);
            return System.Convert.ToString(v, Inv);
        }

        /// <summary>A parameter's .NET value in the form it is stored in SQLite.</summary>
        public static object ToStorage(object v)
        {
            switch (v)
            {
                case null: return DBNull.Value;
                case DBNull _: return v;
                case bool b: return b ? 1L : 0L;
                case byte _: case short _: case int _: case long _: return System.Convert.ToInt64(v, Inv);
                case decimal m: return m == decimal.Truncate(m) && Math.Abs(m) < long.MaxValue ? (object)(long)m : (double)m;
                case float f: return (double)f;
                case DateTime dt: return DateText(dt);
                case Guid g: return g.ToString().ToUpperInvariant();
                default: return v;
            }
        }

        /// <summary>CONVERT(type, value, style) and CAST(value AS type).</summary>
        public static object ConvertTo(string type, object v, object style)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            string t = type.ToLowerInvariant();
            int paren = t.IndexOf('(');
            string name = paren < 0 ? t : t.Substring(0, paren);
            switch (name)
            {
                case "int": case "bigint": case "smallint": case "tinyint": case "integer":
                    if (v is string si && si.Contains(".")) throw new SqlError(245, "Conversion failed when converting the varchar value '" + si + "' to data type " + name + ".");
                    return ToLong(v, name);
                case "bit": return ToBit(v).Value ? 1L : 0L;
                case "float": case "real": return ToDouble(v, name);
                case "decimal": case "numeric": case "money": case "smallmoney":
                {
                    var m = ToDecimal(v, name).Value;
                    int scale = name.EndsWith("money") ? 4 : 0;
                    if (paren > 0) { var parts = t.Substring(paren + 1).TrimEnd(')').Split(','); if (parts.Length > 1) scale = int.Parse(parts[1].Trim(), Inv); }
                    m = Math.Round(m, scale, MidpointRounding.AwayFromZero);
                    return m == decimal.Truncate(m) ? (object)(long)m : (double)m;
                }
                case "datetime": case "smalldatetime": case "datetime2": case "datetimeoffset":
                {
                    if (v is string sd && style != null && !(style is DBNull)) return DateText(ParseStyled(sd, System.Convert.ToInt32(style, Inv)));
                    return DateText(ToDate(v).Value);
                }
                case "date": return DateText(ToDate(v).Value.Date);
                case "time": return ToDate(v).Value.ToString("HH:mm:ss.fff", Inv);
                case "uniqueidentifier": return ToText(v).ToUpperInvariant();
                // Strings become UTF-8 bytes in this stub, whereas SQL Server takes the bytes of
                // the value's own type: the code page for varchar and UTF-16 for nvarchar.
                case "varbinary": case "binary": case "image": return v is string str ? System.Text.Encoding.UTF8.GetBytes(str) : v;
                default:
                {
                    // character types
                    string text;
                    if (style != null && !(style is DBNull) && v is string ds && TryParseDate(ds, out var d) && ds.Length >= 8) text = FormatStyled(d, System.Convert.ToInt32(style, Inv));
                    else text = ToText(v);
                    if (paren > 0 && int.TryParse(t.Substring(paren + 1).TrimEnd(')'), NumberStyles.Integer, Inv, out int len) && text.Length > len) text = text.Substring(0, len);
                    else if (paren < 0 && text.Length > 30) text = text.Substring(0, 30);
                    return text;
                }
            }
        }

        static string StyleFormat(int style)
        {
            switch (style % 100)
            {
                case 1: return style >= 100 ? "MM/dd/yyyy" : "MM/dd/yy";
                case 2: return style >= 100 ? "yyyy.MM.dd" : "yy.MM.dd";
                case 3: return style >= 100 ? "dd/MM/yyyy" : "dd/MM/yy";
                case 4: return style >= 100 ? "dd.MM.yyyy" : "dd.MM.yy";
                case 5: return style >= 100 ? "dd-MM-yyyy" : "dd-MM-yy";
                case 6: return style >= 100 ? "dd MMM yyyy" : "dd MMM yy";
                case 7: return style >= 100 ? "MMM dd, yyyy" : "MMM dd, yy";
                case 8: return "HH:mm:ss";
                case 10: return style >= 100 ? "MM-dd-yyyy" : "MM-dd-yy";
                case 11: return style >= 100 ? "yyyy/MM/dd" : "yy/MM/dd";
                case 12: return style >= 100 ? "yyyyMMdd" : "yyMMdd";
                case 20: return "yyyy-MM-dd HH:mm:ss";
                case 21: return "yyyy-MM-dd HH:mm:ss.fff";
                case 23: return "yyyy-MM-dd";
                case 26: return "yyyy-MM-ddTHH:mm:ss.fff";
                // An unlisted style falls back to this format here, unlike SQL Server, which
                // raises an error for a style it does not support. This pattern also writes a
                // one-digit day or hour without padding, while SQL Server's style 0/100 pads each
                // to two characters with a space.
                default: return "MMM d yyyy h:mmtt";
            }
        }

        static string FormatStyled(DateTime d, int style) => d.ToString(StyleFormat(style), Inv);

        static DateTime ParseStyled(string s, int style)
        {
            if (DateTime.TryParseExact(s.Trim(), StyleFormat(style), Inv, DateTimeStyles.AllowWhiteSpaces, out var d)) return d;
            return ToDate(s).Value;
        }

        public static int DatePart(string part, DateTime d)
        {
            switch (part)
            {
                case "year": case "yy": case "yyyy": return d.Year;
                case "quarter": case "qq": case "q": return (d.Month - 1) / 3 + 1;
                case "month": case "mm": case "m": return d.Month;
                case "dayofyear": case "dy": case "y": return d.DayOfYear;
                case "day": case "dd": case "d": return d.Day;
                case "week": case "wk": case "ww": return (d.DayOfYear + (int)new DateTime(d.Year, 1, 1).DayOfWeek - 1) / 7 + 1;
                // The week always starts on Sunday (Sunday = 1) in this stub, unlike SQL Server,
                // where weekday and week numbers follow the session's SET DATEFIRST setting.
                case "weekday": case "dw": case "w": return (int)d.DayOfWeek + 1;
                case "hour": case "hh": return d.Hour;
                case "minute": case "mi": case "n": return d.Minute;
                case "second": case "ss": case "s": return d.Second;
                case "millisecond": case "ms": return d.Millisecond;
            }
            throw new SqlError(155, "'" + part + "' is not a recognized datepart option.", 15);
        }

        public static DateTime DateAdd(string part, long n, DateTime d)
        {
            switch (part)
            {
                case "year": case "yy": case "yyyy": return d.AddYears((int)n);
                case "quarter": case "qq": case "q": return d.AddMonths((int)n * 3);
                case "month": case "mm": case "m": return d.AddMonths((int)n);
                case "dayofyear": case "dy": case "y": case "day": case "dd": case "d": case "weekday": case "dw": case "w": return d.AddDays(n);
                case "week": case "wk": case "ww": return d.AddDays(7 * n);
                case "hour": case "hh": return d.AddHours(n);
                case "minute": case "mi": case "n": return d.AddMinutes(n);
                case "second": case "ss": case "s": return d.AddSeconds(n);
                case "millisecond": case "ms": return d.AddMilliseconds(n);
            }
            throw new SqlError(155, "'" + part + "' is not a recognized dateadd option.", 15);
        }

        public static long DateDiff(string part, DateTime a, DateTime b)
        {
            switch (part)
            {
                case "year": case "yy": case "yyyy": return b.Year - a.Year;
                case "quarter": case "qq": case "q": return (b.Year - a.Year) * 4 + (b.Month - 1) / 3 - (a.Month - 1) / 3;
                case "month": case "mm": case "m": return (b.Year - a.Year) * 12 + b.Month - a.Month;
                case "dayofyear": case "dy": case "y": case "day": case "dd": case "d": case "weekday": case "dw": case "w": return (long)(b.Date - a.Date).TotalDays;
                case "week": case "wk": case "ww": return (long)Math.Floor((b.Date.AddDays(-(int)b.DayOfWeek) - a.Date.AddDays(-(int)a.DayOfWeek)).TotalDays / 7);
                case "hour": case "hh": return (long)(Trunc(b, TimeSpan.TicksPerHour) - Trunc(a, TimeSpan.TicksPerHour)) / TimeSpan.TicksPerHour;
                case "minute": case "mi": case "n": return (long)(Trunc(b, TimeSpan.TicksPerMinute) - Trunc(a, TimeSpan.TicksPerMinute)) / TimeSpan.TicksPerMinute;
                case "second": case "ss": case "s": return (long)(Trunc(b, TimeSpan.TicksPerSecond) - Trunc(a, TimeSpan.TicksPerSecond)) / TimeSpan.TicksPerSecond;
                case "millisecond": case "ms": return (long)(b - a).TotalMilliseconds;
            }
            throw new SqlError(155, "'" + part + "' is not a recognized datediff option.", 15);
        }

        static long Trunc(DateTime d, long unit) => d.Ticks - d.Ticks % unit;
    }

    /// <summary>A T-SQL function; an error it raises is kept for the statement (it must not cross SQLite's native frames).</summary>
    abstract class TsqlFn : SqliteFunction
    {
        [ThreadStatic] public static SqlError Pending;
        protected abstract object Call(object[] a);
        public sealed override object Invoke(object[] a)
        {
            try { return Call(a); }
            catch (SqlError e) { if (Pending == null) Pending = e; return DBNull.Value; }
            catch (Exception e) { if (Pending == null) Pending = new SqlError(8115, e.Message); return DBNull.Value; }
        }
    }

    // ---- the functions, registered once for every SQLite connection the server opens

    static class TsqlFunctions
    {
        public static void Register()
        {
            foreach (var t in typeof(TsqlFunctions).Assembly.GetTypes())
                if (t.IsSubclassOf(typeof(TsqlFn)) && !t.IsAbstract) SqliteFunction.RegisterFunction(t);
            SqliteFunction.RegisterFunction(typeof(CaseInsensitive));
        }

        internal static string Part(object o) => Convert.ToString(o, CultureInfo.InvariantCulture).ToLowerInvariant();
        internal static bool Null(object[] a) { foreach (var x in a) if (x == null || x is DBNull) return true; return false; }
    }

    /// <summary>SQL_Latin1_General_CP1_CI_AS: case-insensitive (not only for ASCII), trailing spaces ignored.</summary>
    [SqliteFunction(Name = "TSQL_CI", FuncType = FunctionType.Collation)]
    sealed class CaseInsensitive : SqliteFunction
    {
        public override int Compare(string a, string b) => CultureInfo.InvariantCulture.CompareInfo.Compare(a.TrimEnd(' '), b.TrimEnd(' '), CompareOptions.IgnoreCase);
    }

    /// <summary>T-SQL LIKE: % _ and [ ] classes, case-insensitive as the collation (SQLite calls like(pattern, value[, escape])).</summary>
    [SqliteFunction(Name = "like", Arguments = -1, FuncType = FunctionType.Scalar)]
    sealed class FnLike : TsqlFn
    {
        static readonly System.Collections.Concurrent.ConcurrentDictionary<string, System.Text.RegularExpressions.Regex> cache = new System.Collections.Concurrent.ConcurrentDictionary<string, System.Text.RegularExpressions.Regex>();

        protected override object Call(object[] a)
        {
            if (a[0] == null || a[0] is DBNull || a[1] == null || a[1] is DBNull) return DBNull.Value;
            string pattern = Values.ToText(a[0]), escape = a.Length > 2 ? Values.ToText(a[2]) : null;
            var re = cache.GetOrAdd(pattern + "\0" + escape, _ => Build(pattern, escape));
            return re.IsMatch(Values.ToText(a[1]).TrimEnd(' ')) || re.IsMatch(Values.ToText(a[1])) ? 1L : 0L;
        }

        static System.Text.RegularExpressions.Regex Build(string p, string escape)
        {
            var sb = new System.Text.StringBuilder("^");
            for (int i = 0; i < p.Length; i++)
            {
                char c = p[i];
                if (escape != null && escape.Length > 0 && c == escape[0] && i + 1 < p.Length) { sb.Append(System.Text.RegularExpressions.Regex.Escape(p[++i].ToString())); continue; }
                if (c == '%') sb.Append(".*");
                else if (c == '_') sb.Append('.');
                else if (c == '[' && p.IndexOf(']', i + 1) > i + 1)
                {
                    int end = p.IndexOf(']', i + 1);
                    string set = p.Substring(i + 1, end - i - 1);
                    sb.Append('[').Append(set.StartsWith("^") ? "^" + set.Substring(1).Replace("\\", "\\\\") : set.Replace("\\", "\\\\")).Append(']');
                    i = end;
                }
                else sb.Append(System.Text.RegularExpressions.Regex.Escape(c.ToString()));
            }
            return new System.Text.RegularExpressions.Regex(sb.Append('$').ToString(), System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Singleline | System.Text.RegularExpressions.RegexOptions.CultureInvariant);
        }
    }

    [SqliteFunction(Name = "getdate", Arguments = 0, FuncType = FunctionType.Scalar)]
    sealed class FnGetDate : TsqlFn { protected override object Call(object[] a) => Values.DateText(DateTime.Now); }

    [SqliteFunction(Name = "getutcdate", Arguments = 0, FuncType = FunctionType.Scalar)]
    sealed class FnGetUtcDate : TsqlFn { protected override object Call(object[] a) => Values.DateText(DateTime.UtcNow); }

    [SqliteFunction(Name = "newid", Arguments = 0, FuncType = FunctionType.Scalar)]
    sealed class FnNewId : TsqlFn { protected override object Call(object[] a) => Guid.NewGuid().ToString().ToUpperInvariant(); }

    [SqliteFunction(Name = "len", Arguments = 1, FuncType = FunctionType.Scalar)]
    sealed class FnLen : TsqlFn { protected override object Call(object[] a) => TsqlFunctions.Null(a) ? (object)DBNull.Value : (long)Values.ToText(a[0]).TrimEnd(' ').Length; }

    [SqliteFunction(Name = "tsql_left", Arguments = 2, FuncType = FunctionType.Scalar)]
    sealed class FnLeft : TsqlFn
    {
        protected override object Call(object[] a)
        {
            if (TsqlFunctions.Null(a)) return DBNull.Value;
            string s = Values.ToText(a[0]); int n = (int)Values.ToLong(a[1]).Value;
            // A negative length gives an empty string in this stub, unlike SQL Server, which
            // raises an invalid length parameter error for LEFT.
            return s.Substring(0, Math.Max(0, Math.Min(n, s.Length)));
        }
    }

    [SqliteFunction(Name = "tsql_right", Arguments = 2, FuncType = FunctionType.Scalar)]
    sealed class FnRight : TsqlFn
    {
        protected override object Call(object[] a)
        {
            if (TsqlFunctions.Null(a)) return DBNull.Value;
            // A negative length gives an empty string in this stub, unlike SQL Server, which
            // raises an invalid length parameter error for RIGHT.
            string s = Values.ToText(a[0]); int n = Math.Max(0, Math.Min((int)Values.ToLong(a[1]).Value, s.Length));
            return s.Substring(s.Length - n);
        }
    }

    [SqliteFunction(Name = "tsql_charindex", Arguments = -1, FuncType = FunctionType.Scalar)]
    sealed class FnCharIndex : TsqlFn
    {
        protected override object Call(object[] a)
        {
            if (TsqlFunctions.Null(a)) return DBNull.Value;
            string find = Values.ToText(a[0]), s = Values.ToText(a[1]);
            int start = a.Length > 2 ? Math.Max(1, (int)Values.ToLong(a[2]).Value) : 1;
            if (start > s.Length) return 0L;
            return (long)(s.IndexOf(find, start - 1, StringComparison.OrdinalIgnoreCase) + 1);
        }
    }

    [SqliteFunction(Name = "tsql_convert", Arguments = 3, FuncType = FunctionType.Scalar)]
    sealed class FnConvert : TsqlFn { protected override object Call(object[] a) => Values.ConvertTo(Values.ToText(a[0]), a[1], a[2]); }

    [SqliteFunction(Name = "year", Arguments = 1, FuncType = FunctionType.Scalar)]
    sealed class FnYear : TsqlFn { protected override object Call(object[] a) => TsqlFunctions.Null(a) ? (object)DBNull.Value : (long)Values.ToDate(a[0]).Value.Year; }

    [SqliteFunction(Name = "month", Arguments = 1, FuncType = FunctionType.Scalar)]
    sealed class FnMonth : TsqlFn { protected override object Call(object[] a) => TsqlFunctions.Null(a) ? (object)DBNull.Value : (long)Values.ToDate(a[0]).Value.Month; }

    [SqliteFunction(Name = "day", Arguments = 1, FuncType = FunctionType.Scalar)]
    sealed class FnDay : TsqlFn { protected override object Call(object[] a) => TsqlFunctions.Null(a) ? (object)DBNull.Value : (long)Values.ToDate(a[0]).Value.Day; }

    [SqliteFunction(Name = "datepart", Arguments = 2, FuncType = FunctionType.Scalar)]
    sealed class FnDatePart : TsqlFn { protected override object Call(object[] a) => TsqlFunctions.Null(a) ? (object)DBNull.Value : (long)Values.DatePart(TsqlFunctions.Part(a[0]), Values.ToDate(a[1]).Value); }

    [SqliteFunction(Name = "datename", Arguments = 2, FuncType = FunctionType.Scalar)]
    sealed class FnDateName : TsqlFn
    {
        protected override object Call(object[] a)
        {
            if (TsqlFunctions.Null(a)) return DBNull.Value;
            var d = Values.ToDate(a[1]).Value; string p = TsqlFunctions.Part(a[0]);
            // Month and weekday names are always English here, because of the invariant culture
            // and DayOfWeek names, whereas SQL Server follows the session language.
            if (p == "month" || p == "mm" || p == "m") return d.ToString("MMMM", CultureInfo.InvariantCulture);
            if (p == "weekday" || p == "dw" || p == "w") return d.DayOfWeek.ToString();
            return Values.DatePart(p, d).ToString(CultureInfo.InvariantCulture);
        }
    }

    [SqliteFunction(Name = "dateadd", Arguments = 3, FuncType = FunctionType.Scalar)]
    sealed class FnDateAdd : TsqlFn { protected override object Call(object[] a) => TsqlFunctions.Null(a) ? (object)DBNull.Value : Values.DateText(Values.DateAdd(TsqlFunctions.Part(a[0]), Values.ToLong(a[1]).Value, Values.ToDate(a[2]).Value)); }

    [SqliteFunction(Name = "datediff", Arguments = 3, FuncType = FunctionType.Scalar)]
    sealed class FnDateDiff : TsqlFn { protected override object Call(object[] a) => TsqlFunctions.Null(a) ? (object)DBNull.Value : Values.DateDiff(TsqlFunctions.Part(a[0]), Values.ToDate(a[1]).Value, Values.ToDate(a[2]).Value); }

    [SqliteFunction(Name = "floor", Arguments = 1, FuncType = FunctionType.Scalar)]
    sealed class FnFloor : TsqlFn { protected override object Call(object[] a) => TsqlFunctions.Null(a) ? (object)DBNull.Value : a[0] is long ? a[0] : Math.Floor(Values.ToDouble(a[0]).Value); }

    [SqliteFunction(Name = "ceiling", Arguments = 1, FuncType = FunctionType.Scalar)]
    sealed class FnCeiling : TsqlFn { protected override object Call(object[] a) => TsqlFunctions.Null(a) ? (object)DBNull.Value : a[0] is long ? a[0] : Math.Ceiling(Values.ToDouble(a[0]).Value); }

    [SqliteFunction(Name = "space", Arguments = 1, FuncType = FunctionType.Scalar)]
    sealed class FnSpace : TsqlFn { protected override object Call(object[] a) => TsqlFunctions.Null(a) ? (object)DBNull.Value : new string(' ', (int)Values.ToLong(a[0]).Value); }

    [SqliteFunction(Name = "replicate", Arguments = 2, FuncType = FunctionType.Scalar)]
    sealed class FnReplicate : TsqlFn
    {
        protected override object Call(object[] a)
        {
            if (TsqlFunctions.Null(a)) return DBNull.Value;
            var sb = new System.Text.StringBuilder();
            // A negative count gives an empty string in this stub, unlike SQL Server, where
            // REPLICATE returns NULL for a negative count.
            for (long i = Values.ToLong(a[1]).Value; i > 0; i--) sb.Append(Values.ToText(a[0]));
            return sb.ToString();
        }
    }

    [SqliteFunction(Name = "concat", Arguments = -1, FuncType = FunctionType.Scalar)]
    [SqliteFunction(Name = "datalength", Arguments = 1, FuncType = FunctionType.Scalar)]
    sealed class FnDataLength : TsqlFn
    {
        protected override object Call(object[] a)
        {
            if (TsqlFunctions.Null(a)) return DBNull.Value;
            if (a[0] is byte[] b) return (long)b.Length;
            if (a[0] is string s) return (long)s.Length * 2;   // nvarchar: two bytes a character
            return (long)Values.ToText(a[0]).Length;
        }
    }

    sealed class FnConcat : TsqlFn { protected override object Call(object[] a) { var sb = new System.Text.StringBuilder(); foreach (var x in a) sb.Append(Values.ToText(x)); return sb.ToString(); } }

    [SqliteFunction(Name = "isnumeric", Arguments = 1, FuncType = FunctionType.Scalar)]
    sealed class FnIsNumeric : TsqlFn { protected override object Call(object[] a) => !TsqlFunctions.Null(a) && (a[0] is long || a[0] is double || double.TryParse(Values.ToText(a[0]), NumberStyles.Float, CultureInfo.InvariantCulture, out _)) ? 1L : 0L; }

    [SqliteFunction(Name = "isdate", Arguments = 1, FuncType = FunctionType.Scalar)]
    sealed class FnIsDate : TsqlFn { protected override object Call(object[] a) => !TsqlFunctions.Null(a) && Values.TryParseDate(Values.ToText(a[0]), out _) ? 1L : 0L; }
}
