/*
 * Static helpers on the partial ui class that support the web pages: downloading a URL to a local
 * file, setting up client-side autocomplete through HTML attributes, classifying links, building
 * default query columns and time-span filters, scheduled and on-demand backups, matching layout
 * rules, building the info category tree, and recording logins. For autocomplete, SetAutoComplete
 * calls getRelatedFieldsString, which uses addFieldsInConds, addFieldID and addFieldInFormula to
 * gather, recursively, the fields whose values change the suggestion list into one shared
 * StringCollection. TryAutoBackup runs as a timer Elapsed handler and calls Backup. It then moves
 * the archive into the configured folder, removes older files and computes the next StartTime,
 * saving state through Sys.Save before and after the run. GetDefaultLayout scans its rules through
 * MatchRule. getInfoTree and UserLogined both store entries in the HttpRuntime cache, and
 * UserLogined also writes to onlineUsers and the session.
 */
using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System.Linq;
using System.Web;
using System.Web.UI.WebControls;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Threading;
using System.Timers;
using System.Security.Cryptography.X509Certificates;
using System.Net.Security;
using System.Collections.Specialized;
using System.Web.Security;
using System.Web.UI;
using System.Web.Caching;
using System.Web.Configuration;
using System.Xml.Linq;
using Microsoft.SqlServer.Management.Common;
using Microsoft.SqlServer.Management.Smo;
using System.Data.SqlClient;
using System.Configuration;
using velleno.Model;
using Senparc.Weixin.Entities;
using Senparc.Weixin.MP.Helpers;
using Senparc.Weixin.MP.AdvancedAPIs.User;
using ICSharpCode.SharpZipLib.Zip;
using ICSharpCode.SharpZipLib.Zip.Compression;
using ICSharpCode.SharpZipLib.Zip.Compression.Streams;
using DataType = velleno.Model.DataType;

