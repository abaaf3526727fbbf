/*
 * Carries out functions that an AI asks for and wraps each outcome in an AiCallRes. Reading
 * functions first pass getReadable for the template and the user's browse power. Then makeSetting
 * turns the AI's filter into a data setting that Data.GetObjIndexes uses to find the matching
 * records. Writing functions check the template and each field, and convert values by the field's
 * database type. Chart and report functions attach a generated definition to a cloned template and
 * render a snapshot image. Analysis and help functions send a JSON prompt to an AI app and block
 * until it replies. Field keys from the AI may be numeric field IDs or field names.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using velleno.Model;
using Dto = velleno.Dto;

namespace velleno
{
    /// <summary>
    /// AI 的函数调用：AI 对话页（aichat）与 AI 接口（api/ai）执行 AI 返回的函数，如取数、统计、添加和批量修改记录、
    /// 发送短信、邮件和通知、生成和分析图表报表、查找帮助。每个函数先查当前用户的权限，结果为 AiCallRes。
    /// </summary>
    public static class ai
    {
        /// <summary>
        /// Every AiCallRes in this class is built here. title usually carries the template's name,
        /// and url a page the caller can open.
        /// </summary>
        public static AiCallRes MakeCallResponse(bool success, string msg, Function func, string title = null, string url = null)
        {
            return new AiCallRes { function = func, success = success, msg = msg, title = title, url = url };
        }

        #region 取数和统计

        /// <summary>
        /// 取出符合条件的记录，缓存其索引，返回以指定视图查看它们的地址
        /// </summary>
        public static AiCallRes GetData(Args_getdata args)
        {
            string error;
            // getReadable returns null and sets error for an unknown template or missing browse
            // power, and that text becomes the reply.
            Templet t = getReadable(args.Tid, out error);
            if (t == null) return MakeCallResponse(false, error, Function.getdata);
            getData_setting setting = makeSetting(t, args.DtoFilter);
            List<ObjIndex> indexes = Data.GetObjIndexes(setting, false);
            if (indexes.Count == 0) return MakeCallResponse(false, "没有符合条件的记录！", Function.getdata, t.Name);
            // The found indexes are cached together with their setting. The reply carries the
            // address of the view chosen by args.View rather than the records themselves.
            Data.CacheObjIndexes(indexes, setting);
            return MakeCallResponse(true, "共 " + indexes.Count + " 条记录。", Function.getdata, t.Name, ui.getViewPage(args.View, true));
        }

        /// <summary>
        /// 统计指标：记录数、字段的统计值，或首条记录的字段值。不排序而有多条记录时，转为取数（function 为 getdata）。
        /// </summary>
        public static AiCallRes GetMetric(Args_getmetric args)
        {
            Dto.BoardMetric m = args.Metric;
            if (m == null) return MakeCallResponse(false, "缺少统计指标！", Function.getmetric);
            string error;
            Templet t = getReadable(m.Tid, out error);
            if (t == null) return MakeCallResponse(false, error, Function.getmetric);
            getData_setting setting = makeSetting(t, m.Filter);
            // An empty or unknown TargetField leaves target null. Count ignores it, Statistics
            // rejects it, and the default branch then describes the record by its identifying
            // string.
            Field target = string.IsNullOrEmpty(m.TargetField) ? null : Fields.getField(t.ID, m.TargetField);
            switch (m.ResultMode)
            {
                case QueryResultMode.Count:
                    return MakeCallResponse(true, t.Name + "：" + Data.GetObjIndexes(setting, false).Count + " 条记录", Function.getmetric, t.Name);
                case QueryResultMode.Statistics:
                    if (target == null) return MakeCallResponse(false, "无效的字段：" + m.TargetField, Function.getmetric);
                    // Compute defaults to sum. The cast goes through int, so the Dto enum and the
                    // model enum must keep matching numeric values.
                    ComputeFunction fun = (ComputeFunction)(int)(m.Compute ?? Dto.ComputeFunction.sum);
                    Dictionary<string, double> values = Data.ComputeFields(t, Power.getTempletPower(t.ID), setting, new List<string> { target.FieldName }, fun);
                    double v;
                    // If the field is missing from the result, TryGetValue leaves v at 0, so zero
                    // is reported.
                    values.TryGetValue(target.FieldName, out v);
                    return MakeCallResponse(true, target.Name + "（" + getComputeText(fun) + "）：" + Comm.getDoubleTxt(Convert.ToDecimal(v), Fields.getNumFormat(target), false), Function.getmetric, t.Name);
                // Any other mode picks one record. A single match is used as it is. Several
                // matches need Top1_By.SortBy to choose one; without it, the result is returned as
                // getdata so the caller can list them instead.
                default:
                    List<ObjIndex> indexes = Data.GetObjIndexes(setting, false);
                    if (indexes.Count == 0) return MakeCallResponse(true, "没有符合条件的记录！", Function.getmetric, t.Name);
                    Field sortBy = m.Top1_By == null || string.IsNullOrEmpty(m.Top1_By.SortBy) ? null : Fields.getField(t.ID, m.Top1_By.SortBy);
                    if (indexes.Count > 1 && sortBy == null) return MakeCallResponse(true, "匹配到多条记录。", Function.getdata, t.Name);
                    List<Field> fields = new List<Field>();
                    if (target != null) fields.Add(target);
                    // Only the target and sort fields are requested, and the sort field only once
                    // when it is also the target. When both are absent, null is passed in place of
                    // an empty list.
                    if (sortBy != null && sortBy != target) fields.Add(sortBy);
                    List<ObjItem> items = Data.getObjItemsByIndexes(t, indexes, fields.Count == 0 ? null : fields, true);
                    if (sortBy != null)
                    {
                        // Values compare through Comparer<object>.Default, so a record with no
                        // value (null) sorts first when ascending. Example: 5, null, 3 ascend as
                        // null, 3, 5, and Desc reverses this to 5, 3, null.
                        items.Sort((x, y) => Comparer<object>.Default.Compare(sortValue(x, sortBy), sortValue(y, sortBy)));
                        if (m.Top1_By.Direction == Dto.SortDirection.Desc) items.Reverse();
                    }
                    ObjItem first = items.FirstOrDefault();
                    if (first == null) return MakeCallResponse(true, "没有符合条件的记录！", Function.getmetric, t.Name);
                    // With no target, the reply names the record by its identifying string. In
                    // either case the url opens that record's detail page.
                    string text = target == null ? Data.getIdenString(t, first, true, true) : target.Name + "：" + Data.getValueString(target, sortValue(first, target));
                    return MakeCallResponse(true, text, Function.getmetric, t.Name, "detail.aspx?tid=" + t.ID + "&rid=" + first.ID);
            }
        }

        #endregion

        #region 添加和批量修改记录

        public static AiCallRes AddRecord(Args_addrecord args)
        {
            // This function checks the add power, not the browse power that getReadable checks.
            Templet t = Templets.getTempletById(args.Tid);
            if (t == null) return MakeCallResponse(false, "无效的模板 ID。", Function.addrecord);
            if (!Power.Addable(t.ID, false)) return MakeCallResponse(false, "没有该模板的添加记录权限！", Function.addrecord, t.Name);
            string user = Util.getUserName();
            ObjItem item = new ObjItem { TempletId = t.ID, Builder = user, LastMender = user };
            // A null Values adds a record with no field values. The first unknown key ends the
            // call before anything is saved.
            foreach (KeyValuePair<string, object> kv in args.Values ?? new Dictionary<string, object>())
            {
                Field f = getField(t.ID, kv.Key);
                if (f == null) return MakeCallResponse(false, "无效的字段：" + kv.Key, Function.addrecord, t.Name);
                // Text that does not convert to a number or date makes Convert throw inside
                // toFieldValue, and the exception propagates out of AddRecord.
                item.Data[f] = toFieldValue(f, kv.Value);
            }
            // The returned number is used as rid in the detail link.
            int rid = Data.saveObjItem(item, null, null, DateTime.Now);
            return MakeCallResponse(true, "已添加记录。", Function.addrecord, t.Name, "detail.aspx?tid=" + t.ID + "&rid=" + rid);
        }

        public static AiCallRes BatchUpdate(Args_batchupdate args)
        {
            Templet t = Templets.getTempletById(args.Tid);
            if (t == null) return MakeCallResponse(false, "无效的模板 ID。", Function.batchupdate);
            Filter filter = Templets.MapFilterByDto(args.DtoFilter, t.ID);
            // Without a mapped filter the call is refused, so every batch update carries a
            // condition.
            if (filter == null) return MakeCallResponse(false, "批量修改必须指定条件！", Function.batchupdate, t.Name);
            int count = 0;
            // Each field is written by its own Data.BatchUpdate call. An invalid key stops the
            // loop after the earlier fields have already been written.
            foreach (KeyValuePair<string, object> kv in args.Values ?? new Dictionary<string, object>())
            {
                Field f = getField(t.ID, kv.Key);
                if (f == null) return MakeCallResponse(false, "无效的字段：" + kv.Key, Function.batchupdate, t.Name);
                // count keeps the largest per-field result. Example: updating two fields over the
                // same 10 records reports 10, not 20.
                count = Math.Max(count, Data.BatchUpdate(f, toFieldValue(f, kv.Value), filter, false));
            }
            Users.OperaLog("AI 批量修改《" + t.Name + "》的 " + count + " 条记录");
            return MakeCallResponse(true, "已更新 " + count + " 条记录。", Function.batchupdate, t.Name);
        }

        /// <summary>
        /// 批量修改将涉及的记录数
        /// </summary>
        public static int CountBatchUpdate(Args_batchupdate args)
        {
            // An unknown template or a missing filter gives 0, the same cases in which BatchUpdate
            // refuses to run.
            Templet t = Templets.getTempletById(args.Tid);
            Filter filter = t == null ? null : Templets.MapFilterByDto(args.DtoFilter, t.ID);
            if (filter == null) return 0;
            return Data.GetObjIndexes(new getData_setting(GettingDataWay.ByFilter, filter), false).Count;
        }

        public static string BuildBatchUpdateDetail(Args_batchupdate args)
        {
            Templet t = Templets.getTempletById(args.Tid);
            if (t == null) return "";
            // Builds HTML lines joined by <br />, and names and values from the AI pass through
            // Util.ToHtml.
            StringBuilder sb = new StringBuilder("<b>修改：</b>" + Util.ToHtml(t.Name));
            if (args.DtoFilter != null && args.DtoFilter.Filters != null)
                foreach (Dto.FilterCondition c in args.DtoFilter.Filters)
                {
                    Field f = getField(t.ID, c.Field);
                    // An unknown field key is shown as given rather than dropped. Value2 is shown
                    // as the end of a range only when it is present.
                    sb.Append("<br /><b>条件：</b>" + Util.ToHtml(f == null ? c.Field : f.Name) + " " + c.Operator + " " + Util.ToHtml(c.Value) + (string.IsNullOrEmpty(c.Value2) ? "" : " ~ " + Util.ToHtml(c.Value2)));
                }
            foreach (KeyValuePair<string, object> kv in args.Values ?? new Dictionary<string, object>())
            {
                Field f = getField(t.ID, kv.Key);
                sb.Append("<br />" + Util.ToHtml(f == null ? kv.Key : f.Name) + "：" + Util.ToHtml(Util.AsText(kv.Value)));
            }
            return sb.ToString();
        }

        #endregion

        #region 短信、邮件和通知

        public static AiCallRes SendSms(Args_sendsms args)
        {
            if (!Sys.SmsSetting.Enabled) return MakeCallResponse(false, "系统未启用短信功能！", Function.sendsms);
            // Sending is asynchronous, so success only means the task was submitted.
            SmsTask.AsynSendSms(args.ToNumbers, args.Content, Util.getUserName());
            return MakeCallResponse(true, "短信已提交发送。", Function.sendsms);
        }

        public static AiCallRes SendSmsByData(Args_sendsmsbydata args)
        {
            if (!Sys.SmsSetting.Enabled) return MakeCallResponse(false, "系统未启用短信功能！", Function.sendsmsbydata);
            return SendByData(args.Tid, args.DtoFilter, args.PhoneField, null, args.Content, NotifyWay.Sms, Function.sendsmsbydata);
        }

        public static AiCallRes SendMail(Args_sendmail args)
        {
            if (!Sys.SmtpInfo.IsValid) return MakeCallResponse(false, "系统尚未设置有效的电子邮件发送设置！", Function.sendmail);
            // The AI's Markdown content is rendered to HTML before the mail is queued.
            MailTask.AsynSend(args.ToEmails, Ais.RenderReply(args.Content, ReplyFormat.markdown), args.Subject, Util.getUserName());
            return MakeCallResponse(true, "邮件已提交发送。", Function.sendmail);
        }

        public static AiCallRes SendMailByData(Args_sendmailbydata args)
        {
            if (!Sys.SmtpInfo.IsValid) return MakeCallResponse(false, "系统尚未设置有效的电子邮件发送设置！", Function.sendmailbydata);
            return SendByData(args.Tid, args.DtoFilter, args.EmailField, args.Subject, Ais.RenderReply(args.Content, ReplyFormat.markdown), NotifyWay.Email, Function.sendmailbydata);
        }

        static AiCallRes SendByData(int tid, Dto.Filter dtoFilter, string toFieldName, string subject, string content, NotifyWay way, Function func)
        {
            string error;
            Templet t = getReadable(tid, out error);
            if (t == null) return MakeCallResponse(false, error, func);
            Field toField = getField(t.ID, toFieldName);
            if (toField == null) return MakeCallResponse(false, "无效的字段：" + toFieldName, func, t.Name);
            getData_setting setting = makeSetting(t, dtoFilter);
            // The count comes from a query run before Reminds.Send, which receives the setting
            // rather than these indexes. The reported number is the match count at that moment.
            int count = Data.GetObjIndexes(setting, false).Count;
            if (count == 0) return MakeCallResponse(false, "没有符合条件的记录！", func, t.Name);
            Reminds.Send(t, setting, content, subject, null, Users.getCurrentUser(), way, toField);
            return MakeCallResponse(true, "已向 " + count + " 条记录的“" + toField.Name + "”提交发送。", func, t.Name);
        }

        /// <summary>
        /// 按指定的方式（站内消息、邮件、短信、微信、飞书）通知一些用户
        /// </summary>
        public static AiCallRes SendNotify(Args_sendnotify args)
        {
            Dictionary<string, int> users = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            // Names may be separated by ASCII or full-width commas or semicolons, or by spaces.
            // Each name is mapped through Users.getUserName, falling back to the name itself, and
            // must exist in Membership. The first unknown name fails the whole call.
            foreach (string name in (args.ToUsers ?? "").Split(new[] { ',', '，', ';', '；', ' ' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string user = Util.NoneAs(Users.getUserName(name.Trim()), name.Trim());
                if (System.Web.Security.Membership.GetUser(user) == null) return MakeCallResponse(false, "找不到用户“" + name + "”！", Function.sendnotify);
                // The dictionary ignores case, so names differing only in case collapse into one
                // entry and the reported count is of distinct users.
                users[user] = 0;
            }
            if (users.Count == 0) return MakeCallResponse(false, "没有指定接收通知的用户！", Function.sendnotify);
            if (args.Way == NotifyWay.None) return MakeCallResponse(false, "没有指定通知方式！", Function.sendnotify);
            string subject = Util.NoneAs(args.Subject, "通知");
            string html = Ais.RenderReply(args.Content, ReplyFormat.markdown);
            // The rendered HTML fills both HTML slots of RemindContent, and the raw content fills
            // both text slots.
            Reminds.Notify(args.Way, new RemindTo(users), subject, new RemindContent(subject, args.Content, html, html, args.Content), null, Util.getUserName());
            return MakeCallResponse(true, "已通知 " + users.Count + " 位用户。", Function.sendnotify);
        }

        #endregion

        #region 图表、报表和分析

        public static AiCallRes MakeChart(Args_makechart args)
        {
            return MakeSnapshot(args.Chart == null ? 0 : args.Chart.Tid, args.Chart == null ? null : args.Chart.Filter, Incident.Chart, t => toChart(t, args.Chart), Function.makechart);
        }

        public static AiCallRes MakeReport(Args_makereport args)
        {
            return MakeSnapshot(args.Report == null ? 0 : args.Report.Tid, args.Report == null ? null : args.Report.Filter, Incident.Report, t => toReport(t, args.Report), Function.makereport);
        }

        /// <summary>
        /// 把 AI 给出的图表或报表挂在模板的一份副本上，画出符合条件的记录的快照
        /// </summary>
        static AiCallRes MakeSnapshot(int tid, Dto.Filter dtoFilter, Incident incident, Func<Templet, string> attach, Function func)
        {
            string error;
            Templet t = getReadable(tid, out error);
            if (t == null) return MakeCallResponse(false, error, func);
            // attach adds the definition to the object returned by Util.FullClone, not to t. The
            // snapshot is then drawn from that object, using the name that attach returns.
            Templet copy = Util.FullClone(t);
            string name = attach(copy);
            string image = Data.getSnapshot(copy, Templets.MapFilterByDto(dtoFilter, t.ID), incident, name);
            // A result that does not start with data: is taken as error text and returned as the
            // message. Otherwise it is an inline image URI placed in an img tag.
            if (!image.StartsWith("data:")) return MakeCallResponse(false, image, func, name);
            return MakeCallResponse(true, "<img src=\"" + image + "\" alt=\"" + Util.ToHtml(name) + "\" />", func, name);
        }

        static string toChart(Templet t, Dto.AiChart c)
        {
            // An unknown axis key is kept as given. Only the first value field becomes FieldY. The
            // function defaults to sum when value fields are given, and to count otherwise.
            Chart chart = new Chart
            {
                Name = Util.NoneAs(c.Title, t.Name),
                FieldX = getFieldName(t.ID, c.GroupField),
                FieldY = Util.Have(c.ValueFields) ? getFieldName(t.ID, c.ValueFields[0]) : null,
                ComputeFunction = (ComputeFunction)(int)(c.Compute ?? (Util.Have(c.ValueFields) ? Dto.ComputeFunction.sum : Dto.ComputeFunction.count)),
            };
            // A missing chart setting or chart list is created first so that Add cannot meet a
            // null.
            if (t.ViewSetting.ChartSetting == null) t.ViewSetting.ChartSetting = new ChartSetting();
            if (t.ViewSetting.ChartSetting.Charts == null) t.ViewSetting.ChartSetting.Charts = new List<Chart>();
            t.ViewSetting.ChartSetting.Charts.Add(chart);
            return chart.Name;
        }

        static string toReport(Templet t, Dto.AiReport r)
        {
            Report report = new Report
            {
                Name = Util.NoneAs(r.Title, t.Name),
                Title = r.Title,
                TempletID = t.ID,
                ComputeFunction = (ComputeFunction)(int)(r.Compute ?? Dto.ComputeFunction.sum),
                ShowCount = r.ShowCount ?? true,
                ShowDetail = r.ShowDetail ?? false,
                Except = r.Except,
            };
            // Each AI group becomes a ReportGroup keyed by field name. ViewFields stays unset when
            // no fields are given.
            report.Groups = (r.Groups ?? new List<Dto.AiReportGroup>()).ConvertAll(g => new ReportGroup { GroupBy = getFieldName(t.ID, g.Field) });
            if (Util.Have(r.Fields))
            {
                report.ViewFields = new System.Collections.Specialized.StringCollection();
                foreach (string f in r.Fields) report.ViewFields.Add(getFieldName(t.ID, f));
            }
            if (t.ViewSetting.ReportSetting == null) t.ViewSetting.ReportSetting = new ReportSetting();
            if (t.ViewSetting.ReportSetting.Reports == null) t.ViewSetting.ReportSetting.Reports = new List<Report>();
            t.ViewSetting.ReportSetting.Reports.Add(report);
            return report.Name;
        }

        public static AiCallRes AnalyzeChart(Args_analyzechart args, int msgid)
        {
            return Analyze(args.AppID, args.Chart == null ? 0 : args.Chart.Tid, () => AiStats.BuildChartDataForAi(args.Chart), args.Question, "图表", Function.analyzechart);
        }

        public static AiCallRes AnalyzeReport(Args_analyzereport args, int msgid)
        {
            return Analyze(args.AppID, args.Report == null ? 0 : args.Report.Tid, () => AiStats.BuildReportDataForAi(args.Report), args.Question, "报表", Function.analyzereport);
        }

        static AiCallRes Analyze(string appId, int tid, Func<object> buildData, string question, string kind, Function func)
        {
            string error;
            Templet t = getReadable(tid, out error);
            if (t == null) return MakeCallResponse(false, error, func);
            // When the requested app is not found, the default app is used.
            AiApp app = Sys.Ai.getApp(appId) ?? Sys.Ai.getApp(Sys.Ai.DefaultApp);
            if (app == null) return MakeCallResponse(false, "未找到 AI 应用！", func);
            var context = new AiContext
            {
                SystemPrompt = "你是数据分析助手。根据给出的" + kind + "数据（JSON）回答用户的问题，用简体中文，简明扼要，可用 Markdown。",
                Prompt = "问题：" + Util.NoneAs(question, "请分析这些数据。") + "\n数据：" + Util.ToJson(buildData(), false)
            };
            // Task.Run with .Result blocks this call until the AI replies. A failure inside
            // CallAsync arrives here as an AggregateException.
            string reply = System.Threading.Tasks.Task.Run(() => Ais.CallAsync(app, context)).Result;
            Ais.SpendTryTimes();
            return MakeCallResponse(true, Ais.RenderReply(reply, ReplyFormat.markdown), func, t.Name);
        }

        /// <summary>
        /// 从帮助知识库中查找与问题相关的段落，由 AI 据以作答
        /// </summary>
        public static AiCallRes SearchHelp(Args_searchhelp args, int msgid)
        {
            // The search uses Query, falling back to Question. The prompt asks Question, falling
            // back to Query.
            HelpSearchResult found = HelpKnowledge.Search(Util.NoneAs(args.Query, args.Question), args.ActiveUrl, args.ActiveContent);
            // An error fails the call only when no snippets were found. With snippets, the whole
            // result, error included, is sent to the AI.
            if (!string.IsNullOrEmpty(found.error) && !Util.Have(found.snippets)) return MakeCallResponse(false, found.error, Function.searchhelp);
            AiApp app = Sys.Ai.getApp(args.AppID) ?? Sys.Ai.getApp(Sys.Ai.DefaultApp);
            if (app == null) return MakeCallResponse(false, "未找到 AI 应用！", Function.searchhelp);
            var context = new AiContext
            {
                SystemPrompt = "你是本系统的技术客服。只根据给出的帮助资料（JSON）回答用户的问题，用简体中文，可用 Markdown；资料中没有的，如实说明。",
                Prompt = "问题：" + Util.NoneAs(args.Question, args.Query) + "\n帮助资料：" + Util.ToJson(found, false)
            };
            string reply = System.Threading.Tasks.Task.Run(() => Ais.CallAsync(app, context)).Result;
            Ais.SpendTryTimes();
            return MakeCallResponse(true, Ais.RenderReply(reply, ReplyFormat.markdown), Function.searchhelp, "帮助");
        }

        /// <summary>
        /// 供 AI 分析的统计数据：按分组字段归类符合条件的记录，求各值字段的统计值
        /// </summary>
        public static class AiStats
        {
            public static object BuildChartDataForAi(Dto.AiChart chart)
            {
                if (chart == null) throw new Exception("缺少图表参数！");
                // Uses the same default as toChart: sum with value fields, count without.
                var fun = (ComputeFunction)(int)(chart.Compute ?? (Util.Have(chart.ValueFields) ? Dto.ComputeFunction.sum : Dto.ComputeFunction.count));
                return new { title = chart.Title, rows = Group(chart.Tid, chart.Filter, new List<string> { chart.GroupField }, chart.ValueFields, fun) };
            }

            public static object BuildReportDataForAi(Dto.AiReport report)
            {
                if (report == null) throw new Exception("缺少报表参数！");
                var fun = (ComputeFunction)(int)(report.Compute ?? Dto.ComputeFunction.sum);
                var groups = (report.Groups ?? new List<Dto.AiReportGroup>()).ConvertAll(g => g.Field);
                return new { title = report.Title, rows = Group(report.Tid, report.Filter, groups, report.Fields, fun) };
            }

            static List<Dictionary<string, object>> Group(int tid, Dto.Filter dtoFilter, List<string> groupNames, List<string> valueNames, ComputeFunction fun)
            {
                string error;
                Templet t = getReadable(tid, out error);
                if (t == null) throw new Exception(error);
                // An unknown group or value field throws. The caller receives the message only
                // through the exception.
                List<Field> groups = groupNames.ConvertAll(n => getField(tid, n) ?? throw new Exception("无效的字段：" + n));
                List<Field> values = (valueNames ?? new List<string>()).ConvertAll(n => getField(tid, n) ?? throw new Exception("无效的字段：" + n));
                List<ObjIndex> indexes = Data.GetObjIndexes(makeSetting(t, dtoFilter), false);
                // The items are loaded only when something matched, and only the union of group
                // and value fields is requested.
                List<ObjItem> items = indexes.Count == 0 ? new List<ObjItem>() : Data.getObjItemsByIndexes(t, indexes, groups.Concat(values).Distinct().ToList(), true);
                var rows = new List<Dictionary<string, object>>();
                // The group key joins the display strings of the group fields with " / ", for
                // example "North / Retail". Groups keep the order in which their first record
                // appears in items.
                foreach (var g in items.GroupBy(item => string.Join(" / ", groups.ConvertAll(f => Data.getValueString(f, sortValue(item, f))))))
                {
                    var row = new Dictionary<string, object> { { "分组", g.Key }, { "记录数", g.Count() } };
                    foreach (Field f in values)
                    {
                        List<double> nums = g.Select(item => sortValue(item, f)).Where(Util.NotNull).Select(v => Convert.ToDouble(v)).ToList();
                        // Null values are dropped before computing, and a group with no values
                        // gives 0. count counts only non-null values. Any function other than avg,
                        // max, min and count is computed as a sum. Example: 2, null, 4 give avg 3,
                        // count 2 and sum 6.
                        row[f.Name] = nums.Count == 0 ? 0 : fun == ComputeFunction.avg ? nums.Average() : fun == ComputeFunction.max ? nums.Max()
                            : fun == ComputeFunction.min ? nums.Min() : fun == ComputeFunction.count ? nums.Count : nums.Sum();
                    }
                    rows.Add(row);
                }
                return rows;
            }
        }

        #endregion

        #region 辅助

        /// <summary>
        /// 当前用户可浏览的模板；否则为 null，error 说明原因
        /// </summary>
        static Templet getReadable(int tid, out string error)
        {
            error = null;
            Templet t = Templets.getTempletById(tid);
            if (t == null) { error = "无效的模板 ID。"; return null; }
            TempletPower tp = Power.getTempletPower(tid);
            // The template must be Visible and have a MainPower other than None.
            if (!tp.Visible || tp.MainPower == OperatePower.None) { error = "没有该模板的浏览权限！"; return null; }
            return t;
        }

        static getData_setting makeSetting(Templet t, Dto.Filter dtoFilter)
        {
            Filter f = Templets.MapFilterByDto(dtoFilter, t.ID);
            // Without a mapped filter, all records of the template are taken. The description
            // falls back from the filter's name to the template's name, and the template's default
            // sort is always set.
            getData_setting setting = f == null ? new getData_setting(GettingDataWay.ByTid, t.ID) : new getData_setting(GettingDataWay.ByFilter, f) { Description = f.Name };
            setting.SortSetting = Templets.getDefaultSort(t.ID);
            if (string.IsNullOrEmpty(setting.Description)) setting.Description = t.Name;
            return setting;
        }

        /// <summary>
        /// 以字段 ID 或字段名指定的字段
        /// </summary>
        static Field getField(int tid, string key)
        {
            if (string.IsNullOrWhiteSpace(key)) return null;
            int fid;
            // A numeric key is taken as a field ID and must belong to this template. Otherwise the
            // key is looked up as a field name. Example: "12" finds field 12 only when its
            // TempletId equals tid, and a field whose name is "12" is never found.
            if (int.TryParse(key, out fid))
            {
                Field f = Fields.getFieldById(fid);
                return f != null && f.TempletId == tid ? f : null;
            }
            return Fields.getField(tid, key);
        }

        static string getFieldName(int tid, string key)
        {
            Field f = getField(tid, key);
            // An unknown key passes through unchanged.
            return f == null ? key : f.FieldName;
        }

        static object sortValue(ObjItem item, Field f)
        {
            object v;
            // Returns null both for a missing field and for a value that Util.NotNull rejects, so
            // callers treat the two cases alike.
            return item.Data.TryGetValue(f, out v) && Util.NotNull(v) ? v : null;
        }

        /// <summary>
        /// AI 给出的值按字段的数据库类型转换；空文本为空值
        /// </summary>
        static object toFieldValue(Field f, object value)
        {
            string text = Util.AsText(value);
            // Null or empty text becomes DBNull, which clears the field.
            if (string.IsNullOrEmpty(text)) return DBNull.Value;
            switch (Fields.getDbtype(f))
            {
                case System.Data.DbType.Decimal:
                case System.Data.DbType.Double:
                case System.Data.DbType.Int32:
                    // Int32 fields also receive a decimal value.
                    return Convert.ToDecimal(text);
                case System.Data.DbType.DateTime:
                    return Convert.ToDateTime(text);
                case System.Data.DbType.Boolean:
                    // Only "1", "是" or "true" in any case gives true; every other text gives
                    // false.
                    return text == "1" || text == "是" || string.Equals(text, "true", StringComparison.OrdinalIgnoreCase);
                default:
                    return text;
            }
        }

        static string getComputeText(ComputeFunction fun)
        {
            switch (fun)
            {
                case ComputeFunction.avg: return "平均值";
                case ComputeFunction.max: return "最大值";
                case ComputeFunction.min: return "最小值";
                case ComputeFunction.count: return "计数";
                // Any other function is labelled as a total.
                default: return "合计";
            }
        }

        #endregion
    }
}
