using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace velleno.Utility
{
    /// <summary>
    /// Time formats, texts and SQL literals, and the time stamps of the last changes that the
    /// caches compare with (a cache older than the stamp is rebuilt).
    /// </summary>
    public static class Time
    {
        public const string Default = "yyyy-MM-dd HH:mm:ss";
        public const string Normal = "yyyy-MM-dd HH:mm";
        public const string NormalShort = "yy-M-d H:mm";
        public const string Date = "yyyy-MM-dd";
        public const string DateShort = "M-d";
        public const string CN = "yyyy年M月d日 H:mm";
        public const string CN_Short = "M月d日 H:mm";
        public const string CN_Date = "yyyy年M月d日";

        /// <summary>表示“没有期限”的最大时间。</summary>
        public static readonly DateTime MaxTime = new DateTime(9999, 12, 31);
        /// <summary>最小的有效时间。</summary>
        public static readonly DateTime MinTime = new DateTime(1900, 1, 1);

        public static DateTime Now => DateTime.Now;
        public static DateTime LocalTime => DateTime.Now;
        public static DateTime getTime() => DateTime.Now;

        #region change stamps

        /// <summary>数据或模板最后变化的时间。</summary>
        public static DateTime LastUpdated = DateTime.Now;
        public static DateTime LastTempletChanged = DateTime.Now;
        public static DateTime LastTaskChanged = DateTime.Now;
        public static DateTime LastPowerChanged = DateTime.Now;
        public static DateTime LastMsgSent = DateTime.Now;

        public static void SetLastUpdatedTime() => LastUpdated = LastTempletChanged = DateTime.Now;
        public static void SetLastTaskChanged() => LastTaskChanged = DateTime.Now;
        public static void SetLastPowerChanged() => LastPowerChanged = DateTime.Now;
        public static void setLastPowerChanged() => SetLastPowerChanged();
        public static void SetLastMsgSent() => LastMsgSent = DateTime.Now;

        #endregion

        #region SQL

        private static bool? isAccess;

        /// <summary>
        /// 默认数据库是否 Access（OLE DB 上的 Jet）：取配置（velleno.Utility.dll.config 或站点的
        /// Web.config）中 dataConfiguration 的 defaultDatabase 所指的连接串。
        /// </summary>
        public static bool IsAccess
        {
            get
            {
                if (isAccess == null)
                {
                    var docs = new List<XDocument>();
                    foreach (string file in new[] { typeof(Time).Assembly.Location + ".config", AppDomain.CurrentDomain.SetupInformation.ConfigurationFile })
                        try { if (File.Exists(file)) docs.Add(XDocument.Load(file)); } catch { }
                    string name = docs.SelectMany(d => d.Descendants("dataConfiguration")).Select(e => (string)e.Attribute("defaultDatabase")).FirstOrDefault(n => !string.IsNullOrEmpty(n));
                    XElement cs = docs.SelectMany(d => d.Descendants("connectionStrings").Elements("add")).FirstOrDefault(e => name == null || (string)e.Attribute("name") == name);
                    string provider = (string)cs?.Attribute("providerName") ?? "", text = (string)cs?.Attribute("connectionString") ?? "";
                    isAccess = provider.IndexOf("OleDb", StringComparison.OrdinalIgnoreCase) >= 0 || Regex.IsMatch(text, @"Jet\.OLEDB|ACE\.OLEDB|\.mdb\b|\.accdb\b", RegexOptions.IgnoreCase);
                }
                return isAccess.Value;
            }
        }

        /// <summary>
        /// 时间在 SQL 中的常量：Access 为 #...#，SQL Server 为 '...'。
        /// </summary>
        public static string getSqlTime(DateTime dt)
        {
            string w = IsAccess ? "#" : "'";
            return w + dt.ToString(Default, CultureInfo.InvariantCulture) + w;
        }

        /// <summary>
        /// 时间在 SQL 中的字符串常量 '...'（由数据库隐式转换为时间）。
        /// </summary>
        public static string getSqlTimeString(DateTime dt) => "'" + dt.ToString(Default, CultureInfo.InvariantCulture) + "'";

        /// <summary>
        /// 把时间字段 field 转成 type 精度的文本（yyyy-MM-dd HH:mm:ss 的前若干位）的 SQL 表达式。
        /// </summary>
        public static string AsText<T>(string field, T type) where T : struct, Enum
        {
            int n = TextLength(type);
            string col = field.StartsWith("[") ? field : "[" + field + "]";
            return IsAccess ? "Left(Format(" + col + ", 'yyyy-mm-dd hh:nn:ss'), " + n + ")" : "left(convert(varchar(19), " + col + ", 120), " + n + ")";
        }

        /// <summary>
        /// 时间文本转成与 AsText 相同形式的文本；不是时间时原样返回。
        /// </summary>
        public static string AsValue<T>(string value, T type) where T : struct, Enum
        {
            if (!DateTime.TryParse(value, out DateTime dt)) return value;
            return dt.ToString(Default, CultureInfo.InvariantCulture).Substring(0, TextLength(type));
        }

        /// <summary>
        /// 时间值按 type 格式化成文本；不是时间时原样返回。
        /// </summary>
        public static object TryFormatTime<T>(object value, T type) where T : struct, Enum
        {
            if (value is DateTime dt) return dt.ToString(getFormat(type));
            if (value is string s && DateTime.TryParse(s, out dt)) return dt.ToString(getFormat(type));
            return value;
        }

        private static int TextLength<T>(T type) where T : struct, Enum
        {
            string f = getFormat(type);
            if (f.Contains("s")) return 19;
            if (f.Contains("m")) return 16;
            if (f.Contains("H") || f.Contains("h")) return 13;
            if (f.Contains("d")) return 10;
            if (f.Contains("M")) return 7;
            return f.Contains("y") ? 4 : 19;
        }

        #endregion

        #region formats

        private static readonly Dictionary<string, string> formats = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "default_", Default }, { "Default", Default }, { "None", Default },
            { "Full", Default }, { "Detail", Default }, { "Second", Default }, { "DateTime", Default }, { "ly_DateTime", Default }, { "DateAndTime", Default }, { "TimeDate", Default },
            { "Date", Date }, { "DateOnly", Date }, { "ShortDate", Date }, { "YMD", Date }, { "YearMonthDay", Date }, { "ly_date", Date }, { "Day", Date }, { "日期", Date },
            { "DateMinute", Normal }, { "DateHourMin", Normal }, { "yyyyMd_Hm", "yyyy-M-d H:mm" }, { "ly_Minute", Normal }, { "Normal", Normal }, { "日期时间", Normal },
            { "NormalShort", NormalShort }, { "DateHour", "yyyy-MM-dd HH" },
            { "Year", "yyyy" }, { "Y", "yyyy" }, { "YearMonth", "yyyy-MM" }, { "YM", "yyyy-MM" }, { "yyyyM", "yyyy-M" }, { "Quarter", "yyyy-MM" }, { "HalfYear", "yyyy-MM" },
            { "MD", "MM-dd" }, { "YD", Date }, { "MDAndHMS", "MM-dd HH:mm:ss" },
            { "Time", "HH:mm:ss" }, { "TimeOnly", "HH:mm:ss" }, { "ly_Time", "HH:mm:ss" }, { "HH", "HH" }, { "MM", "MM" },
        };

        /// <summary>
        /// 时间类型（DateTimeType）的格式：按成员名取；成员名本身是格式（如 yyyy年MM月dd日、
        /// ahh时mm分，a 为上午/下午）时直接用。isShort 时去掉月、日、时的前导零。
        /// </summary>
        public static string getFormat<T>(T type, bool isShort = false) where T : struct, Enum
        {
            string name = type.ToString();
            if (!formats.TryGetValue(name, out string f))
                f = Regex.IsMatch(name, "^[yMdHhmsa年月日时分秒_ :-]+$") ? Regex.Replace(name, "^a", "tt").Replace('_', ' ') : Default;
            if (isShort) f = Regex.Replace(f, "(?<![Md])(MM|dd|HH)(?![Md])", m => m.Value.Substring(1));
            return f;
        }

        public static string getDisplayFormat<T>(T type) where T : struct, Enum => getFormat(type);

        #endregion

        #region texts

        public static string getTimeText(this DateTime dt, string format = null) => dt.ToString(string.IsNullOrEmpty(format) ? Default : format);

        public static string getTimeText(DateTime? dt, string format = null) => dt.HasValue ? getTimeText(dt.Value, format) : "";

        public static string getTimeText<T>(DateTime dt, T type) where T : struct, Enum => dt.ToString(getFormat(type));

        public static string getTimeText<T>(DateTime? dt, T type) where T : struct, Enum => dt.HasValue ? getTimeText(dt.Value, type) : "";

        /// <summary>
        /// 简短的时间文本：今天、昨天只写时刻，今年省去年份；withTime 为 false 时不写时刻（今天、昨天除外）。
        /// </summary>
        public static string getShortTimeText(DateTime dt, bool withTime = true)
        {
            DateTime today = DateTime.Today;
            string time = withTime ? " " + dt.ToString("H:mm") : "";
            if (dt.Date == today) return "今天 " + dt.ToString("H:mm");
            if (dt.Date == today.AddDays(-1)) return "昨天 " + dt.ToString("H:mm");
            if (dt.Year == today.Year) return dt.ToString("M月d日") + time;
            return dt.ToString(CN_Date) + time;
        }

        /// <summary>
        /// 时长文本，如“2天3小时5分钟”。
        /// </summary>
        public static string getTimeSpanText(TimeSpan ts)
        {
            string sign = ts < TimeSpan.Zero ? "-" : "";
            ts = ts.Duration();
            string s = (ts.Days > 0 ? ts.Days + "天" : "") + (ts.Hours > 0 ? ts.Hours + "小时" : "") + (ts.Minutes > 0 ? ts.Minutes + "分钟" : "");
            return sign + (s.Length > 0 ? s : (ts.Seconds > 0 ? ts.Seconds + "秒" : "0分钟"));
        }

        #endregion

        #region points and arithmetic

        private static readonly Regex partialTime = new Regex(@"^\s*(?<y>\d{4})(?:[-/.年](?<M>\d{1,2})(?:[-/.月](?<d>\d{1,2})日?(?:[ T]+(?<H>\d{1,2})(?:[:时](?<m>\d{1,2})(?:[:分](?<s>\d{1,2})秒?)?分?)?时?)?)?月?)?年?\s*$");

        /// <summary>
        /// 把可能不完整的时间文本（如 2021、2021-3、2021-3-5 10）取为该时段的起点，atEnd 时取终点。
        /// 无法识别时抛出异常。
        /// </summary>
        public static DateTime getTimePoint(string text, bool atEnd)
        {
            Match m = partialTime.Match(text ?? "");
            if (!m.Success)
            {
                if (DateTime.TryParse(text, out DateTime dt)) return dt;
                throw new FormatException("无效的时间：" + text);
            }
            int y = int.Parse(m.Groups["y"].Value);
            Func<string, int> g = k => int.Parse(m.Groups[k].Value);
            DateTime start;
            Func<DateTime, DateTime> next;
            if (!m.Groups["M"].Success) { start = new DateTime(y, 1, 1); next = d => d.AddYears(1); }
            else if (!m.Groups["d"].Success) { start = new DateTime(y, g("M"), 1); next = d => d.AddMonths(1); }
            else if (!m.Groups["H"].Success) { start = new DateTime(y, g("M"), g("d")); next = d => d.AddDays(1); }
            else if (!m.Groups["m"].Success) { start = new DateTime(y, g("M"), g("d"), g("H"), 0, 0); next = d => d.AddHours(1); }
            else if (!m.Groups["s"].Success) { start = new DateTime(y, g("M"), g("d"), g("H"), g("m"), 0); next = d => d.AddMinutes(1); }
            else { start = new DateTime(y, g("M"), g("d"), g("H"), g("m"), g("s")); next = d => d.AddSeconds(1); }
            return atEnd ? next(start).AddSeconds(-1) : start;
        }

        /// <summary>
        /// 时间在 type 精度上所在时段的起点（atEnd 时为终点）。
        /// </summary>
        public static DateTime getTimePoint<T>(DateTime dt, T type, bool atEnd) where T : struct, Enum
        {
            int n = TextLength(type);
            return getTimePoint(dt.ToString(Default, CultureInfo.InvariantCulture).Substring(0, n), atEnd);
        }

        /// <summary>
        /// 检查输入的日期或时间，并规范成 yyyy-MM-dd HH:mm:ss 的前若干位（按输入的精度）。
        /// </summary>
        public static bool CheckInputTime(string input, out string normalized, out DateTime time)
        {
            normalized = input;
            time = DateTime.MinValue;
            if (string.IsNullOrWhiteSpace(input)) return false;
            Match m = partialTime.Match(input);
            try
            {
                if (m.Success)
                {
                    time = getTimePoint(input, false);
                    int n = m.Groups["s"].Success ? 19 : m.Groups["m"].Success ? 16 : m.Groups["H"].Success ? 13 : m.Groups["d"].Success ? 10 : m.Groups["M"].Success ? 7 : 4;
                    normalized = time.ToString(Default, CultureInfo.InvariantCulture).Substring(0, n);
                    return true;
                }
            }
            catch (ArgumentOutOfRangeException) { return false; }
            if (!DateTime.TryParse(input, out time)) return false;
            normalized = time.ToString(time.TimeOfDay == TimeSpan.Zero ? Date : Default, CultureInfo.InvariantCulture);
            return true;
        }

        /// <summary>
        /// 加上 n 个时间单位（按单位的成员名：Second、Minute、Hour、Day、WorkDay、Week、Month、Quarter、Year）。
        /// </summary>
        public static DateTime addTimeSpan<T>(DateTime dt, int n, T unit) where T : struct, Enum
        {
            switch (unit.ToString().ToLowerInvariant())
            {
                case "second": return dt.AddSeconds(n);
                case "minute": return dt.AddMinutes(n);
                case "hour": return dt.AddHours(n);
                case "workday": return addWorkDays(dt, n);
                case "week": return dt.AddDays(7 * n);
                case "month": return dt.AddMonths(n);
                case "quarter": return dt.AddMonths(3 * n);
                case "halfyear": return dt.AddMonths(6 * n);
                case "year": return dt.AddYears(n);
                default: return dt.AddDays(n);
            }
        }

        /// <summary>
        /// 加上若干个工作日（跳过周六、周日）；days 为负时往前数。
        /// </summary>
        public static DateTime addWorkDays(DateTime dt, double days)
        {
            int whole = (int)Math.Truncate(days), step = Math.Sign(whole);
            for (int i = 0; i != whole; i += step)
            {
                dt = dt.AddDays(step);
                while (dt.DayOfWeek == DayOfWeek.Saturday || dt.DayOfWeek == DayOfWeek.Sunday) dt = dt.AddDays(step);
            }
            return dt.AddDays(days - whole);
        }

        /// <summary>
        /// 把 start 到 end 的时长加到 now 上。
        /// </summary>
        public static DateTime AddTimeDiff(DateTime now, DateTime end, DateTime start) => now + (end - start);

        private static readonly DateTime epoch = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);

        /// <summary>
        /// Unix 时间戳（秒）转成本地时间。
        /// </summary>
        public static DateTime FromTimestamp(double seconds) => epoch.AddSeconds(seconds).ToLocalTime();

        /// <summary>
        /// 当前的 Unix 时间戳（秒）。
        /// </summary>
        public static long getTimestamp() => (long)(DateTime.UtcNow - epoch).TotalSeconds;

        /// <summary>
        /// 按月分表时本月的表名，如 Logs_202403。
        /// </summary>
        public static string getMonthTable(string table) => table + "_" + DateTime.Now.ToString("yyyyMM");

        #endregion
    }
}