namespace velleno
{
    public partial class ui
    {
        /// <summary>
        /// 从指定url下载文件到指定路径
        /// </summary>
        /// <param name="url">文件URL</param>
        /// <param name="filePath">本地文件存储路径</param>
        /// <param name="status">用于记录下载状态的结构</param>
        /// <returns>是否下载成功</returns>
        /// <example><![CDATA[string filePath=getAppPath(Sys.AppVirtDir) + fileName;//文件将下载到此文件名中
        /// DownloadStatus status = new DownloadStatus(); //使用接口参数用于记录下载状态
        /// bool b=DownloadFile("http://www.baidu.com", filePath,status);//下载
        /// if(b){  
        ///     //下载成功，获得已下载文件总大小Sys.Log(status.TotalSize);</code>
        ///     //取得已下载的字节数Sys.Log(status.DownloadedSize );
        /// }else//下载失败
        /// { if(status.TotalSize<0)
        ///  {//可能原因是：被下载的文件不存在，或是使用的用户没有取得合适的权限
        /// }]]>
        /// </example>
        public static bool DownloadFile(string url, string filePath, DownloadStatus status)
        {
            // The URL and destination are recorded before anything can fail, so a caller still
            // sees them in status when the method returns false.
            status.Url = url;
            status.DestFile = filePath;
            try
            {
                // Only https URLs touch ServicePointManager.SecurityProtocol. It is a process-wide
                // setting, so every later request in the AppDomain also uses TLS 1.2 only.
                if (url.StartsWith("https://", StringComparison.OrdinalIgnoreCase))
                {
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;
                }
                HttpWebRequest httpWebRequest = WebRequest.Create(url) as HttpWebRequest;
                httpWebRequest.Method = "GET";
                httpWebRequest.ContentType = "application/x-www-form-urlencoded";
                // GetResponse throws WebException for error status codes such as 404 or 500, so
                // those cases end in the catch block with TotalSize set to -1 and a false return.
                using (HttpWebResponse httpWebResponse = (HttpWebResponse)httpWebRequest.GetResponse())
                {
                    using (Stream responseStream = httpWebResponse.GetResponseStream())
                    {
                        // FileMode.Create truncates any existing file at filePath, so an earlier
                        // download to the same path is overwritten from the first byte.
                        using (FileStream fileStream = new FileStream(filePath, FileMode.Create, FileAccess.Write))
                        {
                            // ContentLength is -1 when the response has no Content-Length header,
                            // so a successful download can also report TotalSize -1. Only the
                            // return value reliably tells success from failure.
                            long contentLength = httpWebResponse.ContentLength;
                            status.TotalSize = contentLength;
                            int bytesRead = 0;
                            long downloaded = 0L;
                            // The body is copied in 1 KB chunks and DownloadedSize is updated
                            // after each one. For a 2500-byte body it reads 1024, 2048 and then
                            // 2500.
                            byte[] buffer = new byte[1024];
                            while ((bytesRead = responseStream.Read(buffer, 0, buffer.Length)) > 0)
                            {
                                downloaded += bytesRead;
                                fileStream.Write(buffer, 0, bytesRead);
                                status.DownloadedSize = downloaded;
                            }
                        }
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                // -1 is the failure marker that the example in the summary checks for.
                status.TotalSize = -1L;
                // Removes the partial or empty file that FileMode.Create may have left behind.
                // File.Delete does not throw when the file does not exist.
                System.IO.File.Delete(filePath);
                Users.SystemLog("下载" + url + "出错：" + ex.Message);
                return false;
            }
        }

        /// <summary>设置指定文本框为名称自动完成</summary>
        /// <param name="tb">目标文本框</param>
        /// <param name="special">特殊文本字段类型</param>
        /// <param name="fid">与传统自动完成类型统一所需的伪字段ID</param>
        public static void SetAutoCompleteNames(TextBox tb, SpecialTexts special, int fid)
        {
            // The acfid and chars attributes are read by client script: acfid picks the suggestion
            // source and chars lists the separators for entering several names. Types other than
            // UserName and UnitName leave the text box unchanged.
            if (special.Type == SpecialText.UserName)
            {
                tb.Attributes["chars"] = Comm.Spliter;
                // Without a user range, the shared UserName source and the double-click tree
                // picker are used. With a range, the fid suffix gives a field-specific source and
                // no picker is attached.
                if (special.UserRange == null)
                {
                    tb.Attributes["acfid"] = "UserName";
                    tb.Attributes.Add("ondblclick", "showUserTree(this.id);");
                    tb.ToolTip = "输入用户名。多个用户以逗号或分号分隔。双击弹出选择窗口";
                }
                else
                {
                    tb.Attributes["acfid"] = "UserName" + fid.ToString();
                    tb.ToolTip = "输入用户名。多个用户以逗号或分号分隔";
                }
            }
            else if (special.Type == SpecialText.UnitName)
            {
                tb.Attributes["acfid"] = "UnitName";
                tb.Attributes["chars"] = Comm.Spliter;
                tb.Attributes.Add("ondblclick", "showUserTree(this.id,true);");
                tb.ToolTip = "输入机构名。多个机构以逗号或分号分隔。双击弹出选择窗口";
            }
        }

        /// <summary>设置指定文字框的自动填充功能</summary>
        /// <param name="tb">目标文字框</param>
        /// <param name="f">数据字段</param>
        /// <param name="dynFilter">自动填充时是否检查条件指定的相关字段已输入值</param>
        public static void SetAutoComplete(TextBox tb, Field f, bool dynFilter)
        {
            // Fields with no AutoComplete setting leave the text box untouched.
            if (f.AutoComplete != null)
            {
                AutoComplete ac = f.AutoComplete.Value;
                // acfid is withheld only when all three hold: AutoFill is on, ResultMode is not
                // Top1 and dynFilter is true. In every other case the suggestion source can be
                // named up front.
                if (!ac.AutoFill || ac.ResultMode == QueryResultMode.Top1 || !dynFilter) //属性值是自动填充单一值的，无论是否动态Filter都无需检查相关字段
                    tb.Attributes["acfid"] = f.ID.ToString();
                // count is 40 whenever AutoFill is on. Otherwise it is TopN in Top1 mode and "1"
                // in any other mode. For example, no AutoFill, Top1 and TopN 10 gives "10".
                if (ac.AutoFill) tb.Attributes["count"] = "40"; else tb.Attributes["count"] = ac.ResultMode == QueryResultMode.Top1 ? ac.TopN.ToString() : "1"; //咨询值个数，为0表示不检查输入。改为默认显示40个记录
                if (!string.IsNullOrEmpty(ac.DelimiterChars)) tb.Attributes["chars"] = ac.DelimiterChars;

                if (dynFilter) //动态条件
                {
                    // A preset AutoFill attribute on the control takes precedence, so
                    // getRelatedFieldsString is called only when none was set.
                    string acf = tb.Attributes["AutoFill"]; //实参中设置的AutoFill属性字符串，优先使用，主要用于录入模板中的自动完成关键字查询
                    if (string.IsNullOrEmpty(acf)) acf = getRelatedFieldsString(f.TempletId, f.ID, ac);
                    if (!string.IsNullOrEmpty(acf))
                        if (acf != f.ID.ToString())//实体关联查询可能指定本字段ID，忽略；只保留相关字段
                            tb.Attributes["related"] = acf;
                }
            }
        }

        /// <summary>取得决定自动完成下拉计算数据时相关的字段</summary>
        /// <param name="tid">自动完成关联表模板ID</param>
        /// <param name="fid">自动完成关联字段ID</param>
        /// <param name="ac">自动完成设置</param>
        public static string getRelatedFieldsString(int tid, int fid, AutoComplete ac)
        {
            // Without dynamic conditions the result is "", and SetAutoComplete then writes no
            // related attribute.
            if (!Util.Have(ac.DynConditions)) return ""; //无条件
            StringCollection relFields = new StringCollection();
            addFieldsInConds(relFields, ac.DynConditions, tid); //检出目前用于筛选的相关字段，筛选的结果可能导致不同的自动完成
            // The autocomplete's own source field is treated as related only when its table is the
            // same template as the field being edited and that source field has a dynamic type.
            Templet t = Templets.getTemplet(ac.TempletTable);
            if (t != null && t.ID == tid)
            {
                Field cf = Fields.getField(tid, ac.FieldName);
                if (cf != null && cf.IsDynamicType) addFieldID(relFields, tid, ac.FieldName);//动态计算类型
            }
            // The entry is removed by its string form, and StringCollection.Remove drops only the
            // first match. addFieldID de-duplicates, so at most one match exists.
            relFields.Remove(fid.ToString()); //去掉自身字段
            // The collection may mix field IDs (ordinary fields) with field names (Query fields),
            // as addFieldID adds them.
            return Util.ListToString(relFields);
        }

        /// <summary>将公式中的字段加入到相关字段集合中</summary>
        /// <param name="fids">已有字段id集合</param>
        /// <param name="f">字段</param>
        static void addFieldInFormula(StringCollection fids, Field f)
        {
            // Non-formula fields add nothing here.
            if (f.DataType != DataType.Formula) return;
            // Each [name] token is resolved in the same template. For example, "[Price]*[Qty]"
            // calls addFieldID for Price and Qty, and either of them recurses again if it is
            // itself a formula.
            MatchCollection mcs = Regex.Matches(f.Formula, @"\[(?<fn>\w+)\]");
            foreach (Match m in mcs) addFieldID(fids, f.TempletId, m.Groups["fn"].Value);
        }

        /// <summary>将条件中的字段加入到相关字段集合中</summary>
        /// <param name="fids">已有字段id集合</param>
        /// <param name="conds">条件</param>
        /// <param name="tid">所在表模板id</param>
        static void addFieldsInConds(StringCollection fids, List<DynCondition> conds, int tid)
        {
            // A null condition list adds nothing. Each condition's TargetField is looked up in
            // template tid.
            if (conds == null) return;
            foreach (DynCondition cond in conds) addFieldID(fids, tid, cond.TargetField);
        }

        /// <summary>将指定字段ID加入到相关字段集合（如果是公式字段，则将公式中的字段加入到相关字段，并递归判断）</summary>
        /// <param name="fids">已有字段id集合</param>
        /// <param name="tid">所在表模板id</param>
        /// <param name="fieldName">字段名</param>
        static void addFieldID(StringCollection fids, int tid, string fieldName)
        {
            // Names that do not resolve to a field in template tid are ignored silently.
            Field f = Fields.getField(tid, fieldName);
            if (f == null) return;
            // Query fields are stored by FieldName rather than ID and stop the descent, so the
            // fields behind the query are not added.
            if (f.DataType == DataType.Query)
            {
                if (fids.Contains(f.FieldName)) return; //已将关联字段自动添加过
                fids.Add(f.FieldName); //特点：关联字段必须加入到自动完成关联字段集合中，确保关联字段修改时会触发相关自动完成控件的更新。因为有可能已改变自动完成的Filter
                return; //不需要添加目标字段的
            }
            else if (f.DataType == DataType.Formula)
                addFieldInFormula(fids, f);
            else if (f.DataType == DataType.Query)
            {
                if (!f.Query.HasValue) return;
                addFieldsInConds(fids, f.Query.Value.DynConditions, tid);
            }
            else
            {
                // Ordinary fields go in as their numeric ID in string form, added once only.
                int i = f.ID;
                string fid = i.ToString();
                if (!fids.Contains(fid)) fids.Add(fid);
            }
        }

        /// <summary>判断指定url链接是否为超链接</summary>
        /// <param name="url">要判断的url</param>
        public static bool IsOutLink(string url)
        {
            // Null or empty URLs count as internal.
            if (string.IsNullOrEmpty(url)) return false;
            // Relative pages such as "list.aspx?id=1" or "/help.htm" are internal.
            if (Regex.IsMatch(url, @"^/?\w+\.(aspx|htm)", RegexOptions.IgnoreCase)) return false; //相对URL的站内链接
            if (Regex.IsMatch(url, @"^\w+://", RegexOptions.IgnoreCase)) return true; //标准超链接
                                                                                      //既不是标准超链接也不是相对URL，可能有以下两种情况：
                                                                                      //1.域名形式，如baidu.com这种不加http://而直接添加域名url的形式，这种Ie和火狐也视为超链接
                                                                                      //2.相对url链接，但目标网页名是已知扩展名之外的范围或地址(只有文件名的url)
            if (Regex.IsMatch(url, @"^[^\f\n\r\t\v./]+(/|$)", RegexOptions.IgnoreCase)) return false;  //非域名的相对路径目标网页
            return Util.RegexValidate(Util.ValidateType.Domain, url, null, true); //域名形式判断
        }

        /// <summary>消除超链接的站内/站外预设的差异(加上http://的前缀)</summary>
        /// <param name="url">要处理的url链接</param>
        public static string MakeAbsOutLink(string url)
        {
            if (string.IsNullOrEmpty(url) || Regex.IsMatch(url, @"^(\w+:)?(//|\\\\)", RegexOptions.IgnoreCase)) return url;
            return "http://" + url;
        }

        /// <summary>取得指定模板默认的查询模式界面呈现样式</summary>
        /// <param name="t">模板</param>
        /// <param name="hostTemplet">关联子表中的父表模板</param>
        public static QueryRender getDefaultRender(Templet t, Templet hostTemplet)
        {
            // Columns come from the template's default table layout, filtered by hidden columns
            // and by the host relation, then sorted by layout position.
            int tid = t.ID;
            QueryRender render = new QueryRender();
            render.ClassNames = null;
            render.PageSize = null;
            render.FullWidth = true;
            List<QueryRenderField> lqrf = new List<QueryRenderField>();

            List<Field> fs = Fields.getFields(tid, false, true);
            TableLayout tl = t.ViewSetting.TableSetting.GetDefaultLayout();
            // Hidden columns are matched by field name, not by ID.
            if (tl.HiddenCols != null && tl.HiddenCols.Count > 0) fs.RemoveAll(delegate (Field f) { return tl.HiddenCols.Contains(f.FieldName); });
            if (hostTemplet != null && hostTemplet.Relations != null)
            {
                // Only the first relation in hostTemplet that points to this template is used.
                int idx = hostTemplet.Relations.FindIndex(delegate (velleno.Model.Relation r) { return r.TempletId == tid; });
                if (idx > -1)
                {
                    Relation r = hostTemplet.Relations[idx];
                    // When the template is shown as a sub-table of hostTemplet, SubDisplayColumns,
                    // if present, is a whitelist of field IDs. Otherwise GuestFields lists fields
                    // to drop. Both are comma-separated lists matched by whole IDs, so ID "1" does
                    // not match "12".
                    if (!string.IsNullOrEmpty(r.SubDisplayColumns))
                        fs.RemoveAll(delegate (Field f) { return Array.IndexOf(r.SubDisplayColumns.Split(','), f.ID.ToString()) < 0; }); //删除不在被关联字段集合中的字段，主表不需要
                    else if (!string.IsNullOrEmpty(r.GuestFields))
                        fs.RemoveAll(delegate (Field f) { return Array.IndexOf(r.GuestFields.Split(','), f.ID.ToString()) > -1; });//自动创建关联目标时的附加条件
                }
            }
            // The layout's column positions are used both to order the fields and to size each
            // column.
            SerializableDictionary<int, ColPosition> tcm = tl.Fields;
            Fields.SortTableFields(fs, tcm);
            // The order-number column appears only when fewer than 5 fields remain. For example, 4
            // fields produce 5 columns, with a centered 序号 column 30 wide first.
            render.ShowOrderNumber = fs.Count < 5;
            if (render.ShowOrderNumber) lqrf.Add(new QueryRenderField(BaseAttribute.ID.ToString(), "序号", 30, Alignment.Center));
            foreach (Field f in fs) {
                lqrf.Add(new QueryRenderField(f.FieldName, f.Name, Fields.getFieldWidth(f, true, tcm), Alignment.Center));
            }
            render.Fields = lqrf;
            return render;
        }

        /// <summary>生成反映指定时段的过滤器</summary>
        /// <param name="span">要求作用的时段</param>
        /// <param name="t">表模板</param>
        /// <returns>返回生成的过滤器</returns>
        public static Filter MakeFilter(LastTimeSpan span, Templet t)
        {
            // The filter has a single condition: LastModified between the start and end of one
            // calendar unit.
            Filter filter = new Filter();
            filter.TempletID = t.ID;
            DateSpan currSpan;
            // Each case is either the current or the previous unit, with a quantity of 1. Any
            // other LastTimeSpan value throws.
            switch (span)
            {
                case LastTimeSpan.Today:
                    currSpan = new DateSpan(DatePart.Current, 1, DateSection.Day);
                    filter.Name = "今天更新的《" + t.Name + "》";
                    break;
                case LastTimeSpan.Yesterday:
                    currSpan = new DateSpan(DatePart.Previous, 1, DateSection.Day);
                    filter.Name = "昨天更新的《" + t.Name + "》";
                    break;
                case LastTimeSpan.ThisWeek:
                    currSpan = new DateSpan(DatePart.Current, 1, DateSection.Week);
                    filter.Name = "本周更新的《" + t.Name + "》";
                    break;
                case LastTimeSpan.LastWeek:
                    currSpan = new DateSpan(DatePart.Previous, 1, DateSection.Week);
                    filter.Name = "上周更新的《" + t.Name + "》";
                    break;
                case LastTimeSpan.ThisMonth:
                    currSpan = new DateSpan(DatePart.Current, 1, DateSection.Month);
                    filter.Name = "本月更新的《" + t.Name + "》";
                    break;
                case LastTimeSpan.LastMonth:
                    currSpan = new DateSpan(DatePart.Previous, 1, DateSection.Month);
                    filter.Name = "上月更新的《" + t.Name + "》";
                    break;
                default:
                    throw new Exception("意外的时段参数：" + span.ToString());
            }

            // Data.getDatePoints turns the span into a start/end pair, which is stored as strings
            // in the Time.Default format for the 介于 (between) operator.
            KeyValuePair<DateTime, DateTime> rang = Data.getDatePoints(currSpan);
            FilterCondition cond = new FilterCondition();
            cond.FieldName = BaseAttribute.LastModified.ToString();
            cond.DataType = DataType.DateTime;
            cond.Operator = CondOperator.介于;
            cond.Value1 = rang.Key.ToString(Time.Default);
            cond.Value2 = rang.Value.ToString(Time.Default);
            filter.Filters.Add(cond);
            return filter;
        }

        /// <summary>尝试按自动备份配置进行一次自动备份</summary>
        /// <param name="sender">此次自动备份的原因</param>
        /// <param name="eventArgs">系统时间记录</param>
        public static void TryAutoBackup(object sender, ElapsedEventArgs eventArgs)
        {
            // The presence of app_offline.htm in the application root counts as offline.
            if (Sys.IsDeveloping || System.IO.File.Exists(Sys.AppPath + "app_offline.htm")) return; //开发模式或离线时不进行自动备份
            // The backup runs under the configured identity, so that identity's rights decide
            // whether the database and file copies succeed.
            Util.SetPrincipal(Sys.Identity.UserName);//开发构建后ims不是管理员了，可设置操作员为ims(或下面的应用程序池操作员)。执行备份操作的进程拥有的权限将决定是否可以成功备份
            AutoBackup ab = Sys.AutoBackup;
            DateTime now = DateTime.Now;
            // A run needs all of these: enabled, the scheduled StartTime passed, the last start
            // over 45 minutes ago, and no run in progress. For example, if StartAt is 10:00 and it
            // is now 10:30, the tick is skipped.
            if (ab.Enabled && ab.StartTime < now)
                if (ab.StartAt.AddMinutes(45) < now && !ab.Backuping)//执行备份不会超过这个时常
                {
                    // The archive is first built under App_Data\Temp with a minute-resolution
                    // timestamp in its name. The label differs for database-only backups.
                    string backupFile = HttpRuntime.AppDomainAppPath + @"App_Data\Temp\" + Util.FilterFileName(Sys.FullName) + (Sys.AutoBackup.DatabaseOnly ? "数据库备份_" : "备份_") + now.ToString("yyyyMMddHHmm") + ".zip";
                    Users.SystemLog("开始自动备份…");
                    // StartAt is saved before the work starts, so the 45-minute guard holds for
                    // other ticks while the backup is running.
                    ab.StartAt = now;
                    Sys.Save();

                    // Backuping is cleared only at the end of this method. Every exception inside
                    // the try is caught, so the clearing code is still reached.
                    ab.Backuping = true;
                    // The separate thread requests StartUrl once at once and then every 19.5
                    // minutes (1,170,000 ms) through its own timer.
                    new Thread(() =>
                    {//此执行线程用于使启动发挥作用
                        System.Timers.Timer reqTimer = new System.Timers.Timer(19.5 * (1000 * 60));//Keep Alive执行间隔
                        reqTimer.Elapsed += delegate { Comm.SendHttpRequest(StartUrl); };
                        reqTimer.Enabled = true;
                        Comm.SendHttpRequest(StartUrl);
                    }).Start();
                    try
                    {
                        // Backup may change backupFile's extension to .rar or .txt through ref, so
                        // destFile is built from the final name.
                        bool sqlBakOk = Backup(ref backupFile, ab.DatabaseOnly);
                        string destFile = ab.Path.TrimEnd('\\') + "\\" + System.IO.Path.GetFileName(backupFile);
                        if (!sqlBakOk)
                        {
                            Users.SystemLog("自动备份时，备份SQL Server数据库失败！");
                            // Because "数据库备份_" also contains "备份_", a failed database-only run is
                            // renamed to "数据库备份(不含数据库)_…".
                            destFile = destFile.Replace("备份_", "备份(不含数据库)_");
                        }
                        // A file with the same name in the target folder is replaced.
                        if (System.IO.File.Exists(destFile)) System.IO.File.Delete(destFile);
                        System.IO.File.Move(backupFile, destFile);
                        if (ab.DatabaseOnly && !sqlBakOk) Users.SystemLog("自动备份失败：可能由于数据库位于远程服务器等原因，未能备份数据库。");
                        else Users.SystemLog("自动备份完成：" + destFile);

                        #region 删除备份目录下较早的备份文件
                        try
                        {
                            // When KeepLast is null, no older files are removed.
                            if (ab.KeepLast != null)
                            {
                                // Every file in ab.Path is counted, not only files made by this
                                // backup.
                                string[] fs = System.IO.Directory.GetFiles(ab.Path);
                                int keep = ab.KeepLast.Value;
                                if (fs.Length > keep)
                                {
                                    // Files are keyed by last write time. Files with exactly the
                                    // same timestamp overwrite each other in the dictionary, so
                                    // only one of them becomes a deletion candidate.
                                    SortedDictionary<DateTime, string> times = new SortedDictionary<DateTime, string>();//按时间顺序存储文件
                                    foreach (string f in fs) times[System.IO.File.GetLastWriteTime(f)] = f;
                                    List<string> lsf = new List<string>(times.Values);
                                    // The oldest files are deleted first until keep remain. For
                                    // example, KeepLast 3 with 5 distinct timestamps deletes the 2
                                    // oldest.
                                    while (lsf.Count > keep)
                                    {
                                        System.IO.File.Delete(lsf[0]);
                                        lsf.RemoveAt(0);
                                    }
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            Users.SystemLog("自动备份后，删除较早的备份文件时出错：" + ex.Message);
                        }
                        #endregion
                    }
                    catch (Exception ex)
                    {
                        // The full exception chain is written to the log and also sent as an error
                        // notification.
                        string msg = "自动备份失败：" + Util.getAllExceptionMsg(ex);
                        Users.SystemLog(msg);
                        Reminds.ErrorNotify(DateTime.Now.ToString(Time.CN) + "，" + Sys.FullName + msg);
                    }
                    finally
                    {
                        // Runs whether the move succeeded or not. After a successful move the temp
                        // file is already gone, and File.Delete does not throw on a missing file.
                        System.IO.File.Delete(backupFile);
                    }

                    // The next run steps forward from the old StartTime by LoopCycle until it
                    // passes now. With StartTime 02:00 yesterday, a 1-day cycle and now 02:10, the
                    // result is 02:00 tomorrow.
                    DateTime nt = ab.StartTime;//启动时间不受是否启用和抛出异常影响
                    while (nt < DateTime.Now) //以保证下次启动时间大于当前时间
                        nt = Time.addTimeSpan(nt, ab.LoopCycle.Quantity, ab.LoopCycle.TimeUnit);
                    // For day cycles the time of day is set back to the original StartTime's hour,
                    // minute and second.
                    if (ab.LoopCycle.TimeUnit == TimeSpanUnit.Day)
                        nt = new DateTime(nt.Year, nt.Month, nt.Day, ab.StartTime.Hour, ab.StartTime.Minute, ab.StartTime.Second);
                    // Clearing the flag and saving the new StartTime together re-arms the schedule
                    // for the next timer tick.
                    ab.StartTime = nt; ab.Backuping = false;
                    Sys.Save();
                }
        }

        /// <summary>备份系统，尝试备份SQL Server数据库文件，备份主目录下所有文件。如果能运行Winrar，则进行压缩保存为Rar，否则使用SharpZipLib的API保存为Zip</summary>
        /// <param name="filePath">保存备份文件的路径，会自动将文件扩展名修改为与之相适合</param>
        /// <param name="dbOnly">是否仅备份数据库</param>
        /// <returns>是否备份成功</returns>
        public static bool Backup(ref string filePath, bool dbOnly)
        {
            #region 参数检验
            // Only .zip or .rar targets are accepted. The extension may still change later to
            // .rar, or to .txt on failure.
            if (string.IsNullOrEmpty(filePath) || !Regex.IsMatch(filePath, @"\.(zip|rar)$", RegexOptions.IgnoreCase))
                throw new Exception("参数错误：必须指定一个.rar或.zip格式的备份文件路径！");
            #endregion

            #region 变量准备
            string rootPath = HttpRuntime.AppDomainAppPath;

            #region 备份数据库
            bool dbok = true;
            // In Access mode no SQL backup is taken, so dbok stays true and the .mdb files are
            // archived directly.
            if (!Sys.IsAccess) //备份SQL Server文件号库
            {
                try
                {
                    System.Configuration.Configuration cfg = WebConfigurationManager.OpenWebConfiguration(HttpRuntime.AppDomainAppVirtualPath);
                    ConnectionStringsSection connections = cfg.ConnectionStrings;
                    // Both connection strings must exist. A missing name throws here and is
                    // handled by the catch below.
                    string conn = connections.ConnectionStrings["SqlDB"].ConnectionString, conn2 = connections.ConnectionStrings["SqlProviderDB"].ConnectionString;
                    SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder(conn2);
                    string sDBName0 = builder.InitialCatalog;
                    builder.ConnectionString = conn;
                    string sDBName1 = builder.InitialCatalog;
                    ServerConnection sc = new ServerConnection();
                    // 1800 seconds gives each backup statement up to 30 minutes.
                    sc.ConnectionString = conn; sc.StatementTimeout = 1800;
                    Server srvDEST = new Server(sc);
                    Dictionary<string, string> dbs = new Dictionary<string, string>(2);
                    // The keys become the .bak file names under App_Data, and the values are the
                    // real database names taken from the connection strings.
                    dbs.Add("velleno", sDBName1); dbs.Add("aspnetdb", sDBName0);//因网络名被独立出来，ASPNETDB中可能也有业务数据
                    foreach (KeyValuePair<string, string> kv in dbs)
                    {
                        // The old .bak is deleted first so that the File.Exists check afterwards
                        // reflects this run only.
                        string path = rootPath + @"App_Data\" + kv.Key + ".bak"; System.IO.File.Delete(path);
                        BackupDeviceItem dbBackupDevice = new BackupDeviceItem(path, DeviceType.File);
                        Backup bu = new Backup();
                        bu.Database = kv.Value; //数据库实体名
                        bu.Incremental = false;
                        bu.Devices.Add(dbBackupDevice);
                        bu.Action = BackupActionType.Database;
                        bu.SqlBackup(srvDEST);
                        // dbok reflects only the last database in the loop, which is aspnetdb. A
                        // missing velleno.bak is not caught here.
                        dbok = System.IO.File.Exists(path);
                    }
                }
                catch
                {
                    // In database-only mode any failure is rethrown to the caller. Otherwise dbok
                    // becomes false and the file backup still goes ahead.
                    if (dbOnly) throw;
                    dbok = false;
                }
            }
            #endregion

            if (dbOnly) //仅备份数据库
            {
                if (dbok)
                {
                    StringCollection dbFiles = new StringCollection();
                    // The files archived here must match the .bak names written in the loop above.
                    if (Sys.IsAccess)
                    {
                        dbFiles.Add(rootPath + @"App_Data\velleno.mdb"); dbFiles.Add(rootPath + @"App_Data\ASPNetDB.mdb");
                    }
                    else
                    {
                        dbFiles.Add(rootPath + @"App_Data\velleno.bak"); dbFiles.Add(rootPath + @"App_Data\aspnetdb.bak");
                    }
                    // When Winrar is available the archive becomes .rar, and the caller sees the
                    // new path through ref.
                    if (Winrar.ExistsWinrar())
                    {
                        filePath = System.IO.Path.ChangeExtension(filePath, ".rar");
                        Winrar.Rar(dbFiles.Cast<string>(), filePath);
                    }
                    else
                    {
                        System.IO.File.Delete(filePath);
                        using (FileStream fsZip = System.IO.File.Create(filePath))
                        {
                            using (ZipOutputStream zipStream = new ZipOutputStream(fsZip))
                            {
                                // Level 1 is the fastest, least compressed setting.
                                zipStream.SetLevel(1);
                                ZipEntry entry;
                                foreach (string file in dbFiles)
                                {
                                    // FileShare.ReadWrite lets a database file that another
                                    // process holds open still be read.
                                    using (FileStream fsFile = new FileStream(file, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite))
                                    {
                                        entry = new ZipEntry(System.IO.Path.GetFileName(file));
                                        zipStream.PutNextEntry(entry);
                                        fsFile.CopyTo(zipStream);
                                    }
                                }
                                zipStream.Finish();
                            }
                        }
                    }
                }
                else
                {
                    // On database failure a .txt note replaces the archive and false is returned,
                    // which TryAutoBackup logs.
                    filePath = System.IO.Path.ChangeExtension(filePath, ".txt");
                    System.IO.File.WriteAllText(filePath, @"可能由于数据库位于远程服务器等原因，数据库备份失败！");
                }
            }
            else
            {
                if (Winrar.ExistsWinrar())
                {
                    filePath = System.IO.Path.ChangeExtension(filePath, ".rar");
                    // Winrar exclusion patterns: the contents of Temp, App_Data\Temp, App_Data
                    // subfolders and .ldb files.
                    List<string> exFolders = new List<string>() { @"\Temp\*", @"\App_Data\Temp\", @"\App_Data\*\", @"\App_Data\*.ldb" };
                    Winrar.Rar(rootPath, filePath, exFolders);
                }
                else
                {
                    System.IO.File.Delete(filePath);
                    string tmpPath = rootPath + "Temp", dataPath = rootPath +"App_Data";
                    using (FileStream fsZip = System.IO.File.Create(filePath))
                    {
                        using (ZipOutputStream zipStream = new ZipOutputStream(fsZip))
                        {
                            zipStream.SetLevel(1);
                            ZipEntry entry = null;
                            // Top-level files of the application root are stored at the archive
                            // root.
                            foreach (string file in Directory.GetFiles(rootPath))
                            {
                                using (FileStream fsFile = new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read))
                                {
                                    entry = new ZipEntry(System.IO.Path.GetFileName(file));
                                    zipStream.PutNextEntry(entry);
                                    fsFile.CopyTo(zipStream);
                                }
                            }
                            // Temp is stored as an empty directory entry, and App_Data only with
                            // its top-level files. Every other folder is added recursively by
                            // ZipClass.ZipFileDictory, and a false result aborts the backup with
                            // an exception.
                            foreach (string dir in Directory.GetDirectories(rootPath))
                                if (dir.Equals(tmpPath, StringComparison.CurrentCultureIgnoreCase))
                                {//存储Temp目录（但不存储其中的文件）
                                    entry = new ZipEntry(System.IO.Path.GetFileName(tmpPath) + "/");
                                    entry.DateTime = Directory.GetLastWriteTime(tmpPath);
                                    zipStream.PutNextEntry(entry); zipStream.Flush();
                                }
                                else if (dir.Equals(dataPath, StringComparison.CurrentCultureIgnoreCase))
                                {//存储App_Data目录内除备份文件和.ldb文件以外的数据
                                    entry = new ZipEntry(System.IO.Path.GetFileName(dataPath) + "/");
                                    entry.DateTime = Directory.GetLastWriteTime(dataPath);
                                    zipStream.PutNextEntry(entry); zipStream.Flush();
                                    // The archive itself is skipped in case it sits directly in
                                    // App_Data, together with .ldb lock files.
                                    foreach (string file in Directory.GetFiles(dataPath))
                                        if (!file.Equals(filePath, StringComparison.CurrentCultureIgnoreCase) && !file.EndsWith(".ldb", StringComparison.CurrentCultureIgnoreCase))
                                            using (FileStream fsFile = new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read))
                                            {
                                                entry = new ZipEntry(System.IO.Path.GetFileName(dataPath) + "/" + System.IO.Path.GetFileName(file));
                                                zipStream.PutNextEntry(entry);
                                                fsFile.CopyTo(zipStream);
                                            }
                                }
                                else if (!ZipClass.ZipFileDictory(dir, zipStream, "")) throw new Exception("文件夹\"" + dir + "\"中包含正被其它进程使用而无法访问的文件！");
                            zipStream.Finish();
                        }
                    }
                }
            }
            #endregion
            // Returns true in Access mode and after a full backup whose SQL step worked. The
            // archive path itself goes back through filePath.
            return dbok;
        }

        /// <summary>刷新UpdatePanel，并自动刷新包含异步回发后台JS脚本的相关控件</summary>
        /// <param name="panel">要更新的UpdatePanel组件</param>
        /// <param name="content">要显示的内容，可以是字符串或UI组件</param>
        /// <exception cref="NullReferenceException">参数panel为空引用时</exception>
        public static void UpdatePanelContent(UpdatePanel panel, object content)
        {
            // The panel is always cleared first, so null or empty content leaves it empty.
            panel.ContentTemplateContainer.Controls.Clear();
            if (!Util.IsNullOrEmpty(content))
                if (content is System.Web.UI.Control) panel.ContentTemplateContainer.Controls.Add(content as System.Web.UI.Control);
                else panel.ContentTemplateContainer.Controls.Add(new LiteralControl(Util.AsText(content))); //只有这样，相当于使用页面的Literal控件，才可以使用异步UpdatePanel的invoke方式执行后台脚本
            // The current handler is cast to Page, so calling this outside a page request throws.
            if (((System.Web.UI.Page)System.Web.HttpContext.Current.Handler).IsPostBack) panel.Update(); //仅在页面回发(异步回发)时才进行Update
        }

        /// <summary>测试指定目录下jss用户是否具有写入权限</summary>
        /// <param name="path">要测试的目录路径</param>
        /// <returns>如果可写入返回真，否则返回假</returns>
        /// <remarks>copy文件、Wrod.Document.SaveAs和Excel.Workbook.SaveAs都是利用临时文件机制生成目标文件的：在目标目录下创建临时文件，写入数据，删除原文件，修改临时文件名为目标文件名。
        /// .Net中如果要写文件似乎就不管用，写文件只需要文件具有写入权限即可，与目录是否具有写入权限无关！
        /// /// 在使用File.Create方法创建文件时是具有写入权限的。</remarks>
        public static bool DirWritable(string path)
        {
            try
            {
                // The test copies the site's offlineFile.htm into the target folder, resets its
                // attributes so a read-only copy can still be deleted, then deletes it. Any
                // exception gives false, including a missing source file or no HttpContext.
                string testFile = Path.Combine(path, "WriteTest.htm"), offFile = HttpContext.Current.Server.MapPath("~/offlineFile.htm");
                System.IO.File.Copy(offFile, testFile, true);
                System.IO.File.SetAttributes(testFile, FileAttributes.Normal);
                System.IO.File.Delete(testFile);
                return true;
            }
            catch { return false; }
        }

        /// <summary>依默认布局定义取得当前用户适用的布局名称</summary>
        /// <param name="rules">布局定义</param>
        /// <param name="defaultName">默认布局</param>
        public static string GetDefaultLayout(List<DefaultLayoutRule> rules, string defaultName)
        {
            // A null or empty rule list returns defaultName at once.
            if (rules != null && rules.Count > 0)
            {
                string[] currUserR = My.Roles;//当前用户的一个或多个角色
                // Rules are tried from last to first, so a later matching rule wins over an
                // earlier one.
                for (int i = rules.Count - 1; i >= 0; i--) //倒序匹配
                {
                    DefaultLayoutRule rule = rules[i];
                    if (MatchRule(rule, currUserR)) return rule.DefaultLayout; 
                }
            }
            return defaultName;
        }

        /// <summary>判断当前用户是否在有应用指定模式的权限</summary>
        /// <param name="rule">布局规则</param>
        /// <param name="roles">当前用户拥有的角色数组</param>
        public static bool MatchRule(DefaultLayoutRule rule, string[] roles)
        {
            // ForMobile true makes the device check pass on mobile clients, false makes it pass on
            // desktop clients, and null turns the device check off.
            bool hasRole = rule.Roles != null && rule.Roles.Length > 0, hasMob = rule.ForMobile != null;//使用桌面角色还是移动角色控制
            bool isMob = hasMob && (rule.ForMobile.Value ? Util.IsMobile() : !Util.IsMobile());
            // A rule with neither roles nor a device setting never matches.
            if (!hasRole && !hasMob) return false; //不使用角色或移动角色限定
            if (hasRole)
            {
                if (hasMob)
                {
                    // And needs both the device check and the roles. Or needs either one. For
                    // example, with Or on a matching device the roles are not checked.
                    if (rule.MobOperator == LogicOperator.And)
                    {
                        if (isMob) return Users.InRoles(rule.Roles, roles);
                        else return false;
                    }
                    else
                    {
                        if (isMob) return true; else return Users.InRoles(rule.Roles, roles);
                    }
                }
            }
            else if (hasMob)
                return isMob;
            // Reached only for rules that have roles and no device setting.
            return Users.InRoles(rule.Roles, roles);
        }

        /// <summary>判断当前用户是否在有应用指定模式的权限</summary>
        /// <param name="rule">布局规则</param>
        /// <param name="objItem">目标数据项</param>
        /// <param name="roles">当前用户拥有的角色数组</param>
        public static bool MatchRule(DefaultLayoutRule rule, ObjItem objItem, string[] roles)
        {
            bool hasRole = rule.Roles != null && rule.Roles.Length > 0, hasMob = rule.ForMobile != null; //使用桌面角色还是移动角色控制
            bool isMob = hasMob && (rule.ForMobile.Value ? Util.IsMobile() : !Util.IsMobile());
            // When a Condition exists, the item filter is combined first with the roles through
            // Operator, then with the device check through MobOperator. For example, filter true,
            // roles combined with Or, And for mobile, on a desktop-only rule viewed from a phone
            // gives false.
            if (rule.Condition != null)
            {
                bool matched = Data.MatchFilter(objItem, rule.Condition);
                if (hasRole)
                    if (rule.Operator == LogicOperator.And) matched = matched && Users.InRoles(rule.Roles, roles);
                    else matched = matched || Users.InRoles(rule.Roles, roles);
                if (hasMob)
                    if (rule.MobOperator == LogicOperator.And) matched = matched ? isMob : false;
                    else matched = matched ? true : isMob;
                return matched;
            }
            // Without a Condition, the logic is the same as the overload without an item.
            if (!hasRole && !hasMob) return false; //不使用角色或移动角色限定
            if (hasRole)
            {
                if (hasMob)
                {
                    if (rule.MobOperator == LogicOperator.And)
                    {
                        if (isMob) return Users.InRoles(rule.Roles, roles);
                        else return false;
                    }
                    else
                    {
                        if (isMob) return true; else return Users.InRoles(rule.Roles, roles);
                    }
                }
            }
            else if (hasMob)
                return isMob;
            return Users.InRoles(rule.Roles, roles);
        }

        /// <summary>返回信息分类树。缓存2天，更新分类或权限配置时应清除缓存</summary>
        public static string getInfoTree()
        {
            // The entry is read through HttpContext.Cache and written through HttpRuntime.Cache,
            // which refer to the same application cache.
            string zTree = System.Web.HttpContext.Current.Cache["InfoCategories"] as string;
            if (zTree != null) return zTree;

            // The tree always has one root node. Its click shows all infos through an empty
            // category.
            zTreeNode[] nodes = new zTreeNode[1];
            zTreeNode root = new zTreeNode() { name = Sys.InfoCenterText, click = "return showInfos('');", open = true };
            string cat = Sys.InfoCategory;
            if (!string.IsNullOrEmpty(cat))
            {
                // Categories are separated by ASCII or full-width commas. Levels inside a category
                // are separated by '/'.
                string[] cats = cat.Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                var lv1 = new Dictionary<string, zTreeNode>();
                foreach (string c in cats)
                {
                    // Level-1 names come from the first segment after trimming slashes. Each
                    // level-1 name gets one node even when several categories share it.
                    string nt = c.Trim('/');
                    if (string.IsNullOrEmpty(nt)) continue;
                    nt = nt.Split('/')[0];
                    if (!lv1.ContainsKey(nt))
                    {
                        var item = new zTreeNode() { name = nt, click = "return showInfos('" + nt + "');" };
                        var lv2 = new Dictionary<string, zTreeNode>();
                        foreach (string _c in cats)
                        {
                            // For each level-1 name, all categories are scanned again for second
                            // and third segments. For example, "A/B/C" produces the nodes A, A/B
                            // and A/B/C. Segments past the third are ignored.
                            if (_c.StartsWith(nt + "/"))
                            {
                                string[] cs = _c.Split("/".ToArray(), StringSplitOptions.RemoveEmptyEntries);
                                if (cs.Length > 1)
                                {
                                    string n = cs[1];
                                    if (!lv2.ContainsKey(n))
                                    {
                                        var item2 = new zTreeNode() { name = n, click = "return showInfos('" + nt + "/" + n + "');" };
                                        var lv3 = new Dictionary<string, zTreeNode>();
                                        foreach (string _cc in cats)
                                        {
                                            if (_cc.StartsWith(nt + "/" + n + "/"))
                                            {
                                                string[] css = _cc.Split("/".ToArray(), StringSplitOptions.RemoveEmptyEntries);
                                                if (css.Length > 2)
                                                {
                                                    string nn = css[2];
                                                    if (!lv3.ContainsKey(nn))
                                                    {
                                                        var item3 = new zTreeNode() { name = nn, click = "return showInfos('" + nt + "/" + n + "/" + nn + "');" };
                                                        lv3.Add(nn, item3);
                                                    }
                                                }
                                            }
                                        }
                                        if (lv3.Count > 0) item2.children = new List<zTreeNode>(lv3.Values);
                                        lv2.Add(n, item2);
                                    }
                                }
                            }
                        }
                        if (lv2.Count > 0) item.children = new List<zTreeNode>(lv2.Values);
                        lv1.Add(nt, item);
                    }
                }
                if (lv1.Count > 0) root.children = new List<zTreeNode>(lv1.Values);
            }
            nodes[0] = root;
            var zt = Util.ToJson(nodes);
            // The JSON stays cached until it is unused for 2 days or removed explicitly.
            // NotRemovable keeps it from being dropped under memory pressure.
            HttpRuntime.Cache.Insert("InfoCategories", zt, null, DateTime.MaxValue, TimeSpan.FromDays(2), CacheItemPriority.NotRemovable, null);
            return zt;
        }

        /// <summary>用户登录的有关信息。包括系统访问记录日志等</summary>
        /// <param name="userName">登录的用户名</param>
        /// <param name="log">要记录的分析日志</param>
        public static void UserLogined(string userName, string log = "登录…")
        {
            var now = DateTime.Now;
            // The most recent login time is stored per user name, and a repeat login replaces the
            // earlier time.
            onlineUsers.AddOrUpdate(userName, now, (u, d) => now); //记录最近登录时间
            // Without a session, only onlineUsers and the operation log are updated.
            if (System.Web.HttpContext.Current.Session != null)
            {
                var ua = System.Web.HttpContext.Current.Request.UserAgent;//跟踪微信客户端不具备Session支持
                // Clients whose user agent contains MicroMessenger skip the cached login mark and
                // LoginTime. A missing user agent is treated like any other client.
                if (string.IsNullOrEmpty(ua) || ua.IndexOf("MicroMessenger", StringComparison.OrdinalIgnoreCase) <= -1)
                {//非微客户端
                    // The login mark slides for 8 hours and is kept until it is idle that long or
                    // removed explicitly.
                    // Mono's cache fails to replace an entry that has a sliding expiration, so the old mark goes first.
                    HttpRuntime.Cache.Remove(getLoginMark(userName));
                    HttpRuntime.Cache.Insert(getLoginMark(userName), now, null, DateTime.MaxValue, TimeSpan.FromHours(8), CacheItemPriority.NotRemovable, null);//缓存登录状态

                    System.Web.HttpContext.Current.Session["LoginTime"] = now;
                }
                // UserName is stored in the session for every client that has a session, whatever
                // its user agent.
                System.Web.HttpContext.Current.Session["UserName"] = userName;
            }
            // The log text defaults to "登录…" when the caller passes none.
            Users.OperaLog(userName, log);
        }
    }
}
