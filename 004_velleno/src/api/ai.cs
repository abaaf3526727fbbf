/*
 * Exposes one POST endpoint through which an AI client calls named functions: query records,
 * compute a metric, build chart or report data, add a record, or send notifications, SMS and mail.
 * Post reads the JSON body, TryGetCall resolves the function and its argument object, ValidateCall
 * checks fields and template permissions, and ExecuteCall maps the arguments into request objects
 * for the ai helpers. For getdata, the matched record indexes are kept in a static per-user cache
 * under a short query id, so later pages are served by that id from the same result set without
 * running the query again.
 */
using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Web;
using System.Web.Http;
using Newtonsoft.Json.Linq;
using velleno.Model;

namespace velleno.api
{
    [MyCorsPolicy]
    [PreventReplay]
    [Compression]
    public class AiController : ApiController
    {
        /// <summary>
        /// Shared by all requests and users. Keys are query ids compared case-insensitively, and
        /// each entry records its owner so lookups by another user fail.
        /// </summary>
        static readonly ConcurrentDictionary<string, AiDataQueryCache> AiDataQueries = new ConcurrentDictionary<string, AiDataQueryCache>(StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// Sliding lifetime: an entry expires 30 minutes after its last successful lookup, not 30
        /// minutes after it was created.
        /// </summary>
        private const int AiDataQueryCacheMinutes = 30;

        /// <summary>
        /// Every outcome, including validation errors and exceptions, is returned with HTTP 200 and
        /// an error code in the body, so clients must check the code rather than the status. The
        /// function route value is only a fallback for bodies that do not name the function
        /// themselves.
        /// </summary>
        public HttpResponseMessage Post(string function = null)
        {
            // A non-null response means the caller lacks access, and it is returned as is.
            HttpResponseMessage power = Helper.CheckPower(this);
            if (power != null) return power;
            // A trial licence with no tries left is refused before the body is even read.
            if (Sys.Ai.License == AiLicenseType.试用 && Sys.Ai.TryTimes < 1) return Helper.getResponse(this, ErrCode.操作失败, "系统 AI 功能试用额度已用完，请购买授权以解除限制！", HttpStatusCode.OK);

            try
            {
                Function call;
                JObject args;
                if (!TryGetCall(ReadBody(), function, out call, out args)) return Helper.getResponse(this, ErrCode.调用方法或参数错误, "无效的函数调用。", HttpStatusCode.OK);
                string error = ValidateCall(call, args);
                // Three messages are matched by their text to pick the error code, so rewording
                // any of them in the validators changes the code returned.
                if (!string.IsNullOrEmpty(error)) return Helper.getResponse(this, error == "无效的模板 ID。" ? ErrCode.找不到指定的定义 : error.EndsWith("没有该模板的浏览权限！") || error.EndsWith("没有该模板的添加记录权限！") ? ErrCode.没有权限 : ErrCode.调用方法或参数错误, error, HttpStatusCode.OK);

                // Missing-parameter exceptions from RequiredString and ParseNotifyWay, and any
                // failure inside the ai helpers, end in the catch below. They become an
                // operation-failed response carrying the exception message.
                object res = ExecuteCall(call, args);
                // A try is spent after every call that returns normally, whether or not its result
                // reports success. A call that throws spends nothing.
                Ais.SpendTryTimes();
                return Helper.getResponse(this, res, null, HttpStatusCode.OK);
            }
            catch (Exception ex)
            {
                return Helper.getResponse(this, ErrCode.操作失败, ex.Message, System.Net.HttpStatusCode.OK);
            }
        }

        /// <summary>
        /// Rewinds the stream when it is seekable, so reading starts at the first byte even if it
        /// was read before, and decodes it with the request's declared encoding. A blank body gives
        /// an empty object, while malformed JSON throws and is reported by Post.
        /// </summary>
        static JObject ReadBody()
        {
            Stream stream = HttpContext.Current.Request.InputStream;
            if (stream.CanSeek) stream.Position = 0;
            byte[] buffer = new byte[stream.Length];
            stream.Read(buffer, 0, buffer.Length);
            string body = HttpContext.Current.Request.ContentEncoding.GetString(buffer);
            return string.IsNullOrWhiteSpace(body) ? new JObject() : JObject.Parse(body);
        }

        /// <summary>
        /// Accepts three body shapes. The first is {"function_call":{"name":..,"arguments":{..}}}.
        /// The second is a flat object with "arguments" and a name under "name", "function" or
        /// "functionName". Any other object is used whole as the arguments, and the name then comes
        /// from the route. For example, "get_data" or "Get-Data" both normalise to "getdata" and
        /// parse case-insensitively to Function.getdata. The method returns false for a blank name,
        /// an unknown name, or Function.none.
        /// </summary>
        static bool TryGetCall(JObject body, string function, out Function func, out JObject args)
        {
            func = Function.none;
            args = body ?? new JObject();
            string name = function;
            JToken callToken;
            // Only an object-valued function_call is used. Any other value falls through to the
            // next shapes.
            if (body != null && body.TryGetValue("function_call", StringComparison.OrdinalIgnoreCase, out callToken) && callToken is JObject call)
            {
                name = Util.Get<string>(call, "name");
                args = Util.Get<JObject>(call, "arguments") ?? new JObject();
            }
            else if (body != null && body.TryGetValue("arguments", StringComparison.OrdinalIgnoreCase, out JToken argsToken))
            {
                name = Util.Get<string>(body, "name", "function", "functionName") ?? function;
                args = argsToken as JObject ?? new JObject();
            }

            name = (name ?? "").Trim().Replace("_", "").Replace("-", "");
            return !string.IsNullOrEmpty(name) && Enum.TryParse(name, true, out func) && func != Function.none;
        }

        /// <summary>
        /// Each branch reads the same keys and aliases that ValidateCall checked, so the two
        /// switches must be changed together. Required text goes through RequiredString, which
        /// throws instead of returning an error result.
        /// </summary>
        static AiCallRes ExecuteCall(Function func, JObject arg)
        {
            switch (func)
            {
                case Function.getdata:
                    return GetDataForApi(arg);
                case Function.getmetric:
                    // The metric may be nested under "metric" or be the argument object itself.
                    Dto.BoardMetric metric = Util.Get<Dto.BoardMetric>(arg, "metric", "Metric") ?? arg.ToObject<Dto.BoardMetric>();
                    return ai.GetMetric(new Args_getmetric { Metric = metric });
                case Function.analyzechart:
                    return AnalyzeChartForApi(arg);
                case Function.analyzereport:
                    return AnalyzeReportForApi(arg);
                case Function.addrecord:
                    Args_addrecord addRecord = new Args_addrecord();
                    addRecord.Tid = Util.Get<int>(arg, "tid", "Tid");
                    // The values are accepted under any of three keys, the same ones ValidateCall
                    // checks for addrecord.
                    addRecord.Values = Util.Get<Dictionary<string, object>>(arg, "values", "fields", "data");
                    return ai.AddRecord(addRecord);
                case Function.sendnotify:
                    Args_sendnotify notify = new Args_sendnotify();
                    notify.ToUsers = RequiredString(arg, "toUsers");
                    notify.Subject = Util.Get<string>(arg, "subject");
                    notify.Content = RequiredString(arg, "content");
                    // The way string may combine several notify ways; see ParseNotifyWay.
                    notify.Way = ParseNotifyWay(RequiredString(arg, "way"));
                    return ai.SendNotify(notify);
                case Function.sendsms:
                    Args_sendsms sms = new Args_sendsms();
                    sms.ToNumbers = RequiredString(arg, "toNumbers");
                    sms.Content = RequiredString(arg, "content");
                    return ai.SendSms(sms);
                case Function.sendsmsbydata:
                    Args_sendsmsbydata smsByData = new Args_sendsmsbydata();
                    smsByData.Tid = Util.Get<int>(arg, "tid", "Tid");
                    smsByData.DtoFilter = Util.Get<Dto.Filter>(arg, "filter", "Filter");
                    smsByData.PhoneField = RequiredString(arg, "phonefield", "phoneField");
                    smsByData.Content = RequiredString(arg, "content");
                    return ai.SendSmsByData(smsByData);
                case Function.sendmail:
                    Args_sendmail mail = new Args_sendmail();
                    mail.ToEmails = RequiredString(arg, "toEmails");
                    mail.Subject = RequiredString(arg, "subject");
                    mail.Content = RequiredString(arg, "content");
                    return ai.SendMail(mail);
                case Function.sendmailbydata:
                    Args_sendmailbydata mailByData = new Args_sendmailbydata();
                    mailByData.Tid = Util.Get<int>(arg, "tid", "Tid");
                    mailByData.DtoFilter = Util.Get<Dto.Filter>(arg, "filter", "Filter");
                    mailByData.EmailField = RequiredString(arg, "emailfield", "emailField");
                    mailByData.Subject = RequiredString(arg, "subject");
                    mailByData.Content = RequiredString(arg, "content");
                    return ai.SendMailByData(mailByData);
                default:
                    // A function with no branch returns an unsuccessful result rather than
                    // throwing.
                    return ai.MakeCallResponse(false, "未支持的 AI 函数调用：" + func.ToString(), func, null, null);
            }
        }

        /// <summary>
        /// Wraps the raw output of BuildChartDataForAi with success set. A failure while building
        /// the data surfaces as an exception caught in Post.
        /// </summary>
        static AiCallRes AnalyzeChartForApi(JObject arg)
        {
            Dto.AiChart chart = Util.Get<Dto.AiChart>(arg, "chart", "Chart") ?? arg.ToObject<Dto.AiChart>();
            object data = ai.AiStats.BuildChartDataForAi(chart);
            return new AiStatsCallRes { function = Function.analyzechart, success = true, msg = "已生成图表分析数据。", analysisData = data };
        }

        static AiCallRes AnalyzeReportForApi(JObject arg)
        {
            Dto.AiReport report = Util.Get<Dto.AiReport>(arg, "report", "Report") ?? arg.ToObject<Dto.AiReport>();
            object data = ai.AiStats.BuildReportDataForAi(report);
            return new AiStatsCallRes { function = Function.analyzereport, success = true, msg = "已生成报表分析数据。", analysisData = data };
        }

        /// <summary>
        /// Returns null when the call is acceptable, otherwise a message for the user. Each case
        /// collects the template id and filter that the call touches. When a template id was found,
        /// the method then checks permission (add for addrecord, read for the others) and that
        /// every filter condition names an existing field. sendnotify, sendsms and sendmail have no
        /// case, so tid stays 0 and they pass without checks here.
        /// </summary>
        static string ValidateCall(Function func, JObject arg)
        {
            int tid = 0;
            Dto.Filter filter = null;

            switch (func)
            {
                case Function.getdata:
                    // A paging call that carries a queryId skips the tid check, because
                    // GetDataForApi takes the template from the cached query.
                    if (string.IsNullOrWhiteSpace(Util.Get<string>(arg, "queryId", "queryid")))
                    {
                        tid = Util.Get<int>(arg, "tid", "Tid");
                        if (tid <= 0) return "缺失必备参数: tid";
                        filter = Util.Get<Dto.Filter>(arg, "filter", "Filter");
                    }
                    break;
                case Function.getmetric:
                    Dto.BoardMetric metric = Util.Get<Dto.BoardMetric>(arg, "metric", "Metric") ?? arg.ToObject<Dto.BoardMetric>();
                    if (metric == null || metric.Tid <= 0) return "缺失必备参数: metric.Tid";
                    tid = metric.Tid;
                    filter = metric.Filter;
                    // Only Count mode may leave the target field empty.
                    if (metric.ResultMode != QueryResultMode.Count && string.IsNullOrWhiteSpace(metric.TargetField))
                        return "缺失必备参数: metric.TargetField";
                    if (!string.IsNullOrWhiteSpace(metric.TargetField) && Fields.getField(tid, metric.TargetField) == null)
                        return "无效的字段: " + metric.TargetField;
                    if (metric.Top1_By != null && !string.IsNullOrWhiteSpace(metric.Top1_By.SortBy) && Fields.getField(tid, metric.Top1_By.SortBy) == null)
                        return "无效的字段: " + metric.Top1_By.SortBy;
                    break;
                case Function.analyzechart:
                    Dto.AiChart chart = Util.Get<Dto.AiChart>(arg, "chart", "Chart") ?? arg.ToObject<Dto.AiChart>();
                    if (chart == null || chart.Tid <= 0) return "缺失必备参数: chart.Tid";
                    tid = chart.Tid;
                    filter = chart.Filter;
                    break;
                case Function.analyzereport:
                    Dto.AiReport report = Util.Get<Dto.AiReport>(arg, "report", "Report") ?? arg.ToObject<Dto.AiReport>();
                    if (report == null || report.Tid <= 0) return "缺失必备参数: report.Tid";
                    tid = report.Tid;
                    filter = report.Filter;
                    break;
                case Function.addrecord:
                    tid = Util.Get<int>(arg, "tid", "Tid");
                    if (tid <= 0) return "缺失必备参数: tid";
                    Dictionary<string, object> values = Util.Get<Dictionary<string, object>>(arg, "values", "fields", "data");
                    if (values == null || values.Count == 0) return "缺失必备参数: values";
                    // Keys may be numeric field ids or field names. An id that belongs to another
                    // template is treated as unknown; for example, key "12" naming field 12 of a
                    // different template gives the invalid-field message.
                    foreach (string key in values.Keys)
                    {
                        Field field = null;
                        int fid;
                        if (int.TryParse(key, out fid)) { field = Fields.getFieldById(fid); if (field != null && field.TempletId != tid) field = null; }
                        else field = Fields.getField(tid, key);
                        if (field == null) return "无效的字段: " + key;
                    }
                    break;
                case Function.sendsmsbydata:
                    tid = Util.Get<int>(arg, "tid", "Tid");
                    filter = Util.Get<Dto.Filter>(arg, "filter", "Filter");
                    // RequiredString throws when the phone field argument is missing, so Post
                    // reports it as an operation failure rather than a parameter error.
                    if (Fields.getField(tid, RequiredString(arg, "phonefield", "phoneField")) == null) return "无效的手机号字段。";
                    break;
                case Function.sendmailbydata:
                    tid = Util.Get<int>(arg, "tid", "Tid");
                    filter = Util.Get<Dto.Filter>(arg, "filter", "Filter");
                    if (Fields.getField(tid, RequiredString(arg, "emailfield", "emailField")) == null) return "无效的邮箱地址字段";
                    break;
            }

            // Calls that ended up with tid 0 or less, including send-by-data calls without a tid,
            // skip the permission and filter checks.
            if (tid > 0)
            {
                string error = func == Function.addrecord ? ValidateAddPower(tid) : ValidateReadPower(tid);
                if (!string.IsNullOrEmpty(error)) return error;
                error = ValidateFilterFields(tid, filter);
                if (!string.IsNullOrEmpty(error)) return error;
            }
            return null;
        }

        static string ValidateReadPower(int tid)
        {
            // Post maps this exact text to the not-found error code.
            if (Templets.getTempletById(tid) == null) return "无效的模板 ID。";
            TempletPower tp = Power.getTempletPower(tid);
            // Read access requires both template visibility and at least Read main power.
            return !tp.Visible || tp.MainPower < OperatePower.Read ? "没有该模板的浏览权限！" : null;
        }

        static string ValidateAddPower(int tid)
        {
            Templet templet = Templets.getTempletById(tid);
            if (templet == null) return "无效的模板 ID。";
            TempletPower tp = Power.getTempletPower(tid);
            // Adding requires Write main power, and Power.Addable must also agree, given the
            // template's workflow.
            return tp.MainPower < OperatePower.Write || !Power.Addable(tid, tp, true, templet.WorkFlow) ? "没有该模板的添加记录权限！" : null;
        }

        static string ValidateFilterFields(int tid, Dto.Filter filter)
        {
            // A null filter or null condition list passes. A condition with a blank field fails.
            if (filter?.Filters == null) return null;
            foreach (Dto.FilterCondition condition in filter.Filters)
                if (string.IsNullOrWhiteSpace(condition.Field) || Fields.getField(tid, condition.Field) == null)
                    return "Filter field not found: " + condition.Field;
            return null;
        }

        /// <summary>
        /// Blank counts as missing. Only the first key is named in the exception message.
        /// </summary>
        static string RequiredString(JObject arg, params string[] keys)
        {
            string value = Util.Get<string>(arg, keys);
            if (string.IsNullOrWhiteSpace(value)) throw new Exception("Missing required parameter: " + keys[0] + ".");
            return value;
        }

        /// <summary>
        /// Splits on ASCII and full-width commas and semicolons, parses each part
        /// case-insensitively as a NotifyWay name, and ORs the matches together. Unrecognised parts
        /// are ignored; the method throws only when no part matched.
        /// </summary>
        static NotifyWay ParseNotifyWay(string ways)
        {
            NotifyWay result = NotifyWay.None;
            foreach (string item in ways.Split(new[] { ',', ';', '，', '；' }, StringSplitOptions.RemoveEmptyEntries))
            {
                NotifyWay way;
                if (Enum.TryParse(item.Trim(), true, out way)) result |= way;
            }
            if (result == NotifyWay.None) throw new Exception("Missing valid notify way.");
            return result;
        }

        /// <summary>
        /// Works in two modes. Without a queryId, it builds the query from tid, filter and sort,
        /// runs it to a full index list, and caches that list under a new query id. With a queryId,
        /// it reuses the cached template, setting, indexes and field codes, and no query runs. In
        /// both modes only the requested page of indexes is loaded into records.
        /// </summary>
        static AiCallRes GetDataForApi(JObject arg)
        {
            int page = Util.Get<int>(arg, "page", "Page");
            // A page of zero or less becomes 1, and a page size of zero or less becomes 50.
            page = page <= 0 ? 1 : page;
            int pagesize = Util.Get<int>(arg, "pagesize", "pageSize", "PageSize");
            pagesize = pagesize <= 0 ? 50 : Helper.fixPagesize(pagesize);


            List<string> cachedFieldCodes = null;
            string queryId = Util.Get<string>(arg, "queryId", "queryid");
            int tid;
            getData_setting ds;
            List<ObjIndex> indexes;
            AiDataQueryCache paginationCache = null;
            if (!string.IsNullOrWhiteSpace(queryId))
            {
                // The lookup also fails when the entry expired or belongs to another user, which
                // sends the client back to a fresh getdata.
                if (!TryGetAiDataQuery(queryId, out paginationCache)) return MakeDataResponse(false, "查询缓存已失效，请重新调用 getdata。", 0, queryId, page, pagesize, 0, new List<AiDataRecord>());
                tid = paginationCache.Tid;
            }
            else
                tid = Util.Get<int>(arg, "tid", "Tid");
            Templet t = Templets.getTempletById(tid);

            if (!string.IsNullOrWhiteSpace(queryId))
            {
                // The cached template id is looked up again on every page, so a template that no
                // longer exists ends paging.
                if (t == null) return MakeDataResponse(false, "未找到指定模板。", tid, queryId, page, pagesize, 0, new List<AiDataRecord>());
                ds = paginationCache.Setting;
                indexes = paginationCache.Indexes;
                cachedFieldCodes = paginationCache.FieldCodes;
            }
            else
            {
                if (t == null) return MakeDataResponse(false, "未找到指定模板。", tid, queryId, page, pagesize, 0, new List<AiDataRecord>());
            List<string> fieldCodes = GetFieldCodes(arg);
                Dto.Filter filter = Util.Get<Dto.Filter>(arg, "filter", "Filter");
                Filter f = Templets.MapFilterByDto(filter, tid);
                // Without a mappable filter the whole template is listed. Otherwise the mapped
                // filter drives the query and its name becomes the description.
                ds = f == null ? new getData_setting(GettingDataWay.Templet, tid) : new getData_setting(GettingDataWay.Filter, f) { Description = f.Name };


                Dto.Sort sort = Util.Get<Dto.Sort>(arg, "sort", "Sort");
                // An absent or unmappable sort falls back to the template's default sort.
                ds.SortSetting = Templets.MapSortByDto(sort) ?? t.ViewSetting.DefaultSort;


                indexes = Data.GetObjIndexes(ds);
                // When a single equality condition matches nothing, it is relaxed to a contains
                // condition on the parsed filter and the query runs once more. The relaxed setting
                // is the one cached, so later pages fetched by queryId page through the relaxed
                // results.
                if (indexes.Count == 0 && filter != null && filter.Filters != null && filter.Filters.Count == 1 && filter.Filters[0].Operator == CondOperator.等于)
                {
                    filter.Filters[0].Operator = CondOperator.包含;
                    f = Templets.MapFilterByDto(filter, tid);
                    ds = new getData_setting(GettingDataWay.Filter, f) { Description = f.Name, SortSetting = ds.SortSetting };
                    indexes = Data.GetObjIndexes(ds);
            }
                // Stores the full index list and the requested field codes. The returned id lets
                // later calls fetch other pages.
                queryId = CacheAiDataQuery(tid, ds, indexes, fieldCodes);
                Data.CacheObjIndexes(indexes, ds);
            }
            TempletPower tp = Power.getTempletPower(tid);
            // Only main read power is checked here; visibility for the tid was checked in
            // ValidateCall.
            if (tp.MainPower < OperatePower.Read) return MakeDataResponse(false, "无权读取此模板。", tid, queryId, page, pagesize, 0, new List<AiDataRecord>());


            int total = indexes.Count;
            List<ObjIndex> pageIndexes = GetIndexesInPage(indexes, page, pagesize);
            StringCollection hideCols;
            // The hidden columns returned here also decide which base attributes each record
            // carries.
            List<Field> fields = GetApiDataFields(t, arg, cachedFieldCodes, out hideCols);
            List<BaseAttribute> attrs = GetApiDataAttrs(hideCols);
            // Skips the data fetch when the page lies past the end.
            List<ObjItem> items = pageIndexes.Count == 0 ? new List<ObjItem>() : Data.getObjItemsByIndexes(t, pageIndexes, fields, true);
            List<AiDataRecord> records = items.ConvertAll(item => new AiDataRecord(new Record(t, tp, item, attrs)));

            return MakeDataResponse(true, null, tid, queryId, page, pagesize, total, records);
        }

        /// <summary>
        /// Runs the size-triggered cleanup first, then stores the entry under the first 12 hex
        /// characters of a new GUID, stamped with the current user and time.
        /// </summary>
        static string CacheAiDataQuery(int tid, getData_setting setting, List<ObjIndex> indexes, List<string> fieldCodes)
        {
            CleanupAiDataQueries();
            string id = Guid.NewGuid().ToString("N").Substring(0, 12);
            AiDataQueries[id] = new AiDataQueryCache
            {
                UserName = Util.getUserName(),
                Tid = tid,
                Setting = setting,
                Indexes = indexes ?? new List<ObjIndex>(),
                FieldCodes = fieldCodes ?? new List<string>(),
                CacheTime = DateTime.Now
            };
            return id;
        }

        /// <summary>
        /// Succeeds only for an existing, unexpired entry owned by the current user, with names
        /// compared case-insensitively. An expired entry, or one owned by someone else, is removed.
        /// A success refreshes CacheTime, which gives the sliding expiry.
        /// </summary>
        static bool TryGetAiDataQuery(string queryId, out AiDataQueryCache cache)
        {
            cache = null;
            if (string.IsNullOrWhiteSpace(queryId) || !AiDataQueries.TryGetValue(queryId, out cache)) return false;
            bool expired = cache.CacheTime < DateTime.Now.AddMinutes(-AiDataQueryCacheMinutes);
            bool otherUser = !string.Equals(cache.UserName, Util.getUserName(), StringComparison.OrdinalIgnoreCase);
            if (expired || otherUser)
            {
                AiDataQueryCache removed;
                AiDataQueries.TryRemove(queryId, out removed);
                cache = null;
                return false;
            }
            cache.CacheTime = DateTime.Now;
            return true;
        }

        static void CleanupAiDataQueries()
        {
            // Entries are swept only once the cache holds 200 or more. Below that, expired entries
            // stay until they are looked up. Removing entries while enumerating is allowed by
            // ConcurrentDictionary.
            if (AiDataQueries.Count < 200) return;
            DateTime now = DateTime.Now;
            DateTime expireTime = now.AddMinutes(-AiDataQueryCacheMinutes);
            foreach (KeyValuePair<string, AiDataQueryCache> item in AiDataQueries)
                if (item.Value.CacheTime < expireTime)
                {
                    AiDataQueryCache removed;
                    AiDataQueries.TryRemove(item.Key, out removed);
                }
        }

        /// <summary>
        /// Example: with 120 indexes and a page size of 50, page 3 skips 100 and returns 20, while
        /// page 4 skips 150 and returns an empty list.
        /// </summary>
        static List<ObjIndex> GetIndexesInPage(List<ObjIndex> indexes, int page, int pagesize)
        {
            int skip = (page - 1) * pagesize;
            if (indexes == null || skip < 0 || skip >= indexes.Count) return new List<ObjIndex>();
            return indexes.GetRange(skip, Math.Min(pagesize, indexes.Count - skip));
        }

        /// <summary>
        /// Field selection follows a priority order: the request's "fields", then the cached codes,
        /// then the default table layout. Explicit codes keep the request order, drop unknown,
        /// invisible, unreadable and duplicate fields, and leave hideCols empty. The layout path
        /// removes hidden columns and invisible or unreadable fields, and passes the layout's
        /// hidden columns out.
        /// </summary>
        static List<Field> GetApiDataFields(Templet t, JObject arg, List<string> cachedFieldCodes, out StringCollection hideCols)
        {
            hideCols = new StringCollection();
            List<string> fieldCodes = GetFieldCodes(arg);
            if (fieldCodes.Count == 0 && cachedFieldCodes != null) fieldCodes = cachedFieldCodes;
            if (fieldCodes.Count > 0)
            {
                List<Field> selected = new List<Field>();
                foreach (string code in fieldCodes)
                {
                    Field f = Fields.getField(t.ID, code);
                    if (f != null && f.Visible && Power.FieldReadable(f) && !selected.Contains(f)) selected.Add(f);
                }
                return selected;
            }

            TableSetting ts = t.ViewSetting.TableSetting;
            string layoutCode = ui.GetDefaultLayout(ts.DefaultLayoutRules, ts.DefaultLayout);
            TableLayout layout = ts.GetLayout(layoutCode);
            hideCols = layout.HiddenCols ?? new StringCollection();
            List<Field> fs = Fields.getFields(t.ID, true, true);
            // Copied to a local because a lambda cannot capture an out parameter.
            StringCollection hidden = hideCols;
            fs.RemoveAll(f => hidden.Contains(f.FieldName) || !f.Visible || !Power.FieldReadable(f));
            return fs;
        }

        /// <summary>
        /// Accepts either an array or one string split on ASCII or full-width commas. Each code is
        /// trimmed and blanks are dropped; a missing key gives an empty list.
        /// </summary>
        static List<string> GetFieldCodes(JObject arg)
        {
            List<string> codes = new List<string>();
            JToken token;
            if (arg == null || !arg.TryGetValue("fields", StringComparison.OrdinalIgnoreCase, out token)) return codes;

            JArray array = token as JArray;
            if (array != null)
            {
                foreach (JToken item in array)
                {
                    string s = Util.AsText(item);
                    if (!string.IsNullOrWhiteSpace(s)) codes.Add(s.Trim());
                }
            }
            else
            {
                foreach (string item in Util.AsText(token).Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries))
                    codes.Add(item.Trim());
            }
            return codes;
        }

