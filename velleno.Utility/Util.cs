/*
 * Provides general static helpers for turning loosely typed values, including DBNull and Json.NET
 * tokens, into text, booleans, numbers and dates, and for comparing and trimming strings and
 * joining or splitting lists. Most conversions go through AsText, so its rules for null, DBNull,
 * decimals and dates also shape AsBool, GetInt, ListToString, getInts and TryParseDateTime. Other
 * helpers measure display width with full-width characters counted twice, strip or convert chosen
 * classes of characters, check text against built-in regular expressions, and match keywords
 * against text or its pinyin initials. The only mutable shared state is the random generator,
 * which RanCode reads under a lock.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace velleno.Utility
{
    /// <summary>
    /// The platform's general helpers: text, lists, checks and conversions.
    /// Serialization, files, web and security helpers are in the other Util.*.cs files.
    /// </summary>
    public static partial class Util
    {
        /// <summary>
        /// Shared by every RanCode call. Random is not thread-safe, so it is only read inside a
        /// lock on itself.
        /// </summary>
        private static readonly Random random = new Random();
        /// <summary>
        /// Holds 56 characters: the alphabet without I, O, l and o, plus the digits 2 to 9, so
        /// codes never contain those letters or 0 and 1.
        /// </summary>
        private const string CodeChars = "ABCDEFGHJKLMNPQRSTUVWXYZabcdefghijkmnpqrstuvwxyz23456789";

        /// <summary>
        /// 生成 n 位随机码（字母和数字）；n 不大于 0 时取 8 位。
        /// </summary>
        public static string RanCode(int n)
        {
            if (n <= 0) n = 8;
            char[] cs = new char[n];
            // The whole loop runs under one lock, so each concurrent call draws a consecutive run
            // of values and calls never interleave on the shared generator.
            lock (random)
                for (int i = 0; i < n; i++) cs[i] = CodeChars[random.Next(CodeChars.Length)];
            return new string(cs);
        }

        public static string GenerateRanString() => RanCode(8);

        /// <summary>
        /// 对象的文本形式：null 和 DBNull 为空串，时间取 Time.Default 格式，小数不带末尾的 0。
        /// </summary>
        public static string AsText(this object o)
        {
            if (o == null || o is DBNull) return "";
            if (o is string s) return s;
            // Dates use the Time.Default format, so their output follows any change to that
            // format.
            if (o is DateTime dt) return dt.ToString(Time.Default);
            // The custom format keeps up to 28 decimal places and drops trailing zeros: 1.500m
            // gives "1.5" and 2.000m gives "2".
            if (o is decimal m) return m.ToString("0.############################", CultureInfo.CurrentCulture);
            // A JValue is unwrapped and its inner value goes through AsText again, so a JSON date
            // or decimal is formatted like a plain one. This check must stay before the JToken one
            // because a JValue is also a JToken.
            if (o is Newtonsoft.Json.Linq.JValue jv) return jv.Value == null ? "" : AsText(jv.Value);
            // Objects and arrays become compact JSON with no indentation.
            if (o is Newtonsoft.Json.Linq.JToken jt) return jt.ToString(Newtonsoft.Json.Formatting.None);
            return Convert.ToString(o, CultureInfo.CurrentCulture);
        }

        public static string ObjectToString(object o) => AsText(o);

        public static bool AsBool(object o)
        {
            if (o == null || o is DBNull) return false;
            if (o is bool b) return b;
            // Numbers and other IConvertible values are true when non-zero: 0.0 is false and -3 is
            // true. Types that cannot become decimal, such as DateTime or char, throw here; the
            // exception is caught and they fall through to text parsing.
            if (o is IConvertible && !(o is string)) try { return Convert.ToDecimal(o) != 0; } catch { }
            // Anything else is true only when its text is a recognized true token; unrecognized
            // text is false.
            return TryParseBool(AsText(o), out bool v) && v;
        }

        public static bool GetBool(object o) => AsBool(o);

        public static int GetInt(object o)
        {
            if (o == null || o is DBNull) return 0;
            if (o is int i) return i;
            // Convert.ToInt32 handles numeric types and numeric strings, and a double 2.5 rounds
            // to even, giving 2. When it throws, the text is parsed again with ParseInt, so "abc"
            // or an out-of-range value gives 0.
            try { return Convert.ToInt32(o); } catch { return ParseInt(AsText(o)); }
        }

        /// <summary>
        /// Null, blank or unparsable text, and values outside the int range, all give 0 instead of
        /// throwing.
        /// </summary>
        public static int ParseInt(string s) => int.TryParse((s ?? "").Trim(), out int i) ? i : 0;

        /// <summary>
        /// Parses with the invariant culture, so "1.5" works whatever the current culture is.
        /// Unparsable text throws instead of returning a default.
        /// </summary>
        public static double ToDouble(string s) => double.Parse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture);

        /// <summary>
        /// Midpoints round away from zero: Round(2.5, 0) is 3 and Round(-2.5, 0) is -3, where
        /// Math.Round's default would give 2 and -2.
        /// </summary>
        public static double Round(double d, int digits) => Math.Round(d, digits, MidpointRounding.AwayFromZero);

        /// <summary>
        /// a 占 b 的百分比（取整）；b 为 0 时为 0。
        /// </summary>
        public static int Percent(int a, int b) => b == 0 ? 0 : (int)Math.Round(a * 100.0 / b, MidpointRounding.AwayFromZero);

        public static bool IsDbNullOrNull(this object o) => o == null || o is DBNull;

        public static bool NotNull(object o) => !IsDbNullOrNull(o);

        public static bool IsNullOrEmpty(object o) => IsDbNullOrNull(o) || (o is string s && s.Length == 0);

        /// <summary>
        /// Whitespace-only strings count as empty here, unlike in IsNullOrEmpty.
        /// </summary>
        public static bool JudgeNull(object o) => IsNullOrEmpty(o) || (o is string s && s.Trim().Length == 0);

        /// <summary>
        /// 取值；值为 null 或 DBNull 时取默认值。
        /// </summary>
        public static T ToNotNull<T>(object value, T defaultValue)
        {
            // For a Nullable T target, any null or DBNull value yields the default.
            if (IsDbNullOrNull(value)) return defaultValue;
            if (value is T t) return t;
            // For a Nullable target the conversion uses the underlying type. With T as int? and
            // value "5", "5" is converted to int 5, which is then cast to int?. Values that cannot
            // be converted throw.
            Type type = Nullable.GetUnderlyingType(typeof(T)) ?? typeof(T);
            return (T)Convert.ChangeType(value, type);
        }

        /// <summary>
        /// 第一个参数为空（null 或空串）时返回第二个参数。
        /// </summary>
        public static string NoneAs(this string s, string other) => string.IsNullOrEmpty(s) ? other : s;

        /// <summary>
        /// 集合（或字符串）不为空且至少有一项。
        /// </summary>
        public static bool Have(object o)
        {
            // The order of cases matters: string comes before ICollection and IEnumerable so its
            // length is used, and ICollection comes before IEnumerable so Count is read without
            // enumerating.
            switch (o)
            {
                case null: return false;
                case DBNull _: return false;
                case string s: return s.Length > 0;
                case ICollection c: return c.Count > 0;
                // Other sequences are probed by reading only their first element, which starts a
                // lazily evaluated sequence just for this check.
                case IEnumerable e: return e.GetEnumerator().MoveNext();
                // Any non-collection value, including 0 or false, counts as present.
                default: return true;
            }
        }

        /// <summary>
        /// value 是否等于 values 之一（字符串不分大小写）。
        /// </summary>
        public static bool Is<T>(this T value, params T[] values)
        {
            if (values == null) return false;
            // With a string value, candidates are matched without regard to case; candidates that
            // are not strings become null and never match.
            if (value is string s)
                return values.Any(v => string.Equals(s, v as string, StringComparison.OrdinalIgnoreCase));
            // Other types use default equality, so for reference types that do not override Equals
            // only the same instance matches.
            return values.Contains(value);
        }

        /// <summary>
        /// Enumerable.Contains uses the default comparer when comparer is null.
        /// </summary>
        public static bool ArrayContains<T>(T[] array, T item, IEqualityComparer<T> comparer) => array != null && array.Contains(item, comparer);

        /// <summary>
        /// Array.IndexOf compares case-sensitively with string equality, unlike ContainsItem.
        /// </summary>
        public static bool Contains(this string[] array, string item) => array != null && Array.IndexOf(array, item) >= 0;

        /// <summary>
        /// 集合中是否有与 item 相同（不分大小写）的项。
        /// </summary>
        public static bool ContainsItem(this IEnumerable collection, string item)
        {
            if (collection == null) return false;
            foreach (object o in collection)
                if (string.Equals(o as string ?? o?.ToString(), item, StringComparison.OrdinalIgnoreCase)) return true;
            return false;
        }

        public static bool Same(string a, string b) => string.Equals(a, b, StringComparison.OrdinalIgnoreCase);

        /// <summary>
        /// 宽松比较：忽略大小写和首尾空白，null 等同于空串。
        /// </summary>
        public static bool LaxEquals(string a, string b) => string.Equals((a ?? "").Trim(), (b ?? "").Trim(), StringComparison.OrdinalIgnoreCase);

        public static void Swap<T>(ref T a, ref T b)
        {
            T t = a; a = b; b = t;
        }

        /// <summary>
        /// value 是否含有 bit 的全部位。
        /// </summary>
        public static bool IntHasBit(int value, int bit) => (value & bit) == bit;

        /// <summary>
        /// Uses the invariant culture, so "1.5" is numeric but "1,5" is not; exponents such as
        /// "1e3" pass.
        /// </summary>
        public static bool IsNumeric(string s) => !string.IsNullOrEmpty(s) && double.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out _);

        /// <summary>
        /// Unlike IsNumeric, this parses with the current culture, so the accepted date formats
        /// depend on it.
        /// </summary>
        public static bool IsDateTime(string s) => !string.IsNullOrEmpty(s) && DateTime.TryParse(s.Trim(), out _);

        /// <summary>
        /// 是否只是日期（没有时间部分的有效日期文本）。
        /// </summary>
        public static bool IsDate(string s) => DateTime.TryParse((s ?? "").Trim(), out DateTime d) && d.TimeOfDay == TimeSpan.Zero && !s.Contains(":");

        public static bool onlyDatePart(DateTime dt) => dt.TimeOfDay == TimeSpan.Zero;

        /// <summary>
        /// 文本为空，或是已过去的时间。
        /// </summary>
        public static bool IsBackTime(string s) => string.IsNullOrWhiteSpace(s) || (DateTime.TryParse(s, out DateTime t) && t < DateTime.Now);

        /// <summary>
        /// 解析布尔文本：true/false、1/0、是/否、yes/no、on/off、√/×。
        /// </summary>
        public static bool TryParseBool(string s, out bool value)
        {
            // value is false on every path that returns false, so callers may read it directly, as
            // AsBool does.
            value = false;
            if (s == null) return false;
            // Input is trimmed and lower-cased before comparison, so " TRUE " and "Yes" are
            // accepted.
            switch (s.Trim().ToLowerInvariant())
            {
                case "true": case "1": case "是": case "yes": case "y": case "on": case "√": case "checked":
                    value = true; return true;
                case "false": case "0": case "否": case "no": case "n": case "off": case "×":
                    return true;
            }
            return false;
        }

        public static bool TryParseDateTime(object o, out DateTime dt)
        {
            if (o is DateTime d) { dt = d; return true; }
            dt = DateTime.MinValue;
            // Non-date values are parsed from their AsText form, so a JSON token or a number
            // holding a date string also works.
            string s = IsDbNullOrNull(o) ? null : AsText(o).Trim();
            if (string.IsNullOrEmpty(s)) return false;
            // Standard culture-aware parsing is tried first; the rewrite below runs only when it
            // fails.
            if (DateTime.TryParse(s, out dt)) return true;
            // 中文日期：2021年3月5日 10时30分
            s = Regex.Replace(s, "[年月]", "-").Replace("日", " ").Replace("时", ":").Replace("分", ":").Replace("秒", "").Trim(' ', ':', '-');
            // Traced: "2021年3月5日 10时30分" becomes "2021-3-5  10:30:" after the replacements, and
            // trimming spaces, colons and dashes leaves "2021-3-5  10:30", which parses.
            return DateTime.TryParse(s, out dt);
        }

        /// <summary>
        /// 统计字符数，中日韩等全角字符按 2 个计。
        /// </summary>
        public static int CountCharsAsCHS(this string s)
        {
            if (string.IsNullOrEmpty(s)) return 0;
            int n = 0;
            // Any char above 0xFF counts as 2, so Latin-1 letters count as 1 and each UTF-16 half
            // of a surrogate pair counts as 2. Example: "ab中" gives 4.
            foreach (char c in s) n += c > 0xFF ? 2 : 1;
            return n;
        }

        /// <summary>
        /// 按 CountCharsAsCHS 的宽度截取到 length，截断时加省略号。
        /// </summary>
        public static string TrimStr(this string s, int length)
        {
            // Text already within the width is returned unchanged, with no ellipsis.
            if (string.IsNullOrEmpty(s) || length <= 0 || CountCharsAsCHS(s) <= length) return s;
            int n = 0, i = 0;
            for (; i < s.Length; i++)
            {
                int w = s[i] > 0xFF ? 2 : 1;
                // One unit is held back for the ellipsis. Example: "中文abc" with length 4 has width
                // 7. '中' brings n to 2, and '文' would reach 4, which exceeds 3, so the result is
                // "中…". With length 1 nothing fits and the result is just "…".
                if (n + w > length - 1) break;
                n += w;
            }
            return s.Substring(0, i) + "…";
        }

        /// <summary>
        /// 文本显示宽度（像素）：半角字符 8，全角字符 16。
        /// </summary>
        public static int getStringWidth(string s) => CountCharsAsCHS(s) * 8;

        /// <summary>
        /// 文本显示宽度（em）。
        /// </summary>
        public static int getEmWidth(string s) => (CountCharsAsCHS(s) + 1) / 2;

        /// <summary>
        /// 去掉结尾的 end（一次，不分大小写）。
        /// </summary>
        public static string TrimEnd(this string s, string end)
        {
            if (string.IsNullOrEmpty(s) || string.IsNullOrEmpty(end)) return s;
            // Matching ignores case, but the returned text keeps its original casing: "File.TXT"
            // with ".txt" gives "File".
            return s.EndsWith(end, StringComparison.OrdinalIgnoreCase) ? s.Substring(0, s.Length - end.Length) : s;
        }

        /// <summary>
        /// 去掉开头的 start（一次，不分大小写）。
        /// </summary>
        public static string TrimStart(this string s, string start)
        {
            if (string.IsNullOrEmpty(s) || string.IsNullOrEmpty(start)) return s;
            return s.StartsWith(start, StringComparison.OrdinalIgnoreCase) ? s.Substring(start.Length) : s;
        }

        /// <summary>
        /// The alternation tries "\r\n" first, so a Windows line break is replaced once: "a\r\nb"
        /// with "|" gives "a|b", not "a||b".
        /// </summary>
        public static string ReplaceLineChars(this string s, string replacement) => s == null ? null : Regex.Replace(s, "\r\n|\r|\n", replacement ?? "");

        /// <summary>
        /// 去掉不可打印的控制字符（保留换行和制表符）。
        /// </summary>
        public static string ReplaceUnprintableChars(string s)
        {
            if (string.IsNullOrEmpty(s)) return s;
            var sb = new StringBuilder(s.Length);
            // Every control character except carriage return, line feed and tab is dropped; all
            // other characters, including non-ASCII ones, are kept.
            foreach (char c in s)
                if (!char.IsControl(c) || c == '\r' || c == '\n' || c == '\t') sb.Append(c);
            return sb.ToString();
        }

        /// <summary>
        /// 名称中不能有逗号、引号、竖线等特殊字符。
        /// </summary>
        public static bool IsValidString(string s) => !string.IsNullOrEmpty(s) && s.IndexOfAny(",，'\"|;<>\\".ToCharArray()) < 0;

        /// <summary>
        /// 转义 SQL 字符串常量中的单引号。
        /// </summary>
        public static string commFilter(string s) => s?.Replace("'", "''");

        /// <summary>
        /// 转义 LIKE 条件中的单引号和通配符（%、_、[）。
        /// </summary>
        public static string filterForLikeSQL(string s)
        {
            if (string.IsNullOrEmpty(s)) return s;
            // "[" must be escaped first, or the brackets added for % and _ would be escaped again.
            // Example: "50%_a'" gives "50[%][_]a''".
            return s.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]");
        }

        public static string getAllExceptionMsg(Exception ex)
        {
            var sb = new StringBuilder();
            // Walks from the outermost exception inward, so the outer message comes first: "A → B"
            // when A wraps B.
            for (; ex != null; ex = ex.InnerException)
            {
                if (sb.Length > 0) sb.Append(" → ");
                sb.Append(ex.Message);
            }
            return sb.ToString();
        }

        #region lists

        /// <summary>
        /// 以 separator 连接各项；wrapped 时首尾也加分隔符（如 |1|2|），便于 like '%|1|%' 查询。
        /// </summary>
        public static string ListToString(IEnumerable list, string separator = ",", bool wrapped = false, bool removeEmpty = true)
        {
            if (list == null) return wrapped ? "" : "";
            var items = new List<string>();
            foreach (object o in list)
            {
                string s = AsText(o);
                // Values pass through AsText before this check, so null and DBNull items become
                // empty and are dropped when removeEmpty is set.
                if (removeEmpty && s.Length == 0) continue;
                items.Add(s);
            }
            // An empty result is "" even when wrapped, so a wrapped empty list never yields lone
            // separators.
            if (items.Count == 0) return "";
            string r = string.Join(separator, items);
            // Example: [1, "", 2] with "|" and wrapped gives "|1|2|", so each item, first and last
            // included, can be found by searching for "|1|".
            return wrapped ? separator + r + separator : r;
        }

        public static string Join(IEnumerable list, string separator, bool wrapped) => ListToString(list, separator, wrapped);

        public static string IntsToString(IEnumerable<int> ints, string separator = ",", bool wrapped = false) => ListToString(ints, separator, wrapped);

        /// <summary>
        /// Null elements become empty strings and stay in the array; nothing is removed.
        /// </summary>
        public static string[] StringCollToArray(IEnumerable list) => list == null ? new string[0] : list.Cast<object>().Select(o => AsText(o)).ToArray();

        /// <summary>
        /// 拆分文本；removeEmptyItem 时去掉空项，trimItems 时去掉各项首尾空白。
        /// </summary>
        public static List<string> SplitToList(string s, char[] separators = null, bool trimItems = false, bool removeEmptyItem = true)
        {
            var list = new List<string>();
            if (string.IsNullOrEmpty(s)) return list;
            foreach (string item in s.Split(separators ?? new[] { ',' }))
            {
                // Trimming happens before the empty check, so with trimItems "a, ,b" gives [a, b],
                // while without it the " " item is kept.
                string v = trimItems ? item.Trim() : item;
                if (removeEmptyItem && v.Length == 0) continue;
                list.Add(v);
            }
            return list;
        }

        /// <summary>
        /// removeEmptyItem keeps its default, so empty items are dropped.
        /// </summary>
        public static List<string> SplitToList(string s, char separator, bool trimItems = false) => SplitToList(s, new[] { separator }, trimItems);

        public static List<string> SplitStringAsList(string s, char[] separators, bool trimItems) => SplitToList(s, separators, trimItems);

        /// <summary>
        /// 取文本（或对象的文本）中以 separator 分隔的整数，忽略不是整数的项。
        /// </summary>
        public static List<int> getInts(object o, char separator = ',')
        {
            var list = new List<int>();
            // Items are trimmed, and items that are not valid ints are skipped: "1, x,3" gives [1,
            // 3].
            foreach (string s in SplitToList(AsText(o), new[] { separator }, true))
                if (int.TryParse(s, out int i)) list.Add(i);
            return list;
        }

        /// <summary>
        /// 把 other 中 list 没有的项加入 list。
        /// </summary>
        public static void ListMerge<T>(ref List<T> list, List<T> other)
        {
            if (other == null) return;
            // The list is passed by ref so a null list can be replaced. It becomes a copy of
            // other, including any duplicates that other holds.
            if (list == null) { list = new List<T>(other); return; }
            // Contains is checked against the growing list, so duplicates within other are added
            // once, while duplicates already in list stay. Default equality is used, and the list
            // is scanned once for every item.
            foreach (T item in other)
                if (!list.Contains(item)) list.Add(item);
        }

        #endregion

        #region specific chars

        [Flags]
        public enum SpecificChars
        {
            None = 0,
            /// <summary>空白字符</summary>
            Spaces = 1,
            /// <summary>控制字符</summary>
            Control = 2,
            /// <summary>文件名中不能用的字符 \ / : * ? " &lt; &gt; |</summary>
            FileName = 4,
            /// <summary>路径中不能用的字符 " &lt; &gt; | * ?</summary>
            Path = 8,
            /// <summary>换行和制表符</summary>
            SingleTextLine = 16,
            /// <summary>注释标记 &lt;!-- --&gt; /* */ --</summary>
            Comment = 32,
            /// <summary>小于号</summary>
            LT = 64,
            /// <summary>标点和符号</summary>
            Symbol = 128,
            /// <summary>
            /// Combined presets: FieldName covers whitespace and control characters, and
            /// FileNameIllegalChars covers control and file-name characters.
            /// </summary>
            FieldName = Spaces | Control,
            FileNameIllegalChars = FileName | Control,
        }

        /// <summary>
        /// Chooses what SpecificCharsProcess does with each matched character; None deletes it.
        /// </summary>
        public enum SpecificCharsProcessMode
        {
            /// <summary>删除</summary>
            None = 0,
            /// <summary>去掉首尾的这些字符</summary>
            Trim = 1,
            /// <summary>换成对应的全角字符</summary>
            Replace = 2,
            /// <summary>换成空格，再去掉首尾空格</summary>
            ToBlank = 3,
        }

        /// <summary>
        /// The longer marks come before "--", so "&lt;!--" and "--&gt;" are replaced as whole
        /// tokens before the plain "--" is.
        /// </summary>
        private static readonly string[] commentMarks = { "<!--", "-->", "/*", "*/", "--" };

        /// <summary>
        /// Comment has no test here; SpecificCharsProcess handles it by replacing whole marks
        /// before any characters are checked.
        /// </summary>
        private static bool IsSpecific(char c, SpecificChars chars)
        {
            return ((chars & SpecificChars.Spaces) != 0 && char.IsWhiteSpace(c))
                || ((chars & SpecificChars.Control) != 0 && char.IsControl(c))
                || ((chars & SpecificChars.FileName) != 0 && "\\/:*?\"<>|".IndexOf(c) >= 0)
                || ((chars & SpecificChars.Path) != 0 && "\"<>|*?".IndexOf(c) >= 0)
                || ((chars & SpecificChars.SingleTextLine) != 0 && (c == '\r' || c == '\n' || c == '\t'))
                || ((chars & SpecificChars.LT) != 0 && c == '<')
                || ((chars & SpecificChars.Symbol) != 0 && (char.IsPunctuation(c) || char.IsSymbol(c)));
        }

        /// <summary>
        /// 处理文本中的特定字符：删除、去掉首尾、换成全角或换成空格。
        /// </summary>
        public static string SpecificCharsProcess(string s, SpecificChars chars, SpecificCharsProcessMode mode = SpecificCharsProcessMode.None)
        {
            if (string.IsNullOrEmpty(s)) return s;
            // In Trim mode each mark is replaced by itself, which leaves the text unchanged, so
            // comment marks are never trimmed. ToBlank puts a space in place of each mark, and
            // None and Replace remove it.
            if ((chars & SpecificChars.Comment) != 0)
                foreach (string m in commentMarks)
                    s = s.Replace(m, mode == SpecificCharsProcessMode.ToBlank ? " " : mode == SpecificCharsProcessMode.Trim ? m : "");
            if (mode == SpecificCharsProcessMode.Trim)
            {
                // Two indices close in from both ends, so only leading and trailing matches are
                // removed and inner ones stay.
                int a = 0, b = s.Length;
                while (a < b && IsSpecific(s[a], chars)) a++;
                while (b > a && IsSpecific(s[b - 1], chars)) b--;
                return s.Substring(a, b - a);
            }
            var sb = new StringBuilder(s.Length);
            foreach (char c in s)
            {
                if (!IsSpecific(c, chars)) { sb.Append(c); continue; }
                // In Replace mode, printable ASCII from '!' to '~' is shifted by 0xFEE0 to its
                // full-width form, so '<' becomes '＜', and a space becomes the ideographic space
                // U+3000. Other matched characters, such as control characters, are dropped.
                if (mode == SpecificCharsProcessMode.ToBlank) sb.Append(' ');
                else if (mode == SpecificCharsProcessMode.Replace && c > ' ' && c < 0x7F) sb.Append((char)(c + 0xFEE0));
                else if (mode == SpecificCharsProcessMode.Replace && c == ' ') sb.Append('\u3000');
            }
            // ToBlank trims the result, so blanks made at either end disappear: "<a" with LT gives
            // "a".
            return mode == SpecificCharsProcessMode.ToBlank ? sb.ToString().Trim() : sb.ToString();
        }

        /// <summary>
        /// 去掉文件名中不能用的字符。
        /// </summary>
        public static string FilterFileName(string s) => SpecificCharsProcess(s, SpecificChars.FileNameIllegalChars);

        #endregion

        #region validate

        public enum ValidateType
        {
            Email,
            MobilePhone,
            /// <summary>电话（座机或手机）</summary>
            Phone,
            Url,
            Domain,
            IP,
            整数,
            /// <summary>日期时间</summary>
            时间,
            /// <summary>统一社会信用代码</summary>
            KeySocialUnit,
        }

        /// <summary>
        /// Every type except 时间 has a pattern. RegexValidate checks 时间 with IsDateTime when no
        /// pattern is given; looking it up here would throw KeyNotFoundException.
        /// </summary>
        private static readonly Dictionary<ValidateType, string> patterns = new Dictionary<ValidateType, string>
        {
            { ValidateType.Email, @"^[\w.+-]+@[\w-]+(\.[\w-]+)+$" },
            { ValidateType.MobilePhone, @"^(\+?86)?1[3-9]\d{9}$" },
            { ValidateType.Phone, @"^((\+?86)?1[3-9]\d{9}|(0\d{2,3}-?)?\d{7,8}(-\d{1,6})?)$" },
            { ValidateType.Url, @"^(https?|ftp)://[^\s/$.?#][^\s]*$" },
            { ValidateType.Domain, @"^([a-zA-Z0-9]([a-zA-Z0-9-]{0,61}[a-zA-Z0-9])?\.)+[a-zA-Z]{2,}$" },
            { ValidateType.IP, @"^((25[0-5]|2[0-4]\d|1\d\d|[1-9]?\d)\.){3}(25[0-5]|2[0-4]\d|1\d\d|[1-9]?\d)$" },
            { ValidateType.整数, @"^[+-]?\d+$" },
            { ValidateType.KeySocialUnit, @"^[0-9A-HJ-NPQRTUWXY]{2}\d{6}[0-9A-HJ-NPQRTUWXY]{10}$" },
        };

        /// <summary>
        /// 按类型校验文本；pattern 不为空时改用它。allowEmpty 时空文本算通过。
        /// </summary>
        public static bool RegexValidate(ValidateType type, string value, string pattern = null, bool allowEmpty = false)
        {
            // Null or empty input is decided by allowEmpty alone. A whitespace-only value is not
            // empty here: it is trimmed to "" and then fails the built-in patterns.
            if (string.IsNullOrEmpty(value)) return allowEmpty;
            value = value.Trim();
            // A custom pattern overrides this, so 时间 with a pattern is checked by regex instead.
            if (string.IsNullOrEmpty(pattern) && type == ValidateType.时间) return IsDateTime(value);
            return Regex.IsMatch(value, string.IsNullOrEmpty(pattern) ? patterns[type] : pattern, RegexOptions.IgnoreCase);
        }

        #endregion

        #region pinyin

        /// <summary>
        /// The bounds are ascending, and consecutive pairs form half-open ranges, with range i
        /// mapped to gbLetters[i]. The table therefore needs exactly one more entry than gbLetters
        /// has letters: 24 against 23.
        /// </summary>
        private static readonly int[] gbAreas = { 0xB0A1, 0xB0C5, 0xB2C1, 0xB4EE, 0xB6EA, 0xB7A2, 0xB8C1, 0xB9FE, 0xBBF7, 0xBFA6, 0xC0AC, 0xC2E8, 0xC4C3, 0xC5B6, 0xC5BE, 0xC6DA, 0xC8BB, 0xC8F6, 0xCBFA, 0xCDDA, 0xCEF4, 0xD1B9, 0xD4D1, 0xD7FA };
        private const string gbLetters = "ABCDEFGHJKLMNOPQRSTWXYZ";

        /// <summary>
        /// 汉字的拼音首字母（GB2312 一级汉字），其他字符原样。
        /// </summary>
        private static string getPinYinInitials(string s)
        {
            var sb = new StringBuilder();
            Encoding gb;
            // If the encoding cannot be obtained, the text comes back unchanged, so PinYinMatch
            // then matches only the text itself.
            try { gb = Encoding.GetEncoding("gb2312"); } catch { return s; }
            foreach (char c in s ?? "")
            {
                // ASCII is upper-cased, which is harmless because matching ignores case.
                if (c < 0x80) { sb.Append(char.ToUpperInvariant(c)); continue; }
                byte[] b = gb.GetBytes(c.ToString());
                // Only a two-byte encoding gives a code. A character the encoding cannot represent
                // produces a single byte, gets 0, and stays unchanged.
                int code = b.Length == 2 ? b[0] * 256 + b[1] : 0;
                char letter = c;
                // A code below the first bound, or at or above the last, falls in no range, and
                // the character is kept as it is.
                for (int i = 0; i < gbAreas.Length - 1; i++)
                    if (code >= gbAreas[i] && code < gbAreas[i + 1]) { letter = gbLetters[i]; break; }
                sb.Append(letter);
            }
            return sb.ToString();
        }

        /// <summary>
        /// 关键字是否匹配文本本身或其拼音首字母；startsWith 时只从开头匹配。
        /// </summary>
        public static bool PinYinMatch(string text, bool startsWith, string keyword)
        {
            // An empty keyword matches any text, empty text included; a non-empty keyword never
            // matches empty text.
            if (string.IsNullOrEmpty(keyword)) return true;
            if (string.IsNullOrEmpty(text)) return false;
            Func<string, bool> match = t => startsWith ? t.StartsWith(keyword, StringComparison.OrdinalIgnoreCase) : t.IndexOf(keyword, StringComparison.OrdinalIgnoreCase) >= 0;
            // Initials are computed only after a failed direct match, and again on every call,
            // with the same StartsWith or contains rule applied to both forms.
            return match(text) || match(getPinYinInitials(text));
        }

        #endregion
    }
}
