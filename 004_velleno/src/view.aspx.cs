/*
 * Serves data-view requests by reading query-string parameters in a fixed order and redirecting to
 * the page that shows the matching records. Page_Load checks in turn for a template id, a
 * shortcut, an inner-link field, a reminder, "view=last", an injected query, a phone number and,
 * last, a full-text keyword. Each branch builds a getData_setting reader and either hands it to
 * ui.toShowData or passes it to doSearch. doSearch runs the query, reports an empty result, and
 * opens the detail page for a single unique hit or a view page otherwise. It passes the reader on
 * through a session dictionary or the record cache. Readers can also arrive from other pages
 * through a single-use Application entry, and getShortcut resolves shortcut ids from three
 * sources.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Xml.Linq;
using System.Text.RegularExpressions;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
    public partial class View : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            int tempId;
            if (Int32.TryParse(Request["tid"], out tempId))
            {
                Templet t = Templets.getTempletById(tempId);
                if (t == null) ToShowMsg("指定的模板不存在，可能已被删除！", PromptType.Alert);
                // Templates whose workflow marks data operations as disabled may not be browsed
                // from here.
                if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Disable) ToShowMsg("不允许直接浏览《" + t.Name + "》的流程表单数据！", PromptType.Alert);
                String filterName = Request["filter"];
                int fieldId;
                bool byFieldId = Int32.TryParse(Request["fid"], out fieldId);
                bool bySymbol = !String.IsNullOrEmpty(Request["symbol"]);
                bool inTreeNav = !String.IsNullOrEmpty(filterName);
                //从提醒中访问
                String updated = Request["updated"];
                var transferKey = Request["transfer"];
                String viewName = Request["view"];
                DataViews? spc = null;
                DataViews defaultView = ui.getDefaultView(t);
                DataViews val;
                // The "view" parameter is parsed case-insensitively; when it names a known
                // DataViews value, it outranks the template's default view.
                if (Enum.TryParse(viewName, true, out val)) spc = val;
                // A plain template request, with no reminder timestamp, no search origin and no
                // transfer key, is only redirected to the page of the chosen view.
                if (String.IsNullOrEmpty(updated) && Request["by"] != "search" && String.IsNullOrEmpty(transferKey))
                {
                    DataViews viewMode = spc ?? defaultView;
                    String url = ui.getViewPage(viewMode, false);
                    // Strips the view parameter, so "view.aspx?view=Table&tid=5" becomes
                    // "view.aspx?tid=5" and "view.aspx?tid=5&view=Table" becomes
                    // "view.aspx?tid=5".
                    String rawUrl = Request.RawUrl.Replace("?view=" + viewName + "&", "?").Replace("&view=" + viewName, "");
                    // Only this page's name (view.aspx, or linkQuery.aspx which this class also serves) is
                    // swapped for the view page; the rest of the query string is kept as is.
                    url = System.Text.RegularExpressions.Regex.Replace(rawUrl, @"\b" + Regex.Escape(System.IO.Path.GetFileName(Request.Path)), url, RegexOptions.IgnoreCase);
                    // Thumbnail view URLs get a random three-character "v" parameter, so each
                    // redirect URL differs.
                    if (viewMode == DataViews.Thumbnail) url = Util.AddUrlParam(url, "v", Util.RanCode(3));
                    Response.Redirect(url);
                }
                getData_setting g;
                // Tree-navigation links, a numeric fid without a symbol, and reminder visits all
                // use a reader that ui.getReader builds from the request.
                if (inTreeNav || Regexes.treeNavUrl.IsMatch(Request.RawUrl) || (byFieldId && !bySymbol) || !String.IsNullOrEmpty(updated))
                {
                    g = ui.getReader(Request);
                    //自动识别上次刷新的时间以方便查询
                    if (!String.IsNullOrEmpty(updated))
                    {
                        LastTimeSpan span;
                        // A valid LastTimeSpan name adds a time filter to any existing filters,
                        // creating the list when it is null. The filter's name then becomes the
                        // description that is logged and shown.
                        if (Enum.TryParse(updated, out span))
                        {
                            Filter f = ui.MakeFilter(span, t);
                            if (g.Filters == null) g.Filters = new List<Filter>();
                            g.Filters.Add(f);
                            g.Description = f.Name;
                        }
                    }

                    Users.OperaLog("浏览" + g.Description);

                    ui.toShowData(g, spc, defaultView);
                    return;
                }

                //输入编号搜索：客户,企业,用户
                String keyWord = Request["value"];

                //搜索
                Boolean uniquedEquals = false;
                if (String.IsNullOrEmpty(transferKey))
                {
                    String searchInfo;
                    // The search path is used when fid is given in either form, or when only a
                    // keyword value is given.
                    if (byFieldId || !String.IsNullOrEmpty(Request["fid"]) || !String.IsNullOrEmpty(keyWord))
                    {
                        SearchSetting s = new SearchSetting();
                        s.RestrictTemplet = true;
                        s.TempletId = tempId;
                        s.KeyWord = keyWord;

                        if (byFieldId || !String.IsNullOrEmpty(Request["fid"]))
                        {
                            // A numeric fid is a field id; any other fid is looked up as a field
                            // name inside this template.
                            Field hostField = byFieldId ? Fields.getFieldById(fieldId) : Fields.getField(tempId, Request["fid"]);
                            if (hostField == null)
                                throw new Exception("《" + t.Name + "》中指定的搜索字段已被删除。");

                            s.RestrictField = true;
                            s.FieldName = hostField.FieldName;
                            CondOperator oper = CondOperator.等于;
                            // A missing or unknown symbol falls back to equality.
                            if (bySymbol && !Enum.TryParse<CondOperator>(Request["symbol"], true, out oper))
                                oper = CondOperator.等于;
                            s.CondOperator = oper;
                            // An equality match on a field that disallows repeats can hit at most
                            // one record, so a single result may open straight in detail view.
                            if (!hostField.AllowRepeat && oper == CondOperator.等于)
                                uniquedEquals = true;
                        }
                        else
                            s.CondOperator = CondOperator.包含;

                        g = new getData_setting(GettingDataWay.Searching, s);
                        g.Description = t.Name + " > " + "搜索结果";
                        searchInfo = "搜索";
                    }
                    else
                    {
                        Filter f = null;
                        //判断模板是否有设默认显示的条件
                        if (!String.IsNullOrEmpty(t.ViewSetting.DefaultFilter) && t.Filters != null)
                            f = t.Filters.Find(delegate(Filter item) { return item.Name == t.ViewSetting.DefaultFilter; });
                        // When the default filter name in the view settings matches none of the
                        // template's filters, the whole template is opened unfiltered.
                        if (f == null)
                        {
                            g = new getData_setting(GettingDataWay.Templet, tempId);
                            g.Description = t.Name;
                        }
                        else
                        {
                            g = new getData_setting(GettingDataWay.Filter, f);
                            g.Description = t.Name + "-" + f.Name;
                        }
                        searchInfo = "打开";
                    }

                    g.SortSetting = t.ViewSetting.DefaultSort;
                    doSearch(g, uniquedEquals, spc, defaultView, searchInfo + "“" + t.Name + "”");
                    return;
                }

                // Application state is shared by all sessions. The reader is removed after it is
                // read, so a transfer key works once, and a key that no longer holds a reader
                // falls through to the error message.
                object obj = Application[transferKey];
                if (obj is getData_setting)
                {
                    g = (getData_setting)obj;
                    if (g.Argument is Filter && ui.UniquedMatch(t, (Filter)g.Argument))
                        uniquedEquals = true;
                    Application.Remove(transferKey);
                    doSearch(g, uniquedEquals, null, defaultView, "搜索“" + t.Name + "”");
                    return;
                }

                ToShowMsg("意外错误，请重试！", PromptType.Error);
                return;
            }

            //捷径:
            if (Request["shortcut"] != null)
            {
                Shortcut? sc = getShortcut(Request["shortcut"]);
                if (!sc.HasValue) ToShowMsg("无效的捷径！", PromptType.Error);
                // Shortcuts carry a ready reader and no view preference.
                ui.toShowData(sc.Value.Reader, null, null);
                return;
            }

            //链接到内部数据
            if (Request["fid"] != null)
            {
                int fieldId;
                if (!Int32.TryParse(Request["fid"], out fieldId)) ToShowMsg("参数错误!", PromptType.Error);
                Field f = Fields.getFieldById(fieldId);
                if (f == null) ToShowMsg("链接的源字段可能已被删除！", PromptType.Alert);
                if (!f.InnerLink.HasValue)
                    ToShowMsg("参数所指定的字段没有设置有效的链接!", PromptType.Error);
                InnerLink sl = f.InnerLink.Value;
                int src_rid;
                switch (sl.Target)
                {
                    #region 跳转到数据记录
                    case InnerLinkTarget.QueryResults:
                        Templet t = Templets.getTemplet(sl.TempletTable);
                        if (t == null) ToShowMsg("链接的目标已不存在!", PromptType.Alert);
                        // Links without dynamic conditions only redirect: to the template, or to
                        // advanced search with the named filter applied.
                        if (sl.DynConditions == null || sl.DynConditions.Count <= 0)
                        {
                            //转到模板
                            if (String.IsNullOrEmpty(sl.Filter))
                            {
                                Response.Redirect("view.aspx?tid=" + t.ID);
                                return;
                            }
                            //转到条件
                            Response.Redirect("advSearch.aspx?tid=" + t.ID + "&mode=applyFilter&filterName=" + Server.UrlEncode(sl.Filter));
                            return;
                        }
                        //搜索
                        if (Power.getTempletPower(t.ID).MainPower == OperatePower.None) ToShowMsg(ui.getNoRightMsg(), PromptType.Info);
                        // The deep clone takes the condition values written below, leaving the
                        // field's stored link unchanged.
                        InnerLink iLink = Util.FullClone<InnerLink>(sl); //因为修改过可能原始值，所以rebuild
                        //如果表达式构造的对应的数据字段不是源字段，则先尝试从URL获取参数值，以便消除额外的数据读取
                        String argValue = Request["value"];
                        // When there is one condition and it targets the source field (or no
                        // field), the URL's value fills it directly and the source record is not
                        // read.
                        if (argValue != null && iLink.DynConditions.Count == 1 && (String.IsNullOrEmpty(iLink.DynConditions[0].TargetField) || iLink.DynConditions[0].TargetField == f.FieldName))
                            iLink.DynConditions[0].CondValue = argValue;
                        //从URL获取参数指定的记录对象
                        else
                        {
                            if (!Int32.TryParse(Request["rid"], out src_rid))
                                ToShowMsg("参数错误!", PromptType.Error);
                            // Otherwise, each empty condition value is taken from record rid of
                            // the source template: from the link's own field, or from the named
                            // target field. Conditions that already have a value are left alone.
                            ObjItem obj = Data.getObjItem(f.TempletId, src_rid, true, null);
                            if (obj != null)
                            {
                                foreach (DynCondition dyn in iLink.DynConditions)
                                {
                                    if (String.IsNullOrEmpty(dyn.CondValue))
                                    {
                                        if (String.IsNullOrEmpty(dyn.TargetField) || dyn.TargetField == f.FieldName)
                                            dyn.CondValue = Data.getCondValue(f, Data.getFieldValue(obj, f));
                                        else
                                        {
                                            Field srcf = Fields.getField(obj.TempletId, dyn.TargetField);
                                            if (srcf == null)
                                                ToShowMsg("链接条件已失效，请检查字段的链接设置！", PromptType.Error);
                                            dyn.CondValue = Data.getCondValue(srcf, Data.getFieldValue(obj, srcf));
                                        }
                                    }
                                }
                            }
                        }
                        getData_setting s = new getData_setting(GettingDataWay.InnerLink, iLink);
                        s.SortSetting = t.ViewSetting.DefaultSort;
                        s.Description = "链接的\"" + t.Name + "\"";
                        // forInnerLink makes doSearch pass the reader through the session unless
                        // links are set to open in place.
                        doSearch(s, ui.UniquedMatch(t, iLink), null, ui.getDefaultView(t), null, true);
                        return;
                    #endregion
                    #region 链接到地址(旧版)
                    case InnerLinkTarget.Url:
                        if (!Int32.TryParse(Request["rid"], out src_rid))
                            ToShowMsg("参数错误!", PromptType.Error);
                        // The argument comes from ArgField when set, else from the link's own
                        // field, read from record rid.
                        String arg_fn = String.IsNullOrEmpty(sl.ArgField) ? f.FieldName : sl.ArgField;
                        object arg_obj = Data.getValue(f.TempletId, arg_fn, src_rid);
                        String arg = Util.AsText(arg_obj);
                        String url = sl.BaseUrl;
                        // With no base URL, the argument itself is the target. With one, the
                        // URL-encoded argument is appended, so base "find?q=" and "a b" give
                        // "find?q=a+b". External links are made absolute first in both cases.
                        if (String.IsNullOrEmpty(url))
                        {
                            if (ui.IsOutLink(arg))
                                url = ui.MakeAbsOutLink(arg);
                            else
                                url = arg;
                            Response.Redirect(url);
                        }
                        else
                        {
                            if (ui.IsOutLink(url))
                                url = ui.MakeAbsOutLink(url);
                            Response.Redirect(url + Server.UrlEncode(arg));
                        }
                        return;
                    #endregion
                    #region 外部链接(新版)
                    case InnerLinkTarget.Directory:
                        Response.Redirect("dir.aspx?id=" + sl.TargetDirID);
                        return;
                    #endregion
                    default:
                        // Unknown link targets raise an exception that Page_Error shows as a
                        // message.
                        throw new Exception("意外InnerLinkTarget枚举值：" + sl.Target);
                }
            }

            //从提醒获取查询:
            int reminderId;
            if (Int32.TryParse(Request["remind"], out reminderId))
            {
                Reminder r = Reminds.getRemind(reminderId);
                if (r == null) ToShowMsg("相关的提醒已被删除，无法获取查询条件！", PromptType.Info);
                // A reminder without a condition starts from an empty filter on its template.
                Filter f = (r.Condition == null) ? new Filter(r.TempletID) : r.Condition;
                //如果传回的日期值有效，则添加到搜索条件中
                String dateTime = Request["time"];
                // A valid "time" adds a "modified after" condition joined with AND. CondIndex is
                // one-based, so a filter with 2 conditions gives the new one index 3.
                if (Util.IsDateTime(dateTime))
                {
                    FilterCondition fc = new FilterCondition()
                    {
                        FieldName = ui.AttrName(BaseAttribute.LastModified),
                        DataType = DataType.DateTime,
                        Operator = CondOperator.大于,
                        Value1 = dateTime,
                        CondIndex = Convert.ToByte(f.Filters.Count + 1)
                    };
                    f.Filters.Add(fc);
                    f.LogicOperators.Add(LogicOperator.And);
                }

                Templet t = Templets.getTempletById(r.TempletID);
                getData_setting g = new getData_setting(GettingDataWay.Filter, f);
                g.SortSetting = t.ViewSetting.DefaultSort;
                g.Description = Regs.HasFieldCode.IsMatch(r.Name) ? t.Name : r.Name; //如果提醒名称包含字段代码则显示模板名称
                //如果通知方式为模板字段，则默认设置查询条件，否则会因为没有可见权限而提示无权限访问
                if (r.Receiver.ExecutorMode == ExecutorMode.AssignByFields && r.Receiver.Fields != null)
                {
                    Filter extf = new Filter();
                    extf.TempletID = t.ID;
                    extf.Name = r.Name;
                    foreach (String fn in r.Receiver.Fields)
                    {
                        Field ff = Fields.getField(t.ID, fn);
                        if (ff == null) continue;
                        bool isuser = Fields.IsUserField(ff);
                        FilterCondition fc = new FilterCondition();
                        fc.FieldName = fn;
                        fc.Operator = CondOperator.包含;
                        if (isuser) fc.Value1 = ui.My.UserInfo.UserName;
                        else if (Fields.IsUnitField(ff)) fc.Value1 = Users.getUnitName(ui.My.UserInfo.UnitID);
                        else if (ff.DataType == DataType.SpecialText && ((SpecialTexts) ff.Argument).Type == SpecialText.EMail)
                        {
                            fc.Operator = CondOperator.等于;
                            MembershipUser user = Membership.GetUser();
                            fc.Value1 = user != null ? user.Email : null;
                        }
                        if (!String.IsNullOrEmpty(fc.Value1))
                        {
                            fc.DataType = DataType.Text;
                            fc.CondIndex = Convert.ToByte(extf.Filters.Count + 1);
                            extf.Filters.Add(fc);
                            extf.LogicOperators.Add(LogicOperator.Or);

                            // User fields that are not base attributes also match the real name,
                            // so one user field plus one unit field give conditions 1 (name), 2
                            // (real name) and 3 (unit).
                            if (isuser && !String.IsNullOrEmpty(ui.My.UserInfo.RealName) && !Enum.IsDefined(typeof(BaseAttribute), fn))
                            {
                                fc = new FilterCondition();
                                fc.FieldName = fn;
                                fc.Operator = CondOperator.包含;
                                fc.Value1 = ui.My.UserInfo.RealName;
                                fc.DataType = DataType.Text;
                                fc.CondIndex = Convert.ToByte(extf.Filters.Count + 1);
                                extf.Filters.Add(fc);
                                extf.LogicOperators.Add(LogicOperator.Or);
                            }
                        }
                    }
                    // The extra filter is attached only if at least one condition was built.
                    if (extf.Filters.Count > 0)
                        g.Filters = new List<Filter>() { extf }; //这样查询起来方便些，与解析器中的Or条件搭配。 
                }
                doSearch(g, ui.UniquedMatch(t, f), null, ui.getDefaultView(t), null); //假设提醒设置有且只有一个查询条件时打开详细页。
                return;
            }

            //查看最近打开
            if (Request["view"] == "last")
            {
                // Reopens the most recent reader with no view preference.
                ui.toShowData(Data.GetLastReader(null), null, null);
                return;
            }

            //捷径，在链接中注入查询
            if (!String.IsNullOrEmpty(Request["q"]))
            {
                Templet t;
                bool winrate;
                getData_setting g;
                try
                {
                    // On a parse error, the message is shown and the exception is rethrown.
                    g = ui.parseWeixinCmd(Request["q"], out t, out winrate);
                }
                catch (Exception ex)
                {
                    ToShowMsg(ex.Message, PromptType.Error);
                    throw;
                }
                doSearch(g, winrate, null, ui.getDefaultView(t), "搜索“" + t.Name + "”");
                return;
            }

            //接听、呼出、拨号
            if (Util.IsNumeric(Request["tel"]))
            {
                // With a call-history template, a new history record is opened prefilled with the
                // number. Otherwise the customer template's detail page looks the customer up by
                // phone field.
                Templet t = Templets.getTemplet(Sys.Hotline.HistoryTemplet);
                if (t == null)
                {
                    Templet ct = Templets.getTemplet(Sys.Hotline.CustomerTemplet);
                    if (ct == null)
                    {
                        this.ToShowMsg("系统来电弹屏设置无效！", PromptType.Info);
                        return;
                    }
                    Field f = Fields.getField(ct.ID, Sys.Hotline.CustomerPhone);
                    if (f == null)
                        ToShowMsg("系统来电弹屏设置无效！客户模板的电话号码字段不存在。", PromptType.Info);
                    Response.Redirect("detail.aspx?tid=" + ct.ID + "&fid=" + f.ID + "&value=" + Request["tel"]);
                    return;
                }
                Field fl= Fields.getField(t.ID, Sys.Hotline.HistoryPhone);
                if (fl == null) 
                    ToShowMsg("系统来电弹屏设置无效！来电历史记录模板的电话号码字段不存在。", PromptType.Info);
                String url = "edit.aspx?tid=" + t.ID + "&tel=" + Request["tel"] + "&fid=" + fl.ID + "&value=" + Request["tel"];
                // Channel and mode are carried over URL-encoded only when present.
                if (!String.IsNullOrEmpty(Request["channel"])) url += "&channel=" + Server.UrlEncode(Request["channel"]);
                if (!String.IsNullOrEmpty(Request["mode"])) url += "&mode=" + Server.UrlEncode(Request["mode"]);
                Response.Redirect(url);
                return;
            }

            //全文搜索:
            String sv = Request["value"];
            // An empty keyword leads back to the template list in data mode.
            if (String.IsNullOrEmpty(sv))
            {
                Response.Redirect("templets.aspx?mode=data");
                return;
            }
            if (!ui.AllowFullSearch())
                ToShowMsg("搜索整个" + Sys.DataCenterText + "可能会很慢，请指定具体的搜索范围！", PromptType.Info);
            SearchSetting sf = new SearchSetting();
            sf.KeyWord = sv;
            sf.CondOperator = CondOperator.包含;
            getData_setting wg = new getData_setting(GettingDataWay.Searching, sf);
            wg.Description = "搜索结果";
            // A search over all data never jumps to a detail page and has no default view, so
            // doSearch picks the view from the results.
            doSearch(wg, false, null, null, "搜索“" + Sys.DataCenterText + "”");
        }

        /// <summary>
        /// 打开数据集对应的数据视图
        /// </summary>
        /// <param name="set">数据来源集</param>
        /// <param name="uniquedEquals">唯一匹配时是否直接打开详细页</param>
        /// <param name="viewSpecified">指定的数据视图</param>
        /// <param name="viewDefault">默认的数据视图</param>
        /// <param name="operaLog">需要记录的操作日志</param>
        /// <param name="forInnerLink">是否来自内部链接</param>
        private void doSearch(getData_setting set, bool uniquedEquals,
            DataViews? viewSpecified, DataViews? viewDefault, String operaLog, bool forInnerLink = false)
        {
            // Any query error is rethrown with an "错误：" prefix on the original message.
            List<ObjIndex> records;
            try { records = Data.GetObjIndexes(set, false, false); }
            catch (Exception ex) { throw new Exception("错误：" + ex.Message); }
            //没记录显示、提示登录
            if (records.Count == 0)
            {
                String ret = "没有符合条件的记录！";
                int tid = 0;
                // Anonymous users get a login link that returns here. Signed-in users get an add
                // link when a template id can be drawn from the reader: from a template reader, a
                // filter, or a search limited to a template.
                if (!Request.IsAuthenticated)
                {
                    String go = ui.getRequestedRelUrl();
                    ret += " <a href='login.aspx?ReturnUrl=" + Server.UrlEncode(go) + "'>登录查看</a>";
                }
                else if (set.Way == GettingDataWay.Templet) tid = (int)set.Argument;
                else if (set.Way == GettingDataWay.Filter)
                {
                    Filter filter = (Filter)set.Argument;
                    tid = filter.TempletID;
                }
                else if (set.Way == GettingDataWay.Searching)
                {
                    SearchSetting ss = (SearchSetting)set.Argument;
                    if (ss.RestrictTemplet) tid = ss.TempletId;
                }

                if (tid > 0 && Power.Addable(tid, false))
                    ret += " <a href='edit.aspx?tid=" + tid + "'>添加记录</a>";
                ToShowMsg(ret, PromptType.Info);
                return;
            }
            //只有一条记录则显示详细
            int tempId = records[0].TempletID;
            // The log entry is written only when records were found.
            if (!String.IsNullOrEmpty(operaLog)) Users.OperaLog(operaLog);

            // View order: an explicit view; otherwise a unique single hit redirects to detail;
            // otherwise the given default; otherwise the template default when all hits share one
            // template; otherwise Table.
            DataViews dataView = DataViews.Table;
            //如果上级为了搜索指定了视图，则优先使用，并锁定在此视图下显示结果
            if (viewSpecified.HasValue) dataView = viewSpecified.Value;
            else if (records.Count == 1 && uniquedEquals)
                Response.Redirect("detail.aspx?tid=" + tempId + "&rid=" + records[0].RecordID);
            else if (viewDefault.HasValue) dataView = viewDefault.Value;
            else if (!records.Exists(index => index.TempletID != tempId)) //结果都属于同一模板时，使用该模板的默认视图
            {
                Templet tm = Templets.getTempletById(tempId);
                if (tm != null) dataView = ui.getDefaultView(tm);
            }

            String url = ui.getViewPage(dataView, true);
            // For inner links that do not open in place, the reader is stored in the session
            // dictionary "LastReader" under its hash code, and the key goes in the URL with
            // cache=no. An equal hash code replaces the earlier entry. Other readers cache their
            // record indexes instead.
            if (forInnerLink && !Sys.InnerLinkToSelf)
            {
                //归档搜索器，并从链接传递其引用
                int hashCode = set.GetHashCode();
                Dictionary<int, getData_setting> dic = (Dictionary<int, getData_setting>)Session["LastReader"];
                if (dic != null) dic[hashCode] = set;
                else Session["LastReader"] = new Dictionary<int, getData_setting>() { { hashCode, set } };
                url = Util.AddUrlParam(url, "reader", hashCode.ToString()) + "&cache=no";
            }
            else
                Data.CacheObjIndexes(records, set);
            Response.Redirect(url);
        }

        //搜索指定捷径。
        private Shortcut? getShortcut(String scid)
        {
            // Search order is the user's profile shortcuts, then the sidebar, then the home page;
            // the first id match wins, and null means none.
            foreach (Shortcut sc in this.Profile.MyShortcuts)
                if (sc.ID == scid) return sc;
            Shortcut ss;
            if (ui.Sidebars.Shortcuts.TryGetValue(scid, out ss)) return ss;
            if (ui.Homes.Shortcuts.TryGetValue(scid, out ss)) return ss;
            return null;
        }

        /// <summary>
        /// Unhandled page errors are shown to the user as an information message carrying the
        /// exception text.
        /// </summary>
        protected void Page_Error(Object source, EventArgs e)
        {
            Exception ex = Server.GetLastError();
            this.ToShowMsg(ex.Message, PromptType.Info);
        }
    }
}
