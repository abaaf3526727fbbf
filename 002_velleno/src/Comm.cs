/*
 * Provides shared helpers for a web application that stores its data in either Access or SQL
 * Server. The static constructor runs once, before first use. It sets dialect strings such as the
 * parameter prefix and date wrapper, upgrades the database, and loads the tables named in sqls
 * into the shared GlobalDs. It also creates working folders, drops leftover Temp_ tables, and
 * starts a license thread and three timers. RefreshGlobalDs reloads cached tables under per-table
 * locks, and UpdateGlobalDs writes edited GlobalDs rows back. Other members format numbers, build
 * absolute URLs, check upload and download paths, deduplicate or remove orphaned uploaded files,
 * and store layout and view-state blobs in the Vars and VsTemp tables.
 */
using System;
using System.Web;
using System.Data;
using System.Text;
using System.Security;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Net;
using System.Text.RegularExpressions;
using System.Security.Cryptography;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Web.UI;
using velleno.Model;
using System.Data.Common;
using System.Web.UI.WebControls;
using System.Management;
using System.Net.NetworkInformation;
using System.Diagnostics.CodeAnalysis;

namespace velleno
{
    /// <summary>
    /// Static holder for process-wide state and helpers. Its static constructor connects to the
    /// database, so the first touch of any member can fail if the database is unreachable. When
    /// that constructor throws, the type cannot be used for the rest of the AppDomain's life.
    /// </summary>
    public static class Comm
    {
        /// <summary>
        /// 拼音索引列表
        /// </summary>
        internal static readonly Dictionary<string, string> Pinyins = new Dictionary<string, string>(23, StringComparer.OrdinalIgnoreCase){{"A","吖驁"},{"B","八簿"},{"C","拆錯"},{"D","咑鵽"},{"E","妸樲"},{"F","发鰒"},{"G","旮鐹"},{"H","哈靃"},{"J","讥駿"},{"K","咖鬠"},
{"L","垃纙"},{"M","妈鞪"},{"N","拿糯"},{"O","噢漚"},{"P","妑曝"},{"Q","七裠"},{"R","然鶸"},{"S","仨蜶"},{"T","它籜"},{"W","洼鶩"},{"X","夕鑂"},{"Y","丫韻"},{"Z","帀飵"}};

        /// <summary>
        /// 请使用RefreshGlobalDs
        /// </summary>
        internal static DataSet GlobalDs;
        /// <summary>
        /// Lock used by RefreshGlobalDs for every cached table except Fields and Templets, which
        /// use their own classes' lock objects instead.
        /// </summary>
        internal static object objLock = new object();

        /// <summary>
        /// 参数前缀 MS SQLSERVER为@，Access为空
        /// </summary>
        internal static string ParamPrefix;
        /// <summary>
        /// 防止阻塞 MS SQLSERVER为 with(nolock) ，Access为空
        /// </summary>
        internal static string Nolock;

        /// <summary>
        /// True 字符串
        /// </summary>
        internal static string DbTrue;
        /// <summary>
        /// False 字符串
        /// </summary>
        internal static string DbFalse;

        /// <summary>
        /// Prefix reserved for separately created index tables; only the value is defined here.
        /// </summary>
        internal static readonly string IndexPrefix = "X_";//新建索引表前缀，使其不影响原查询

        /// <summary>
        /// MS SQLSERVER为单引号
        /// </summary>
        internal static readonly string DbTimeWrapper;

        /// <summary>
        /// 读日志开始时间
        /// </summary>
        internal static string ReadLogStarted;

        /// <summary>
        /// 查询超时
        /// </summary>
        internal static int CommandTimeout = 240;
        /// <summary>
        /// 信息id类型
        /// </summary>
        internal static string idtype = "Normal";

        /// <summary>
        /// Each key is also the DataTable name under which the static constructor and
        /// RefreshGlobalDs store the result in GlobalDs. Key lookup ignores case. The Users entry
        /// reads only seven columns from UserExInfo, so the cached Users table has only those
        /// columns.
        /// </summary>
        internal static readonly Dictionary<string, string> sqls = new Dictionary<string, string>(8, StringComparer.OrdinalIgnoreCase)
        {
            {"Fields","select * from Fields"},
            {"Templets","select * from Templets"},
            {"Dirs","select * from Dirs"},
            {"DirPower","select * from DirPower"},
            {"TempletPower","select * from TempletPower"},
            {"RolePower","select * from RolePower"},
            {"Units","select * from Units order by SortNum, ID"},
            {"Users","select ID,UserName,RealName,UnitID,IsRector,ManagedUnits,RectedUnits from UserExInfo order by UserName"},
        };

        /// <summary>
        /// 用于拆分文本的分割符
        /// </summary>
        public static readonly string Spliter = ";；、,，";

        /// <summary>
        /// 用于分割标题的文字
        /// </summary>
        public static readonly char[] SplitChrs = Spliter.ToCharArray();
        /// <summary>
        /// trim用的空字符
        /// </summary>
        public static readonly char[] Sapcers = " 　".ToCharArray();
        /// <summary>
        /// Largest value with 18 integer digits and two fractional digits.
        /// </summary>
        public static readonly decimal MaxDecimal = 999999999999999999.99M;

        /// <summary>
        /// 取刚插入记录的自增ID（Access 与 SQL Server 均支持 @@IDENTITY）
        /// </summary>
        internal static readonly string SqlGetLastID = "select @@IDENTITY";

        /// <summary>
        /// 后台任务的运行状态，null 表示未在运行
        /// </summary>
        internal static readonly BackTasks BackRunning = new BackTasks();

        /// <summary>
        /// Mutable holder for the two background-task states. BackRunning is a readonly reference,
        /// but these fields can still be assigned.
        /// </summary>
        internal sealed class BackTasks
        {
            public string AiWiter;
            public string AiKnowledge;
        }

        /// <summary>
        /// 网站根目录的物理路径
        /// </summary>
        public static string AppPath { get { return Sys.AppPath; } }

        /// <summary>
        /// 数据库中保存的系统选项；数据库类型取当前连接的类型
        /// </summary>
        internal static EnvironmentVars Vars
        {
            // Each read calls Sys.getVars() again and then sets DatabaseType on the returned
            // object from the live connection type, so the value reflects the current database
            // rather than what was saved.
            get
            {
                EnvironmentVars vars = Sys.getVars();
                vars.DatabaseType = Sys.DatabaseType;
                return vars;
            }
        }

        /// <summary>
        /// Built once and shared by every MarkdownHtml call, with Markdig's advanced extensions
        /// turned on.
        /// </summary>
        static readonly Markdig.MarkdownPipeline markdownPipeline = Markdig.MarkdownExtensions.UseAdvancedExtensions(new Markdig.MarkdownPipelineBuilder()).Build();

        /// <summary>
        /// Markdown 文本转为 HTML
        /// </summary>
        public static string MarkdownHtml(string markdown)
        {
            // Null or empty input returns an empty string without calling Markdig.
            return string.IsNullOrEmpty(markdown) ? "" : Markdig.Markdown.ToHtml(markdown, markdownPipeline);
        }