        /// <summary>
        /// Keeps every BaseAttribute whose name is not a hidden column. A null list keeps them all.
        /// </summary>
        static List<BaseAttribute> GetApiDataAttrs(StringCollection hiddenCols)
        {
            List<BaseAttribute> attrs = new List<BaseAttribute>();
            foreach (object value in Enum.GetValues(typeof(BaseAttribute)))
            {
                BaseAttribute attr = (BaseAttribute)value;
                if (hiddenCols == null || !hiddenCols.Contains(attr.ToString())) attrs.Add(attr);
            }
            return attrs;
        }

        /// <summary>
        /// Example: a total of 120 with a page size of 50 gives 3 pages. For page 2, hasMore is
        /// true, nextPage is 3, and nextRequest carries the queryId with page 3, so a client can
        /// follow it without repeating tid or filter. A page past the last gives hasMore false and
        /// no next request.
        /// </summary>
        static AiDataCallRes MakeDataResponse(bool success, string msg, int tid, string queryId, int page, int pagesize, int total, List<AiDataRecord> records)
        {
            int pages = pagesize <= 0 ? 0 : (int)Math.Ceiling((double)total / pagesize);
            bool hasMore = page < pages;
            return new AiDataCallRes
            {
                function = Function.getdata,
                success = success,
                msg = msg,
                tid = tid,
                queryId = queryId,
                page = page,
                pagesize = pagesize,
                total = total,
                pages = pages,
                hasMore = hasMore,
                nextPage = hasMore ? new int?(page + 1) : null,
                nextRequest = hasMore ? new { method = "POST", url = Helper.baseUrl + "api/ai/getdata", args = new { queryId = queryId, page = page + 1, pagesize = pagesize } } : null,
                records = records ?? new List<AiDataRecord>()
            };
        }

        /// <summary>
        /// By Web API naming convention this handles OPTIONS requests, returning an empty body.
        /// </summary>
        public string Options()
        {
            return null;
        }

    }

    /// <summary>
    /// CacheTime is updated on every successful lookup, and Indexes holds the full result, not just
    /// one page.
    /// </summary>
    public class AiDataQueryCache
    {
        public string UserName { get; set; }
        public int Tid { get; set; }
        public getData_setting Setting { get; set; }
        public List<ObjIndex> Indexes { get; set; }
        public List<string> FieldCodes { get; set; }
        public DateTime CacheTime { get; set; }
    }

    public class AiDataCallRes : velleno.Model.AiCallRes
    {
        public int tid { get; set; }
        public string queryId { get; set; }
        public int page { get; set; }
        public int pagesize { get; set; }
        public int total { get; set; }
        public int pages { get; set; }
        public bool hasMore { get; set; }
        public int? nextPage { get; set; }
        public object nextRequest { get; set; }
        public List<AiDataRecord> records { get; set; }
    }

    public class AiStatsCallRes : velleno.Model.AiCallRes
    {
        public object analysisData { get; set; }
    }

    public class AiDataRecord
    {
        public int id { get; set; }
        public string creator { get; set; }
        public string modifier { get; set; }
        public string modified { get; set; }
        public byte? seclevel { get; set; }
        public Dictionary<string, object> fields { get; set; }
        public bool deletable { get; set; }
        public bool editable { get; set; }

        /// <summary>
        /// Values keyed by field id are re-keyed by field name in a case-insensitive dictionary.
        /// Ids that resolve to no field are dropped.
        /// </summary>
        public AiDataRecord(Record record)
        {
            id = record.id;
            creator = record.creator;
            modifier = record.modifier;
            modified = record.modified;
            seclevel = record.seclevel;
            deletable = record.deletable;
            editable = record.editable;
            fields = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            if (record.fields != null)
            {
                foreach (KeyValuePair<int, object> item in record.fields)
                {
                    Field f = Fields.getFieldById(item.Key);
                    if (f != null) fields[f.FieldName] = item.Value;
                }
            }
        }
    }

    public class UserOpera
    {
        public string action { get; set; }
    }

}