        /// <summary>
        /// 不区分大小写比较两个字符串
        /// </summary>
        public static bool EqualStr(string a, string b)
        {
            // Uses ordinal, case-insensitive comparison; two nulls count as equal, and a null
            // never equals a non-null.
            return string.Equals(a, b, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Thin pass-through to the Enterprise Library call, with no change to the name or value.
        /// </summary>
        internal static void AddInParameter(Database db, DbCommand cmd, string name, DbType dbType, object value)
        {
            db.AddInParameter(cmd, name, dbType, value);
        }

        /// <summary>
        /// 打开尚未打开的连接
        /// </summary>
        internal static void OpenConnection(DbConnection cn)
        {
            // Only an already-open connection is left alone; any other state leads to an Open
            // call.
            if (cn.State != ConnectionState.Open) cn.Open();
        }

        /// <summary>
        /// 在连接上开始一个事务（连接未打开时先打开）
        /// </summary>
        internal static DbTransaction IfNullThenBeginTransaction(DbConnection cn, DbTransaction tran = null)
        {
            // An existing transaction is returned unchanged and the connection is not touched.
            // Only when none is passed does the method open the connection and start a new
            // transaction, which the caller then owns and must commit or roll back.
            if (tran != null) return tran;
            OpenConnection(cn);
            return cn.BeginTransaction();
        }

        /// <summary>
        /// 查询是否有记录，sql 带一个参数
        /// </summary>
        internal static bool Exists(string sql, string paramName, object value)
        {
            // Runs against the shared Sys.db on each call. The SQL must contain exactly one
            // parameter, named as given.
            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand(sql))
            {
                // An int value binds as Int32; any other value, including null or long, binds as
                // String.
                db.AddInParameter(cmd, paramName, value is int ? DbType.Int32 : DbType.String, value);
                return DbHelper.isExist(db.ExecuteScalar(cmd));
            }
        }

        /// <summary>
        /// 该身份发布的信息需要审核：没有信息管理权
        /// </summary>
        internal static bool IsWriter(Identity identity)
        {
            // True when the user's role lacks the information-admin right. Such a user is treated
            // as a writer whose posts need approval.
            return !Power.getRolePowerForUser(identity.UserName).InfoPower.AllowAdmin;
        }

        /// <summary>
        /// 通知各客户端刷新缓存的数据：客户端以更新时间比较后重新加载
        /// </summary>
        internal static void SendRefreshScriptToAllClients(string what)
        {
            // This only stamps a new last-updated time. Clients find the change by comparing that
            // time with their own; nothing is pushed to them.
            Time.SetLastUpdatedTime();
        }

        /// <summary>
        /// Runs once per AppDomain before Comm is first used. The steps run in this order: config
        /// check, dialect strings, schema upgrade, cache load, folders, temp-table cleanup, license
        /// thread, then timers. A failure in the try block ends the startup.
        /// </summary>
        static Comm()
        {
            TempCleaner cleaner = new TempCleaner();
            Database db;

            try
            {
                // Startup stops with an error unless this config file exists beside the assemblies
                // in bin.
                if (!File.Exists(HttpRuntime.AppDomainAppPath + "bin\\velleno.Utility.dll.config"))
                {
                    throw new Exception("缺少文件：bin\\velleno.Utility.dll.config");
                }

                // The dialect strings are fixed here once. Access gets no parameter prefix, no
                // locking hint, true/false literals and # around dates. SQL Server gets @, with
                // (nolock), 1/0 and single quotes.
                if (Sys.IsAccess)
                {
                    ParamPrefix = "";
                    Nolock = "";
                    idtype = "X2";
                    DbTrue = "true";
                    DbFalse = "false";
                    DbTimeWrapper = "#";
                }
                else
                {
                    ParamPrefix = "@";
                    Nolock = " with (nolock)";
                    idtype = "X2";
                    DbTrue = "1";
                    DbFalse = "0";
                    DbTimeWrapper = "'";
                }

                // The schema upgrade runs before any cached table is read, so the queries in sqls
                // see the upgraded tables.
                db = Sys.db;
                DbHelper.UpgradeDataBase(db);
                // If the Vars row is missing or its Remark is not a string, the built-in default
                // is used. The value is then wrapped for the dialect: a stored X becomes #X# on
                // Access and 'X' on SQL Server, ready to drop into SQL text.
                string started = db.ExecuteScalar(CommandType.Text, "select Remark from Vars where [Key] = 'ReadLogStarted'") as string ?? "2018-10-05 17:00:00";
                ReadLogStarted = DbTimeWrapper + started + DbTimeWrapper;

                // One adapter and one command are reused for every query in sqls. Each query is
                // filled into a table named by its key.
                DbDataAdapter adapter = db.GetDataAdapter();
                try
                {
                    // AddWithKey also loads primary-key information, so cached tables get key
                    // constraints. RefreshGlobalDs and UpdateGlobalDs then work on keyed rows.
                    adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey;
                    GlobalDs = new DataSet();
                    using (DbConnection conn = db.CreateConnection())
                    {
                        DbCommand sqlCmd = conn.CreateCommand();
                        try
                        {
                            adapter.SelectCommand = sqlCmd;
                            // The adapter opens and closes the connection itself around each Fill,
                            // since the connection is never opened explicitly here.
                            foreach (KeyValuePair<string, string> kv in sqls)
                            {
                                sqlCmd.CommandText = kv.Value;
                                adapter.Fill(GlobalDs, kv.Key);
                            }
                        }
                        finally
                        {
                            // The command is disposed even when a Fill throws. The outer catch
                            // still sees the exception.
                            if (sqlCmd != null)
                                sqlCmd.Dispose();
                        }
                    }
                }
                finally
                {
                    if (adapter != null)
                        ((IDisposable)adapter).Dispose();
                }
            }
            catch (Exception ex)
            {
                // The message includes every nested exception's text.
                string msg = "数据读取错误，请检查数据库状态。" + Util.getAllExceptionMsg(ex);
                // The AppDomain is marked for unloading so a later request starts the application
                // again, instead of reusing a type whose initializer failed.
                HttpRuntime.UnloadAppDomain();
                // This redirect happens only when startup was triggered by a request. Otherwise
                // there is no context and only the throw below takes effect.
                HttpContext.Current?.Response.Redirect("error.htm?msg=" + HttpUtility.UrlEncode(msg));
                // Rethrowing makes this static constructor fail. Any later use of Comm in this
                // AppDomain then raises a type-initialization error.
                throw new Exception(msg);
            }

            string dbName = Sys.DatabaseType.ToString();
            // Folders are relative to Sys.AppPath, and the last four are per database type, for
            // example UploadFiles\ followed by the DatabaseType name. Existing folders are left as
            // they are. This is the same per-type layout that AllowDownload, delRepetFiles and
            // CleanUploadedFiles read.
            string[] subDirs = new string[] { "Temp", "Thumbs", "UserFiles", "UserFiles\\send", "UploadFiles", "UploadPicts", "Files", "InfoAttach", "Logs", "Templets", "DocTemplates", "App_Data\\Temp",
                "UploadPicts\\" + dbName, "UploadFiles\\" + dbName, "Files\\" + dbName, "InfoAttach\\" + dbName };
            foreach (string subDir in subDirs)
            {
                if (!Directory.Exists(Sys.AppPath + subDir))
                {
                    Directory.CreateDirectory(Sys.AppPath + subDir);
                }
            }

            //清理临时表
            if (DateTime.Now.Day % 5 == 0)
            {
                // This block runs only when the day of the month is 5, 10, 15, 20, 25 or 30, and
                // it drops every user table whose name starts with Temp_.
                if (Sys.IsAccess)
                {
                    using (OleDbConnection conn = (OleDbConnection)db.CreateConnection())
                    {
                        conn.Open();
                        // Access has no SysObjects view, so the OLE DB schema rowset is used to
                        // list plain tables.
                        foreach (DataRow row in conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, null, "TABLE" }).Rows)
                        {
                            string tableName = (string)row["TABLE_NAME"];
                            if (tableName.StartsWith("Temp_"))
                            {
                                // Each drop runs through db on its own connection while conn stays
                                // open only for reading the schema list.
                                db.ExecuteNonQuery(CommandType.Text, "drop table " + tableName);
                            }
                        }
                        conn.Close();
                    }
                }
                else
                {
                    // In LIKE, [_] matches a literal underscore. Without the brackets, _ would
                    // match any single character and tables such as TempX would match too.
                    using (IDataReader r = db.ExecuteReader(CommandType.Text, "SELECT Name FROM SysObjects Where XType='U' and Name like 'Temp[_]%'"))
                    {
                        while (r.Read())
                        {
                            db.ExecuteNonQuery(CommandType.Text, "drop table " + r.GetString(0));
                        }
                    }
                }
            }

            // License processing runs on its own thread so startup does not wait for it. The task
            // catches every exception itself.
            new Thread(new ThreadStart(LicenseTask.Instance.Run)).Start();

            Users.SystemLog("系统启动");
            // Reminder check every 60 seconds.
            System.Timers.Timer remindTimer = new System.Timers.Timer(60000d);
            remindTimer.Elapsed += new System.Timers.ElapsedEventHandler(Reminds.TimerElapsed);
            remindTimer.Enabled = true;

            // Automatic carry-over every 42 seconds.
            System.Timers.Timer carryoverTimer = new System.Timers.Timer(42000d);
            carryoverTimer.Elapsed += new System.Timers.ElapsedEventHandler(Data.AutoCarryover);
            carryoverTimer.Enabled = true;

            // MinValue makes the first cleaner tick, about 65 seconds after startup, clean at
            // once.
            cleaner.NextClean = DateTime.MinValue;
            System.Timers.Timer cleanTimer = new System.Timers.Timer(65000d);
            cleanTimer.Elapsed += new System.Timers.ElapsedEventHandler(cleaner.Clean);
            cleanTimer.Enabled = true;
        }

        /// <summary>
        /// 校验上传文件类型
        /// </summary>
        /// <param name="isPhoto">限制图片</param>
        /// <param name="forClient">用于客户端的正则</param>
        /// <returns></returns>
        public static string getUploadAllowedExts(bool isPhoto, bool forClient)
        {
            // For photos the extension list is fixed. With forClient set, one extra backslash is
            // prepended, so the pattern text begins with two backslashes before the dot.
            if (isPhoto) return (forClient ? "\\" : "") + @"\.(jpg|jpeg|gif|png|bmp|tif|tiff|emf|wmf|ico)$";
            // An empty or null setting yields an empty pattern rather than one that matches
            // nothing.
            if (string.IsNullOrEmpty(Sys.UploadAllowedExtensions)) return "";
            // Commas, ASCII or full-width, become alternation bars, and the list is lowercased.
            // For example, a setting of DOC,Pdf，zip gives \.(doc|pdf|zip)$.
            return (forClient ? "\\" : "") + @"\.("
                + Sys.UploadAllowedExtensions.ToLower().Replace(',', '|').Replace('，', '|')
                + ")$";
        }

        /// <summary>
        /// css内联化
        /// </summary>
        /// <param name="content"></param>
        /// <returns></returns>
        public static string CssInline(string content)
        {
            // The theme stylesheet is read from disk on every call and put in front of the content
            // as a style block, so its rules apply during inlining.
            content = "<style type=\"text/css\">" + Environment.NewLine + File.ReadAllText(Sys.AppPath + @"App_Themes\alone.css") + Environment.NewLine + "</style>" + content;

            // The inliner returns only the body content, or the whole result if no body tags are
            // found.
            content = CssInliner.InlineCssIntoHtml(content);

            // If a closing style tag is still present, everything up to and including its first
            // occurrence is cut, leaving only the content.
            int i = content.IndexOf("</style>");
            if (i > -1)
            {
                content = content.Substring(i + "</style>".Length);
            }

            // Restores the space in the font family name wherever it appears without one.
            content = content.Replace("MicrosoftYaHei", "Microsoft YaHei");
            return content;
        }

        /// <summary>
        /// 数值格式化文本
        /// </summary>
        /// <param name="d">数值</param>
        /// <param name="format">数值格式</param>
        /// <param name="withFix">是否带货币符号及单位</param>
        /// <returns></returns>
        public static string getDoubleTxt(decimal d, NumberFormat format, bool withFix)
        {
            // fmt is built from prefix (integer part and decimal point), a run of decimal
            // placeholders, and an optional suffix. For Progress, the method returns early with
            // HTML.
            string fmt, prefix, suffix;

            // Ten-thousand scaling applies only when the absolute value is at least 10000. For
            // example, 123456 becomes 12.3456 and later gets the 万 marker, while 9999 is left
            // unscaled.
            bool isWan = format.SpecialFormat == NumSpecialFormat.TenThousand && Math.Abs(d) >= 10000M;
            if (isWan) d /= 10000M;

            if (format.SpecialFormat == NumSpecialFormat.Custom)
            {
                // A custom format is used as is; decimal length, padding and scientific notation
                // are ignored.
                fmt = format.CustomFormat;
            }
            else
            {
                prefix = "0.";
                suffix = "";
                switch (format.SpecialFormat)
                {
                    // In .NET custom formats, % multiplies by 100 and ‰ multiplies by 1000. So
                    // 0.256 with one optional decimal gives 25.6%.
                    case NumSpecialFormat.Percent:
                        suffix = "%";
                        break;
                    case NumSpecialFormat.Permillage:
                        suffix = "‰";
                        break;
                    case NumSpecialFormat.Thousands:
                        // Group separators. For example, two optional decimals give #,##0.## and
                        // 1234567.5 prints as 1,234,567.5.
                        prefix = "#,##0.";
                        break;
                    case NumSpecialFormat.Progress:
                        {
                            // Progress values are meant as fractions of 1. With two optional
                            // decimals, 0.5 gives value 0.5 and a title of 50%.
                            fmt = prefix.PadRight(format.DecimalBitLength + prefix.Length, format.FullDecimalBits ? '0' : '#');
                            string title = d.ToString(fmt + "%");
                            return "<progress value='" + d.ToString(fmt) + "' max='1' title='" + title + "'>" + title + "</progress>";
                        }
                }

                // Scientific notation is used only when enabled, for non-zero values above
                // 100000000 or below 0.00001 in absolute value. Zero always uses the plain format.
                if (format.EnScientificNotation && (Math.Abs(d) > 100000000M || Math.Abs(d) < 0.00001M) && d != 0)
                {
                    // Grouping is dropped, since it does not combine with an exponent.
                    if (format.SpecialFormat == NumSpecialFormat.Thousands) prefix = "0.";
                    // Decimal places are always optional here. E-0 shows a sign only for negative
                    // exponents, so 123456789 with two decimals gives 1.23E8.
                    fmt = prefix.PadRight(format.DecimalBitLength + prefix.Length, '#') + "E-0" + suffix;
                }
                else
                {
                    // Zero padding keeps every decimal place; # drops trailing zeros. With two
                    // places, 3.5 prints as 3.50 or as 3.5.
                    fmt = prefix.PadRight(format.DecimalBitLength + prefix.Length, format.FullDecimalBits ? '0' : '#') + suffix;
                }
            }

            if (withFix)
            {
                // The currency symbol goes first, and the 万 marker comes before the unit, for
                // example ¥12.35万元.
                return format.CurrencySymbol + d.ToString(fmt) + (isWan ? "万" : "") + format.Unit;
            }
            return d.ToString(fmt) + (isWan ? "万" : "");
        }

        /// <summary>
        /// 下载指定文件
        /// </summary>
        /// <returns></returns>
        public static bool AllowDownload(FileInfo fi)
        {
            // Every check below compares the lowercased folder path by suffix. Only the listed
            // work, upload and backup folders allow downloads.
            // with Windows separators, whatever the host's
            string path = fi.DirectoryName.ToLower().Replace('/', '\\');

            // A \temp suffix also matches this folder, so this check and the one for any folder
            // named Temp overlap.
            if (path.EndsWith(@"\app_data\temp")) return true;
            // Any file with this name ending is allowed, whatever folder it is in.
            if (fi.Name.EndsWith("smslog.csv", StringComparison.OrdinalIgnoreCase)) return true;

            // The per-database-type upload folders are matched by lowercase type name. For
            // example, a file in the UploadFiles subfolder named after the current DatabaseType
            // passes.
            string dbName = Sys.DatabaseType.ToString().ToLower();
            if (path.EndsWith(@"\uploadfiles\" + dbName)) return true;
            if (path.EndsWith(@"\uploadpicts\" + dbName)) return true;
            if (path.EndsWith(@"\infoattach\" + dbName)) return true;
            if (path.EndsWith(@"\files\" + dbName)) return true;
            if (path.EndsWith(@"\temp")) return true;
            if (path.EndsWith(@"\doctemplates")) return true;
            // Unlike the suffix checks, this one matches a userfiles folder anywhere in the path,
            // including every nested subfolder.
            if (path.Contains(@"\userfiles\")) return true;

            // Without a configured backup path, anything not matched above is refused.
            if (Sys.AutoBackup.Path == null) return false;
            // The backup folder must match exactly after the same normalisation: backslashes,
            // lowercase and no trailing separator. Its subfolders do not match.
            if (path == Sys.AutoBackup.Path.Replace('/', '\\').TrimEnd('\\').ToLower()) return true;

            return false;
        }

        /// <summary>
        /// 记录命令
        /// </summary>
        /// <param name="cmd"></param>
        public static void LogCommand(DbCommand cmd)
        {
            // The command text is logged first, then one line per parameter as name:DbType:value.
            Util.Log(cmd.CommandText);

            foreach (DbParameter p in cmd.Parameters)
            {
                Util.Log(p.ParameterName + ":" + p.DbType + ":" + p.Value);
            }
        }

        /// <summary>
        /// 从工作数据表中取出记录总数
        /// </summary>
        /// <returns></returns>
        public static int getRecordCount()
        {
            // Data tables are taken from the TableName column of every cached Templets row.
            List<string> ts = new List<string>();
            foreach (DataRow row in Templets.Table.Rows) ts.Add(row["TableName"] as string);

            var db = Sys.db;
            if (Sys.IsAccess)
            {
                // Access does a full count(ID) per table, which counts rows whose ID is not null.
                int count = 0;
                foreach (string t in ts)
                {
                    count += Convert.ToInt32(db.ExecuteScalar(CommandType.Text, "select count(ID) from " + t));
                }
                return count;
            }
            else
            {
                int count = 0;
                foreach (string t in ts)
                {
                    // SQL Server reads the row count stored in sysindexes for the heap or
                    // clustered entry (indid 0 or 1) instead of scanning the table. The result is
                    // the count the server has recorded.
                    using (DbCommand cmd = db.GetSqlStringCommand("select rowcnt from sysindexes where id in (select id from sysobjects where name = @name) and indid < 2"))
                    {
                        // The table name is passed as a parameter here, unlike the Access branch
                        // where it is concatenated into the SQL.
                        db.AddInParameter(cmd, "name", DbType.String, t);
                        count += Convert.ToInt32(db.ExecuteScalar(cmd));
                    }
                }
                return count;
            }
        }

        /// <summary>
        /// 校验是否符合规则
        /// </summary>
        /// <param name="input"></param>
        /// <param name="strRegex"></param>
        /// <param name="dataType"></param>
        /// <returns></returns>
        public static bool IsMatchRule(string input, string strRegex, DataType dataType)
        {
            // Empty rules and empty input both pass. A range rule applies only to numeric fields,
            // and every other case is a regular-expression match on the input.
            string[] mines = null;
            decimal value, min, max, tmp;

            if (String.IsNullOrEmpty(strRegex)) return true;
            if (String.IsNullOrEmpty(input)) return true;

            // A numeric range rule has the form min,max with either side optional, and the comma
            // may be ASCII or full-width. For example, 10, means at least 10, ,5 means at most 5,
            // and a lone comma accepts any number.
            if (dataType == DataType.Numeric && Regex.IsMatch(strRegex, "^(-?\\d+(\\.\\d+)?)?[,，](-?\\d+(\\.\\d+)?)?$"))
            {
                mines = strRegex.Split(new char[] { ',', '，' });
                // For a range rule, input that does not parse as a decimal in the current culture
                // fails.
                if (!decimal.TryParse(input, out value))
                    return false;
                if (!decimal.TryParse(mines[0], out min))
                    min = decimal.MinValue;
                if (mines.Length < 2 || !decimal.TryParse(mines[1], out max))
                    max = decimal.MaxValue;
                // Reversed bounds are swapped, so 100,1 means from 1 to 100 inclusive.
                if (min > max)
                {
                    tmp = min;
                    min = max;
                    max = tmp;
                }
                return min <= value && value <= max;
            }

            // The regex is unanchored unless the rule anchors itself, so it passes when the
            // pattern matches anywhere in the input.
            return Regex.IsMatch(input, strRegex);
        }

        /// <summary>
        /// 发起http请求
        /// </summary>
        /// <param name="url"></param>
        /// <returns></returns>
        public static void SendHttpRequest(string url)
        {
            // A relative URL is first made absolute through getFullUrl with the request host or
            // configured base URL.
            if (!Util.IsFullUrl(url))
            {
                url = getFullUrl(url, false);
            }
            // Only the response status matters; the body is not read. An HTTP error status or
            // network failure comes back as an exception from GetResponse.
            WebRequest.Create(url).GetResponse().Close();
        }

        /// <summary>
        /// Empty, already absolute or base64 inputs come back unchanged. During a request, and
        /// unless useOutLink is set, the URL is built from the current request. Otherwise it is
        /// built from the configured public address.
        /// </summary>
        public static string getFullUrl(string relPath, bool useOutLink = false)
        {
            if (string.IsNullOrEmpty(relPath)) return relPath;
            if (Util.IsFullUrl(relPath)) return relPath;
            if (Util.IsBase64Url(relPath)) return relPath;

            HttpContext context = HttpContext.Current;
            if (!useOutLink && context != null)
            {
                string domain = context.Request.Headers["host"];
                if (string.IsNullOrEmpty(domain))
                {
                    // Without a Host header, the scheme, host and port come from the request URL
                    // itself.
                    domain = context.Request.Url.GetLeftPart(UriPartial.Authority);
                }
                else
                {
                    domain = context.Request.Url.GetLeftPart(UriPartial.Scheme) + domain;
                }

                if (relPath.StartsWith("/"))
                {
                    return domain + relPath;
                }
                else
                {
                    // Relative paths are placed under the application's virtual path.
                    return domain + Sys.VirtualPath + relPath;
                }
            }

            // Base URL order: InternetUrl first, then the Public entry, then the Inner entry of
            // PublicUrls.
            string baseUrl = Sys.InternetUrl;
            if (string.IsNullOrEmpty(baseUrl))
            {
                if (!Sys.PublicUrls.TryGetValue(UrlType.Public, out baseUrl))
                {
                    Sys.PublicUrls.TryGetValue(UrlType.Inner, out baseUrl);
                }
            }

            // This branch is also taken when there is no request at all. With no base URL either,
            // the result is just relPath after the trim below.
            if (!string.IsNullOrEmpty(baseUrl) || context == null)
            {
                if (relPath.StartsWith("/"))
                {
                    // The whole path is lowercased before the virtual path is stripped from its
                    // start, so the base URL is joined to an application-relative path.
                    relPath = Util.TrimStart(relPath.ToLower(), Sys.VirtualPath);
                }

                return baseUrl + relPath;
            }

            // This is reached only when a request exists, useOutLink was true and no base URL is
            // configured. The call with useOutLink false then takes the request-host branch, so
            // the recursion ends after one step.
            return getFullUrl(relPath, false);
        }

        /// <summary>
        /// 按类型转换值
        /// </summary>
        /// <param name="tempValue"></param>
        /// <param name="dbType"></param>
        /// <param name="objValue"></param>
        /// <returns></returns>
        internal static bool TryParseValue(string tempValue, DbType dbType, out object objValue)
        {
            // Every failure, including the unsupported-type exception below, ends in the catch.
            // The caller always gets false with objValue null rather than an exception.
            try
            {
                switch (dbType)
                {
                    case DbType.String:
                        // Strings pass through unchanged, including null.
                        objValue = tempValue;
                        return true;
                    case DbType.Decimal:
                        // Conversion uses the current culture. A null string gives 0 rather than
                        // failing.
                        objValue = Convert.ToDecimal(tempValue);
                        return true;
                    case DbType.DateTime:
                        // A null string gives DateTime.MinValue; text that cannot be parsed falls
                        // to the catch.
                        objValue = Convert.ToDateTime(tempValue);
                        return true;
                    case DbType.Boolean:
                        bool boolValue;
                        if (Util.TryParseBool(tempValue, out boolValue))
                        {
                            objValue = boolValue;
                            return true;
                        }
                        objValue = null;
                        return false;
                    default:
                        // This throw is caught below, so the method returns false for any type not
                        // listed.
                        throw new Exception("不支持的DbType类型：" + dbType.ToString());
                }
            }
            catch
            {
                objValue = null;
                return false;
            }
        }

        /// <summary>
        /// 删除重复文件
        /// </summary>
        /// <returns></returns>
        public static int delRepetFiles()
        {
            // Two passes, for UploadFiles then UploadPicts of the current database type. For each
            // duplicate, references are repointed to the kept file in every table holding a field
            // of the matching type, and then the duplicate file is deleted.
            int count = 0;
            string basePath, key, cmdCols, tn;

            System.Data.DataRowCollection cols;

            basePath = Sys.AppPath + "UploadFiles\\" + Sys.DatabaseType.ToString();
            Dictionary<string, List<string>> dic = getRepeatFiles(basePath);
            // Lists every file-type field with its data table. The update below is run once per
            // such column for each duplicate.
            cols = Sys.db.ExecuteDataSet(System.Data.CommandType.Text,
"select f.FieldName, t.TableName from Fields f, Templets t where f.DataType = " + (byte)DataType.File + " and f.TempletID = t.ID").Tables[0].Rows;
            foreach (KeyValuePair<string, List<string>> kv in dic)
            {
                key = kv.Key;
                foreach (string value in kv.Value)
                {
                    foreach (object n in cols)
                    {
                        System.Data.DataRow row = (System.Data.DataRow)n;

                        // Column and table names are put in square brackets so names with spaces
                        // or reserved words still work.
                        cmdCols = "[" + row[0] + "]";
                        tn = "[" + row[1] + "]";
                        // Stored references contain #name. Each #duplicate becomes #kept. In the
                        // LIKE pattern, the # is bracketed so it is matched literally, and the
                        // duplicate name passes through Util.filterForLikeSQL first.
                        Sys.db.ExecuteNonQuery(CommandType.Text, "update " + tn + " set " +
cmdCols + " = replace(" + cmdCols + ", '#" + value + "', '#" + key + "') where " + cmdCols + " like '%[#]" + Util.filterForLikeSQL(value) + "%'");
                    }
                    // The file is deleted only after every column has been updated. An update
                    // failure stops the method before the file is removed.
                    File.Delete(Path.Combine(basePath, value));
                    ++count;
                }
            }
            basePath = Sys.AppPath + "UploadPicts\\" + Sys.DatabaseType.ToString();
            dic = getRepeatFiles(basePath);
            // Same as above but for photo fields.
            cols = Sys.db.ExecuteDataSet(CommandType.Text,
"select f.FieldName, t.TableName from Fields f, Templets t where f.DataType = " + (int)DataType.Photo + " and f.TempletID = t.ID").Tables[0].Rows;
            foreach (KeyValuePair<string, List<string>> kv in dic)
            {
                key = kv.Key;
                foreach (string value in kv.Value)
                {
                    foreach (object n in cols)
                    {
                        System.Data.DataRow row = (System.Data.DataRow)n;

                        cmdCols = "[" + row[0] + "]";
                        tn = "[" + row[1] + "]";
                        Sys.db.ExecuteNonQuery(CommandType.Text, "update " + tn + " set " +
cmdCols + " = replace(" + cmdCols + ", '#" + value + "', '#" + key + "') where " + cmdCols + " like '%[#]" + Util.filterForLikeSQL(value) + "%'");
                    }
                    File.Delete(Path.Combine(basePath, value));
                    ++count;
                }
            }

            return count;
        }
        /// <summary>
        /// Returns a map from a kept file name to the names of files whose contents hash the same.
        /// Only files directly in dirPath are scanned.
        /// </summary>
        static Dictionary<string, List<string>> getRepeatFiles(string dirPath)
        {
            string sizeKey;
            string hash;
            List<string> list;
            List<string> names;
            Dictionary<string, List<string>> bySize = new Dictionary<string, List<string>>();

            var dir = new DirectoryInfo(dirPath);
            Dictionary<string, List<string>> result;
            Dictionary<string, string> dicByName, dicByMD5;
            HashAlgorithm hal;
            foreach (var f1 in dir.GetFiles())
            {
                // Files are grouped by length plus lowercase extension first, so only same-size
                // files with the same extension are hashed.
                sizeKey = f1.Length.ToString() + f1.Extension.ToLower();
                if (bySize.TryGetValue(sizeKey, out list))
                {
                    list.Add(f1.Name);
                }
                else
                {
                    bySize.Add(sizeKey, new List<string> { f1.Name });
                }
            }

            result = new Dictionary<string, List<string>>();
            // The default hash algorithm of the platform is used.
            hal = HashAlgorithm.Create();

            foreach (KeyValuePair<string, List<string>> o in bySize)
            {
                names = o.Value;
                // Groups with a single file cannot have a duplicate and are skipped without
                // reading the file.
                if (names.Count >= 2)
                {
                    dicByName = new Dictionary<string, string>();
                    dicByMD5 = new Dictionary<string, string>();
                    foreach (var replace in names)
                    {
                        using (FileStream fs = new FileStream(Path.Combine(dirPath, replace), FileMode.Open))
                        {
                            hash = BitConverter.ToString(hal.ComputeHash(fs));
                        }
                        dicByName.Add(replace, hash);
                        // For each hash, later files overwrite earlier ones here, so the kept name
                        // is the last file seen with that hash.
                        dicByMD5[hash] = replace;
                    }
                    // Example: a, b and c are in one group, with a and c sharing hash H1 and b
                    // having H2. Then dicByMD5 is {H1:c, H2:b}, H1 yields c mapped to [a], and H2
                    // yields nothing.
                    foreach (KeyValuePair<string, string> other in dicByMD5)
                    {
                        list = new List<string>();
                        foreach (KeyValuePair<string, string> repeat in dicByName)
                        {
                            if (repeat.Value == other.Key && repeat.Key != other.Value)
                            {
                                list.Add(repeat.Key);
                            }
                        }
                        if (list.Count > 0)
                        {
                            result.Add(other.Value, list);
                        }
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// 整理数据库
        /// </summary>
        public static int CleanUploadedFiles()
        {
            // Collects every file name referenced by file and photo fields in all templets. Then
            // each file in the two upload folders that is not referenced in its own set is
            // deleted, and the method returns the number deleted.
            int retNum = 0;
            string[] paths;

            HashSet<string> fileNames, pictNames, names;
            List<bool> isPictLst;
            Database db;
            string sqlFields, sFld, value;

            fileNames = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            pictNames = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            db = Sys.db;
            foreach (Templet okmTempl in Templets.getTemplets())
            {
                sqlFields = "";
                isPictLst = new List<bool>();

                foreach (Field okmFld in Fields.getStaticFields(okmTempl.ID))
                {
                    // Only file or photo fields are read. isPictLst keeps, by column position,
                    // whether each selected column is a photo field.
                    if (!okmFld.IsFilePhoto) continue;
                    if (sqlFields.Length > 0) sqlFields += ",";
                    sqlFields += "[" + okmFld.FieldName + "]";
                    isPictLst.Add(okmFld.DataType == DataType.Photo);
                }

                if (sqlFields != "")
                {
                    int loopTo1 = isPictLst.Count;
                    sFld = "select " + sqlFields + " from [" + okmTempl.TableName + "]" + Nolock;
                    // With a single column, rows whose value is empty are filtered in SQL. With
                    // several columns every row is read, and empty values are skipped below.
                    if (loopTo1 == 1) sFld += " where " + sqlFields + " > ''";
                    char[] sep = new char[] { '|' };
                    using (IDataReader r = db.ExecuteReader(CommandType.Text, sFld))
                    {
                        while (r.Read())
                        {
                            for (int loopTo2 = loopTo1 - 1, i = 0; i <= loopTo2; i++)
                            {
                                value = r[i] as string;
                                if (string.IsNullOrEmpty(value)) continue;
                                // A stored value may hold several entries separated by |. Each
                                // entry contributes the text after its last #, or the whole entry
                                // when it has no #. For example, a#x.doc|y.pdf yields x.doc and
                                // y.pdf.
                                string[] values = value.Split(sep, StringSplitOptions.RemoveEmptyEntries);
                                // Names from photo fields protect only UploadPicts files, and
                                // names from file fields protect only UploadFiles files.
                                names = isPictLst[i] ? pictNames : fileNames;
                                for (int k = 0, loopTo3 = values.Length - 1; k <= loopTo3; k++)
                                {
                                    value = values[k];
                                    names.Add(value.Substring(value.LastIndexOf('#') + 1));
                                }
                            }
                        }
                    }
                }

            }

            // Matching ignores case. Only files directly in the folder are checked; subfolders are
            // not.
            paths = Directory.GetFiles(Sys.AppPath + "UploadFiles\\" + Sys.DatabaseType.ToString());
            foreach (string path in paths)
            {
                if (!fileNames.Contains(Path.GetFileName(path)))
                {
                    File.Delete(path);
                    retNum++;
                }
            }

            paths = Directory.GetFiles(Sys.AppPath + "UploadPicts\\" + Sys.DatabaseType.ToString());
            foreach (string path in paths)
            {
                if (!pictNames.Contains(Path.GetFileName(path)))
                {
                    File.Delete(path);
                    retNum++;
                }
            }

            return retNum;
        }


        /// <summary>
        /// Each name must be a key of sqls, or the lookup throws; the table must already be in
        /// GlobalDs from startup. Rows are replaced in place, so code holding the DataTable sees
        /// the new data.
        /// </summary>
        public static void RefreshGlobalDs(params string[] tableNames)
        {
            Database db = Sys.db;

            DbDataAdapter cmd = db.GetDataAdapter();
            try
            {
                cmd.MissingSchemaAction = MissingSchemaAction.AddWithKey;

                using (DbConnection conn = db.CreateConnection())
                {
                    DbCommand sqlCmd = conn.CreateCommand();
                    try
                    {
                        // The longer query timeout applies here but not to the startup load.
                        sqlCmd.CommandTimeout = CommandTimeout;
                        cmd.SelectCommand = sqlCmd;
                        foreach (string tname in tableNames)
                        {
                            sqlCmd.CommandText = sqls[tname];
                            DataTable tb = GlobalDs.Tables[tname];
                            // Fields and Templets use their own classes' lock objects, so this
                            // reload is serialised with code that takes those locks. All other
                            // tables share objLock.
                            object syncObj = tname.ToLower() == "fields" ? Fields.fsLock : (tname.ToLower() == "templets" ? Templets.tsLock : objLock);
                            bool lockTaken = false;
                            try
                            {
                                Monitor.Enter(syncObj, ref lockTaken);
                                // Clearing, filling and accepting happen under the lock, so code
                                // taking the same lock never sees a half-filled table.
                                // AcceptChanges leaves every row unchanged, so a later
                                // UpdateGlobalDs does not write the loaded rows back.
                                tb.Clear();
                                cmd.Fill(tb);
                                tb.AcceptChanges();
                            }
                            finally
                            {
                                if (lockTaken)
                                    Monitor.Exit(syncObj);
                            }
                        }
                    }
                    finally
                    {
                        if (sqlCmd != null)
                            sqlCmd.Dispose();
                    }
                }
            }
            finally
            {
                if (cmd != null)
                    ((IDisposable)cmd).Dispose();
            }
        }


        /// <summary>
        /// 更新公共静态DataSet
        /// </summary>
        /// <param name="tableName"></param>
        public static void UpdateGlobalDs(string tableName)
        {
            // Writes the pending row changes of one GlobalDs table to the database. Each table
            // gets its own commands, whose parameters are bound to columns. Key columns use the
            // original row values in WHERE clauses and other columns use current values.
            Database db = Sys.db;
            DbCommand insCmd = null, delCmd = null, updCmd = null;

            switch (tableName)
            {
                case "Fields":
                case "Templets":
                case "Units":
                case "Users":
                    // These cached tables are not written through this method; calling it with one
                    // of them always throws.
                    throw new Exception("该过程调用是不必要的！");

                case "DirPower":
                    // DirPower gets only delete and insert commands; no update command is built.
                    delCmd = db.GetSqlStringCommand("delete from DirPower where DirID = @DirID and Role = @Role");
                    db.AddInParameter(delCmd, "DirID", DbType.Int32, "DirID", DataRowVersion.Original);
                    db.AddInParameter(delCmd, "Role", DbType.String, "Role", DataRowVersion.Original);

                    insCmd = db.GetSqlStringCommand("insert into DirPower (DirID,Role,Power) values (@DirID,@Role,@Power)");
                    db.AddInParameter(insCmd, "DirID", DbType.Int32, "DirID", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Role", DbType.String, "Role", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Power", DbType.Byte, "Power", DataRowVersion.Current);
                    break;

                case "Dirs":
                    // Dirs gets only delete and update commands; no insert command is built.
                    delCmd = db.GetSqlStringCommand("delete from Dirs where ID = @ID");
                    db.AddInParameter(delCmd, "ID", DbType.Int32, "ID", DataRowVersion.Original);

                    updCmd = db.GetSqlStringCommand("update Dirs set DirName = @DirName , ParentID = @ParentID , LastMender = @LastMender where ID = @ID");
                    db.AddInParameter(updCmd, "DirName", DbType.String, "DirName", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "ParentID", DbType.Int32, "ParentID", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "LastMender", DbType.String, "LastMender", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "ID", DbType.Int32, "ID", DataRowVersion.Original);
                    break;

                case "TempletPower":
                    // TempletPower, keyed by TempletID and Role, gets all three commands.
                    insCmd = db.GetSqlStringCommand("insert into TempletPower (TempletID,Role,Power,ReadPower,ReadCondition,EditCondition,WritableAllFields,WritableFields,AdminMadeByOther,AllowAdd,ReadComment,WriteComment,AdminComment,Visible) values (@TempletID,@Role,@Power,@ReadPower,@ReadCondition,@EditCondition,@WritableAllFields,@WritableFields,@AdminMadeByOther,@AllowAdd,@ReadComment,@WriteComment,@AdminComment,@Visible)");
                    db.AddInParameter(insCmd, "TempletID", DbType.Int32, "TempletID", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Role", DbType.String, "Role", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Power", DbType.Byte, "Power", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "ReadPower", DbType.Int32, "ReadPower", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "ReadCondition", DbType.String, "ReadCondition", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "EditCondition", DbType.String, "EditCondition", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "WritableAllFields", DbType.Boolean, "WritableAllFields", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "WritableFields", DbType.String, "WritableFields", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "AdminMadeByOther", DbType.Boolean, "AdminMadeByOther", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "AllowAdd", DbType.Boolean, "AllowAdd", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "ReadComment", DbType.Boolean, "ReadComment", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "WriteComment", DbType.Boolean, "WriteComment", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "AdminComment", DbType.Boolean, "AdminComment", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Visible", DbType.Boolean, "Visible", DataRowVersion.Current);

                    delCmd = db.GetSqlStringCommand("delete from TempletPower where TempletID = @TempletID and Role = @Role");
                    db.AddInParameter(delCmd, "TempletID", DbType.Int32, "TempletID", DataRowVersion.Original);
                    db.AddInParameter(delCmd, "Role", DbType.String, "Role", DataRowVersion.Original);

                    updCmd = db.GetSqlStringCommand("update TempletPower set Power = @Power, ReadPower = @ReadPower, ReadCondition = @ReadCondition, EditCondition = @EditCondition, WritableAllFields = @WritableAllFields, WritableFields = @WritableFields, AdminMadeByOther = @AdminMadeByOther, AllowAdd = @AllowAdd, ReadComment = @ReadComment, WriteComment = @WriteComment, AdminComment = @AdminComment, Visible = @Visible where TempletID = @TempletID and Role = @Role");
                    db.AddInParameter(updCmd, "Power", DbType.Byte, "Power", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "ReadPower", DbType.Int32, "ReadPower", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "ReadCondition", DbType.String, "ReadCondition", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "EditCondition", DbType.String, "EditCondition", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "WritableAllFields", DbType.Boolean, "WritableAllFields", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "WritableFields", DbType.String, "WritableFields", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "AdminMadeByOther", DbType.Boolean, "AdminMadeByOther", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "AllowAdd", DbType.Boolean, "AllowAdd", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "ReadComment", DbType.Boolean, "ReadComment", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "WriteComment", DbType.Boolean, "WriteComment", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "AdminComment", DbType.Boolean, "AdminComment", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Visible", DbType.Boolean, "Visible", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "TempletID", DbType.Int32, "TempletID", DataRowVersion.Original);
                    db.AddInParameter(updCmd, "Role", DbType.String, "Role", DataRowVersion.Original);
                    break;

                case "RolePower":
                    // RolePower, keyed by Role, gets all three commands.
                    delCmd = db.GetSqlStringCommand("delete from RolePower where Role = @Role");
                    db.AddInParameter(delCmd, "Role", DbType.String, "Role", DataRowVersion.Original);

                    insCmd = db.GetSqlStringCommand("insert into RolePower (Role,SysAdmin,EnCreatTemplet,UserAdmin,OrderAdmin,Info_AllowPublish,Info_AllowRead,Info_ReadLevel,Info_AllowComment,Info_AllowAdmin,Sms_AllowSend,Sms_AllowBatchSend,Sms_AllowReceive,Msg_AllowSend,Msg_AllowBatchSend,Mail_AllowSend,Mail_AllowBatchSend,Wx_AllowSend,Wx_AllowBatchSend,Fs_AllowSend,Fs_AllowBatchSend) values (@Role,@SysAdmin,@EnCreatTemplet,@UserAdmin,@OrderAdmin,@Info_AllowPublish,@Info_AllowRead,@Info_ReadLevel,@Info_AllowComment,@Info_AllowAdmin,@Sms_AllowSend,@Sms_AllowBatchSend,@Sms_AllowReceive,@Msg_AllowSend,@Msg_AllowBatchSend,@Mail_AllowSend,@Mail_AllowBatchSend,@Wx_AllowSend,@Wx_AllowBatchSend,@Fs_AllowSend,@Fs_AllowBatchSend)");
                    db.AddInParameter(insCmd, "Role", DbType.String, "Role", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "SysAdmin", DbType.Boolean, "SysAdmin", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "EnCreatTemplet", DbType.Boolean, "EnCreatTemplet", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "UserAdmin", DbType.Boolean, "UserAdmin", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "OrderAdmin", DbType.Boolean, "OrderAdmin", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Info_AllowPublish", DbType.Boolean, "Info_AllowPublish", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Info_AllowRead", DbType.Boolean, "Info_AllowRead", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Info_ReadLevel", DbType.Int32, "Info_ReadLevel", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Info_AllowComment", DbType.Boolean, "Info_AllowComment", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Info_AllowAdmin", DbType.Boolean, "Info_AllowAdmin", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Sms_AllowSend", DbType.Boolean, "Sms_AllowSend", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Sms_AllowBatchSend", DbType.Boolean, "Sms_AllowBatchSend", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Sms_AllowReceive", DbType.Boolean, "Sms_AllowReceive", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Msg_AllowSend", DbType.Boolean, "Msg_AllowSend", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Msg_AllowBatchSend", DbType.Boolean, "Msg_AllowBatchSend", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Mail_AllowSend", DbType.Boolean, "Mail_AllowSend", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Mail_AllowBatchSend", DbType.Boolean, "Mail_AllowBatchSend", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Wx_AllowSend", DbType.Boolean, "Wx_AllowSend", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Wx_AllowBatchSend", DbType.Boolean, "Wx_AllowBatchSend", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Fs_AllowSend", DbType.Boolean, "Fs_AllowSend", DataRowVersion.Current);
                    db.AddInParameter(insCmd, "Fs_AllowBatchSend", DbType.Boolean, "Fs_AllowBatchSend", DataRowVersion.Current);

                    updCmd = db.GetSqlStringCommand("update RolePower set SysAdmin=@SysAdmin,EnCreatTemplet=@EnCreatTemplet,UserAdmin=@UserAdmin,OrderAdmin=@OrderAdmin,Info_AllowPublish=@Info_AllowPublish,Info_AllowRead=@Info_AllowRead,Info_ReadLevel=@Info_ReadLevel,Info_AllowComment=@Info_AllowComment,Info_AllowAdmin=@Info_AllowAdmin,Sms_AllowSend=@Sms_AllowSend,Sms_AllowBatchSend=@Sms_AllowBatchSend,Sms_AllowReceive=@Sms_AllowReceive,Msg_AllowSend=@Msg_AllowSend,Msg_AllowBatchSend=@Msg_AllowBatchSend,Mail_AllowSend=@Mail_AllowSend,Mail_AllowBatchSend=@Mail_AllowBatchSend,Wx_AllowSend=@Wx_AllowSend,Wx_AllowBatchSend=@Wx_AllowBatchSend,Fs_AllowSend=@Fs_AllowSend,Fs_AllowBatchSend=@Fs_AllowBatchSend where Role = @Role");
                    db.AddInParameter(updCmd, "SysAdmin", DbType.Boolean, "SysAdmin", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "EnCreatTemplet", DbType.Boolean, "EnCreatTemplet", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "UserAdmin", DbType.Boolean, "UserAdmin", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "OrderAdmin", DbType.Boolean, "OrderAdmin", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Info_AllowPublish", DbType.Boolean, "Info_AllowPublish", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Info_AllowRead", DbType.Boolean, "Info_AllowRead", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Info_ReadLevel", DbType.Int32, "Info_ReadLevel", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Info_AllowComment", DbType.Boolean, "Info_AllowComment", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Info_AllowAdmin", DbType.Boolean, "Info_AllowAdmin", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Sms_AllowSend", DbType.Boolean, "Sms_AllowSend", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Sms_AllowBatchSend", DbType.Boolean, "Sms_AllowBatchSend", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Sms_AllowReceive", DbType.Boolean, "Sms_AllowReceive", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Msg_AllowSend", DbType.Boolean, "Msg_AllowSend", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Msg_AllowBatchSend", DbType.Boolean, "Msg_AllowBatchSend", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Mail_AllowSend", DbType.Boolean, "Mail_AllowSend", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Mail_AllowBatchSend", DbType.Boolean, "Mail_AllowBatchSend", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Wx_AllowSend", DbType.Boolean, "Wx_AllowSend", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Wx_AllowBatchSend", DbType.Boolean, "Wx_AllowBatchSend", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Fs_AllowSend", DbType.Boolean, "Fs_AllowSend", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Fs_AllowBatchSend", DbType.Boolean, "Fs_AllowBatchSend", DataRowVersion.Current);
                    db.AddInParameter(updCmd, "Role", DbType.String, "Role", DataRowVersion.Original);
                    break;

                default:
                    // Any other name, including a different case of a listed name, ends here,
                    // because the switch compares case-sensitively.
                    throw new Exception("意外的表名参数值！");
            }

            // With Transactional behaviour, all row changes are sent inside one transaction, so a
            // failure leaves none of them applied.
            db.UpdateDataSet(GlobalDs, tableName, insCmd, updCmd, delCmd, UpdateBehavior.Transactional);
            // Marks the cached rows unchanged so the next call does not send them again.
            GlobalDs.Tables[tableName].AcceptChanges();
        }

        /// <summary>
        /// 获取侧边栏布局状态
        /// </summary>
        public static Sidebars getSidebars()
        {
            // Reads the binary blob for the Sidebars key. When the deserializer returns null, such
            // as when the row is missing, a new default instance is returned.
            return Util.BinDeserialize<Sidebars>(Sys.db.ExecuteScalar(CommandType.Text, "select BinValue from Vars where [Key] = 'Sidebars'")) ?? new Sidebars();
        }
        /// <summary>
        /// 获取首页布局状态
        /// </summary>
        public static Homes getHomes()
        {
            // Same as getSidebars but for the Homes key.
            return Util.BinDeserialize<Homes>(Sys.db.ExecuteScalar(CommandType.Text, "select BinValue from Vars where [Key] = 'Homes'")) ?? new Homes();
        }

        /// <summary>
        /// 保存左侧栏状态
        /// </summary>
        /// <param name="bars"></param>
        public static void setSidebars(Sidebars bars)
        {
            // Update first. If no row was affected, the same command object, which still carries
            // the BinValue parameter, is reused for an insert that creates the row.
            byte[] bytes = Util.BinSerialiaze(bars);
            Database db = Sys.db;
            DbCommand cmd = db.GetSqlStringCommand("update Vars set BinValue = @BinValue where [Key] = 'Sidebars'");
            try
            {
                db.AddInParameter(cmd, "BinValue", DbType.Binary, bytes);
                if (db.ExecuteNonQuery(cmd) < 1)
                {
                    cmd.CommandText = "insert into Vars ([Key], BinValue, Remark) values ('Sidebars', @BinValue, '左侧栏设置')";
                    db.ExecuteNonQuery(cmd);
                }
            }
            finally
            {
                if (cmd != null)
                    cmd.Dispose();
            }
        }
        /// <summary>
        /// 保存首页布局状态
        /// </summary>
        /// <param name="homeLayouts"></param>
        public static void setHomes(Homes homeLayouts)
        {
            // Same update-then-insert pattern as setSidebars, for the Homes key.
            byte[] bytes = Util.BinSerialiaze(homeLayouts);
            Database db = Sys.db;

            DbCommand cmd = db.GetSqlStringCommand("update Vars set BinValue = @BinValue where [Key] = 'Homes'");
            try
            {
                db.AddInParameter(cmd, "BinValue", DbType.Binary, bytes);
                if (db.ExecuteNonQuery(cmd) < 1)
                {
                    cmd.CommandText = "insert into Vars ([Key], BinValue, Remark) values ('Homes', @BinValue, '首页设置')";
                    db.ExecuteNonQuery(cmd);
                }
            }
            finally
            {
                if (cmd != null)
                    cmd.Dispose();
            }
        }

        public static void SaveViewState(string key, ViewStatePack pack)
        {
            Database db = Sys.db;

            // One statement removes both any earlier entry for this key and every entry older than
            // 10 hours, so the table is pruned on each save.
            DbCommand cmd = db.GetSqlStringCommand("delete from VsTemp where ID = @ID or [Time] < " + Time.getSqlTime(DateTime.Now.AddHours(-10)));

            try
            {
                db.AddInParameter(cmd, "ID", DbType.String, key);

                db.ExecuteNonQuery(cmd);
                // The command and its ID parameter are reused for the insert; only the Data
                // parameter is added.
                cmd.CommandText = "insert into VsTemp (ID, Data) values (@ID, @Data)";
                // The view state and control state are stored together as one serialized Pair.
                db.AddInParameter(cmd, "Data", DbType.Binary, Util.BinSerialiaze(new Pair(pack.ViewState, pack.ControlState)));

                db.ExecuteNonQuery(cmd);
            }
            finally
            {
                if (cmd != null)
                    cmd.Dispose();
            }
        }
        /// <summary>
        /// Returns what the deserializer makes of the stored blob for this key. Entries older than
        /// 10 hours may already have been removed by a later SaveViewState.
        /// </summary>
        public static Pair GetViewState(string key)
        {
            Database db = Sys.db;
            using (DbCommand cmd = db.GetSqlStringCommand("select Data from VsTemp where ID = @ID"))
            {
                // Single quotes are removed from the key before binding, so a key containing
                // quotes looks up its quote-free form.
                db.AddInParameter(cmd, "ID", DbType.String, key.Replace("'", ""));
                return Util.BinDeserialize<Pair>(db.ExecuteScalar(cmd));
            }
        }

        [Serializable()]
        sealed class LicenseTask
        {
            /// <summary>
            /// Single shared instance whose Run method is the entry point of the startup thread.
            /// </summary>
            public static readonly LicenseTask Instance = new LicenseTask();

            /// <summary>
            /// Sets Sys.LicenseType from the registration code. On days 7, 14, 21 and 28 of the
            /// month it also runs the consistency process. Every exception is swallowed, so a
            /// failure leaves LicenseType as it was.
            /// </summary>
            internal void Run()
            {
                try
                {
                    string regCode = Sys.RegCode;

                    // In developing mode, the text of App_Data\info.txt replaces the configured
                    // code, if that file exists.
                    if (Sys.IsDeveloping)
                    {
                        string infoPath = Sys.AppPath + "App_Data\\info.txt";
                        if (File.Exists(infoPath))
                        {
                            regCode = File.ReadAllText(infoPath);
                        }
                    }

                    Sys.LicenseType = Data.ProcessByID(regCode);

                    if (DateTime.Now.Day % 7 == 0) Data.ConsistencyProcess();
                }
                catch { }
            }
        }

        sealed class TempCleaner
        {

            /// <summary>
            /// 下次清理时间
            /// </summary>
            public DateTime NextClean;

            /// <summary>
            /// Timer handler, called about every 65 seconds. wf.AutoFlow runs on every tick. Folder
            /// cleanup runs only once NextClean has passed, and then waits two hours.
            /// </summary>
            internal void Clean(object sender, System.Timers.ElapsedEventArgs e)
            {
                DateTime dt1;
                string[] subDirs;

                wf.AutoFlow();

                if (DateTime.Now > NextClean)
                {
                    // Anything created more than 24 hours before this tick is removed.
                    dt1 = DateTime.Now.AddHours(-24);
                    subDirs = new string[] { "Temp", @"App_Data\Temp" };

                    foreach (string subDir in subDirs)
                    {
                        // Only top-level entries are checked. A whole subfolder is removed when
                        // the subfolder itself is old enough, whatever the age of its contents.
                        foreach (string dir in System.IO.Directory.GetFileSystemEntries(Sys.AppPath + subDir))
                        {
                            if (File.Exists(dir))
                            {
                                if (File.GetCreationTime(dir) < dt1)
                                {
                                    // Attributes are reset first so read-only files can be
                                    // deleted.
                                    File.SetAttributes(dir, System.IO.FileAttributes.Normal);
                                    File.Delete(dir);
                                }
                            }
                            else if (System.IO.Directory.GetCreationTime(dir) < dt1)
                            {
                                Util.DeleteFolder(dir, false);
                            }
                        }
                    }

                    // Set only after both folders finish. An exception earlier leaves NextClean
                    // unchanged, so the next tick tries again.
                    NextClean = DateTime.Now.AddHours(2);
                }
            }
        }
    }
}

namespace velleno
{
    /// <summary>
    /// 把样式表内联到 HTML 元素的 style 属性（邮件和公众号正文不支持样式表），用 PreMailer.Net 完成。
    /// 返回 body 的内容；原样式块不再保留。
    /// </summary>
    internal static class CssInliner
    {
        /// <summary>
        /// Runs PreMailer with style-block removal, then returns the text between the first
        /// &lt;body&gt; and the last &lt;/body&gt;, matched without regard to case.
        /// </summary>
        internal static string InlineCssIntoHtml(string html)
        {
            string result = PreMailer.Net.PreMailer.MoveCssInline(html, true).Html;
            int start = result.IndexOf("<body>", StringComparison.OrdinalIgnoreCase);
            int end = result.LastIndexOf("</body>", StringComparison.OrdinalIgnoreCase);
            // Only a bare <body> tag is found. A body tag with attributes, or a missing or
            // misordered tag, returns the whole document.
            if (start < 0 || end < start) return result;
            start += "<body>".Length;
            return result.Substring(start, end - start);
        }
    }
}
