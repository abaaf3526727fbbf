/*
 * Shows one record of a template, either as plain data or as a workflow form, and handles the
 * page's postbacks and static web methods. Page_Load first redirects any request without a usable
 * tid/rid pair to a record address. It then works out the flow fields (isFlowMode, isProcessMode,
 * flowReadMode, onlyDiscussor, commnuicating, myDraftFlow) that the postback handlers read. On the
 * first request it calls BindRecord to build buttons, the field grid or HTML layout, related-data
 * links, comments, document templates and special-access settings. Handlers such as Save,
 * ProcessTask, toProcessTask, DoOpera and the comment handlers need Page_Load to have recomputed
 * those fields, and they read values that the first load left in ViewState (ReadTime, Identity,
 * UrlNext, MentWritable, CurrentLayoutName and others). Special access to a protected record goes
 * through CheckBrokenAccess and the CheckPassword web method, which share the session key
 * AccessValidated holding "tid,rid".
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
    public partial class detail : MyPage
    {
        /// <summary>
        /// Template ID parsed from the tid query value. Handlers build queries, redirect URLs and
        /// keys such as "tid,rid" or "tid_rid" from it.
        /// </summary>
        private int tid;
        /// <summary>
        /// Record ID parsed from the rid query value. Page_Load only gets past its redirect block
        /// once this parses, so later code can rely on it.
        /// </summary>
        private int rid;
        /// <summary>
        /// Task ID from the task query value, or else from the user's first unprocessed task on
        /// this record. It stays 0 when neither exists; isProcessMode can then only come from the
        /// unsubmitted-flow rule in Page_Load.
        /// </summary>
        private int taskId;
        /// <summary>
        /// Template loaded by tid in Page_Load. Almost every method below reads its settings
        /// (workflow, operations, relations, layouts, comment and access settings) without checking
        /// it again.
        /// </summary>
        private Templet t;
        /// <summary>
        /// Flow instance for this record. It is null when the template has no workflow or no
        /// instance exists, and Page_Load then switches flow mode off.
        /// </summary>
        private FlowInstance flow;
        /// <summary>
        /// Node the user is acting on: the task's node when the task is processable, or the start
        /// node for an unsubmitted flow; otherwise null. ProcessTask and toProcessTask refuse to
        /// run while it is null.
        /// </summary>
        private FlowNode curNode;
        /// <summary>
        /// Set only while a flow instance is loaded. Page_Load clears it again when the flow lookup
        /// comes back null.
        /// </summary>
        private bool isFlowMode = false;
        /// <summary>
        /// True when the user may process the current task, or is the creator of a flow in state
        /// None or Inited.
        /// </summary>
        private bool isProcessMode = false;
        /// <summary>
        /// Only true in process mode for a submitted flow with a task, when the user takes part in
        /// a communication on that task but is not a real executor of curNode.
        /// </summary>
        private bool onlyDiscussor = false; // 是否仅沟通者
        /// <summary>
        /// True whenever a flow exists but the user is not processing it. The relation links and
        /// the flow read check in BindRecord depend on it.
        /// </summary>
        private bool flowReadMode = false; // 查看已完成/已否决的流程
        /// <summary>
        /// Set for a pure communicator, or while processing a task that has an ongoing
        /// communication. It hides the communicate, back and transfer entries and makes the first
        /// load call BindComms.
        /// </summary>
        private bool commnuicating = false; // 沟通中
          /// <summary>
          /// Flow created by the current user and still in state None or Inited. getCompleteScript
          /// uses it to send the user back to their flow list instead of the next task.
          /// </summary>
          private bool myDraftFlow = false;   // 我发起的未提交的流程

        #region Page_Load

        /// <summary>
        /// Runs on every request, postbacks included, because the handlers need tid, rid, t, flow,
        /// curNode and the mode flags that the first region rebuilds each time. Only the
        /// !IsPostBack block binds the page itself.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            #region 初始化变量 - isFlowMode, flow, curNode, isProcessMode, flowReadMode, commnuicating
            //如果是重定向访问，跳转到正确的网址
            if (int.TryParse(Request["tid"], out tid) || !string.IsNullOrEmpty(Request["reader"]))
            {
                // A tid or a reader without a valid rid asks for a data set rather than a record.
                // The matching index list is built and the browser is sent to its first record.
                // Response.Redirect ends the response, so Page_Load only continues when rid
                // parsed.
                if (!int.TryParse(Request["rid"], out rid))
                {
                    //sql/rb模式
                    #region 根据前面的reader生成objIndexes并jump到正确参数的页面
                    bool cache = string.Equals(Request["cache"], "no", StringComparison.OrdinalIgnoreCase); //兼容旧版
                    getData_setting reader = ui.getReader(Request);
                    List<ObjIndex> objIndexes = Data.GetObjIndexes(reader, !cache, false);
                    if (objIndexes.Count == 0)
                        ToShowMsg("当前没有数据。", PromptType.Info);
                    ObjIndex firstIndex = objIndexes[0];
                    // serial carries reader.GetHashCode(). When no cacheid comes with a later
                    // request, the pager passes this number to Data.getCurrentObjIndexes to get
                    // the same list back.
                    string url = "detail.aspx?tid=" + firstIndex.TempletID + "&rid=" + firstIndex.RecordID + "&serial=" + reader.GetHashCode();
                    if (Request["layout"] != null)
                        url += "&layout=" + Server.UrlEncode(Request["layout"]);
                    if (cache)
                    {
                        // The session key is "S" plus Util.RanCode(4). The cacheid query value
                        // lets the pager region find this DataIndexCache on the redirected
                        // request.
                        string cacheid = "S" + Util.RanCode(4);
                        Session[cacheid] = new DataIndexCache(reader, objIndexes);
                        url += "&cacheid=" + cacheid;
                    }
                    Response.Redirect(url);
                    #endregion
                }
            }
            else
            {
                //首次打开，跳转到第一个数据
                #region
                ObjIndex firstIndex = default(ObjIndex);
                int serial = 0;
                try
                {
                    // With neither tid nor reader in the request, the page lands on the index that
                    // Data.getFirstObjIndex supplies, and its serial is passed on for the pager.
                    firstIndex = Data.getFirstObjIndex(out serial);
                }
                catch (Exception ex)
                {
                    ToShowMsg(ex.Message, PromptType.Info);
                }
                string url = "detail.aspx?tid=" + firstIndex.TempletID + "&rid=" + firstIndex.RecordID + "&serial=" + serial;
                if (Request["layout"] != null)
                    url += "&layout=" + Server.UrlEncode(Request["layout"]);
                Response.Redirect(url);
                #endregion
            }

            // The template is looked up by tid before any workflow check, because its WorkFlow
            // setting decides between plain and flow mode.
            t = Templets.getTempletById(tid);
            if (t == null) ToShowMsg("相关的模板已被删除！", PromptType.Info);
            UserInfo userBase = ui.My.UserInfo;
            // Flow mode is explicit when the request says mode=flow and the template has a
            // workflow.
            isFlowMode = t.WorkFlow != null && Request["mode"] == "flow";
            // Without mode=flow, a record that already has a flow instance still opens in flow
            // mode when the workflow disables plain data operations or the user may read the flow.
            if (!isFlowMode && t.WorkFlow != null)
            {
                flow = wf.getFlowInstance(tid, rid);
                if (flow != null && (t.WorkFlow.DataOpera == DataOpera.Disable || Power.FlowOperable(flow, userBase, FlowOperate.Read)))
                    isFlowMode = true;
            }
            if (isFlowMode)
            {
                // An explicit task query value takes priority; otherwise the user's first
                // unprocessed task on this record is used.
                if (!int.TryParse(Request["task"], out taskId))
                {
                    int? utask = wf.getUnprocessedTask(tid, rid, userBase);
                    if (utask.HasValue) taskId = utask.Value;
                }
                if (taskId > 0)
                {
                    // The flow is reloaded from the task so that curNode is that task's node. When
                    // the user cannot process the task, curNode is cleared and process mode is
                    // left off, unless the unsubmitted-flow rule below sets it.
                    flow = wf.getFlowInstance(taskId, out curNode);
                    if (flow == null) ToShowMsg("指定的事项不存在，可能已撤销或删除。", PromptType.Info);
                    if (wf.TaskProcessable(taskId, flow.State, userBase))
                        isProcessMode = true;
                    else
                        curNode = null;
                }
                else
                    flow = wf.getFlowInstance(tid, rid);
                // No flow instance means the page falls back to plain record mode, even if
                // mode=flow was requested.
                if (flow == null)
                {
                    isFlowMode = false;
                    isProcessMode = false;
                }
                else if (Util.Is(flow.State, FlowState.None, FlowState.Inited))
                {
                    curNode = flow.FlowDefine.StartNode;
                    isProcessMode = flow.Creator.UserName == userBase.UserName;
                }
            }
            // Any loaded flow the user is not processing counts as read mode. The relation links
            // and the flow read check in BindRecord depend on this.
            flowReadMode = flow != null && !isProcessMode;
            // A pure communicator must be processing a submitted flow with a real task, take part
            // in a communication on it, and not be a real executor of curNode.
            onlyDiscussor = isProcessMode && flow.State != FlowState.None && taskId > 0 && wf.InCommunicate(taskId, userBase) &&
                !wf.IsRealExecutor(flow, userBase, new List<FlowNode>() { curNode });

            // myDraftFlow repeats the start-node rule: flow mode, state None or Inited, and the
            // current user as creator.
            myDraftFlow = isFlowMode
                && Util.Is(flow.State, FlowState.None, FlowState.Inited) && flow.Creator.UserName == userBase.UserName;

            // && binds tighter than ||, so this reads onlyDiscussor || (isProcessMode &&
            // wf.InCommunicate(taskId)).
            commnuicating = onlyDiscussor || isProcessMode && wf.InCommunicate(taskId);
            #endregion

            // Binding runs only on the first request. Postbacks rely on control state and on the
            // ViewState entries BindRecord stores.
            if (!IsPostBack)
            {
                Items["tid"] = tid;

                // The add-to-cart button appears only when the shop is enabled system-wide and on
                // this template, and it posts the tid and rid to the client script.
                toCart.Visible = Sys.EnableEShop && t.EShop;
                if (toCart.Visible)
                    toCart.Attributes["onclick"] = "addToCart(" + tid + "," + rid + ");";

                // Favourites are offered only to signed-in users outside flow mode. The rel
                // attribute tells the client whether the record is already saved.
                toFav.Visible = Request.IsAuthenticated && Sys.EnFavorites && !isFlowMode;
                if (toFav.Visible)
                {
                    if (Profile.Favorites.ContainsKey(new ObjIndex(tid, rid)))
                        toFav.Attributes["rel"] = "1"; //如果已加入，则添加rel属性，调用时，根据此属性决定加入还是删除
                    toFav.Attributes["onclick"] = "addToFav(" + tid + "," + rid + ", this);";
                }

                // backurl arrives Base64-encoded. It is resolved against the current URL, accepted
                // only with an http or https scheme, and passed through JavaScriptStringEncode
                // before it is placed inside the location.replace call.
                string backurl = Request["backurl"];
                if (!string.IsNullOrEmpty(backurl))
                {
                    Uri backUri;
                    if (Uri.TryCreate(Request.Url, Util.DecodeBase64(backurl), out backUri)
                        && (backUri.Scheme == Uri.UriSchemeHttp || backUri.Scheme == Uri.UriSchemeHttps))
                    {
                        btnBack.Value = "添加";
                        btnBack.Attributes["onclick"] = "location.replace('" + HttpUtility.JavaScriptStringEncode(backUri.AbsoluteUri) + "');";
                    }
                }

                #region 加载当前记录数据
                // BindRecord builds the whole record view and decides most button visibility; the
                // lines after it only add flow-specific scripts and neighbours.
                BindRecord(userBase);
                ui.SetVisible(isProcessMode, comms, talk);
                string tkid_code = "0";
                // The task ID reaches the client only as a TimedEncrypto code, and getCommList
                // later decrypts the same code. Outside flow mode "0" is sent instead.
                if (isFlowMode)
                {
                    tkid_code = CryptoService.TimedEncrypto(taskId.ToString());

                    if (commnuicating)
                        BindComms(tkid_code);
                }

                // The client gets taskId as the code and commnuicating as a lower-case JavaScript
                // boolean.
                ClientScript.RegisterClientScriptBlock(GetType(), "initTaskVars", "var taskId='" + tkid_code + "'" + ",commnuicating=" + commnuicating.ToString().ToLower() + ";", true);

                if (isProcessMode)
                {
                    // Previous and next pending tasks are looked up for this user. The next task's
                    // URL is also kept in ViewState["UrlNext"], so getCompleteScript can offer it
                    // after the task is submitted.
                    var sibs = wf.getNearTasks(userBase, ui.My.RolePower.SysAdmin, Session["PageState_Trans"] as TransViewState, taskId);
                    if (sibs.Key != null)
                    {
                        TaskIndex index = sibs.Key.Value;
                        toPrev.Attributes["onclick"] = "toLoad('detail.aspx?tid=" + index.TempletID + "&rid=" + index.FormID + "&task=" + index.TaskID + "&mode=flow');";
                        toPrev.Visible = true;
                    }
                    if (sibs.Value != null)
                    {
                        TaskIndex index = sibs.Value.Value;
                        string url = "detail.aspx?tid=" + index.TempletID + "&rid=" + index.FormID + "&task=" + index.TaskID + "&mode=flow";
                        ViewState["UrlNext"] = url;
                        toNext.Attributes["onclick"] = "toLoad('" + url + "');";
                        toNext.Visible = true;
                    }
                }
                #endregion

                #region 分页工具条
                // The record pager is hidden unless a serial is present and the index list holds
                // more than one record.
                PagerBar.Visible = false;
                string serial = Request["serial"];
                if (!string.IsNullOrEmpty(serial))
                {
                    string cacheid = Request["cacheid"];
                    getData_setting reader = null;
                    List<ObjIndex> objIndexes = null;
                    // A cacheid whose session entry still exists supplies both the reader and the
                    // index list. Otherwise the list is rebuilt from serial, and a serial that is
                    // not a number becomes a null group hash.
                    if (!string.IsNullOrEmpty(cacheid) && Session[cacheid] != null)
                    {
                        DataIndexCache cache = (DataIndexCache)Session[cacheid];
                        reader = cache.DataReader;
                        objIndexes = cache.ObjIndexes;
                    }
                    if (reader == null)
                    {
                        int? sgh = null;
                        int gh;
                        if (int.TryParse(serial, out gh))
                            sgh = gh;
                        objIndexes = Data.getCurrentObjIndexes(sgh, out reader);
                    }
                    int count = objIndexes.Count;
                    if (count > 1)
                    {
                        ObjIndex curObjIndex = new ObjIndex(tid, rid);
                        int curIndex;
                        ObjIndex? first, last;
                        // getContextCompactObjs returns the records to show in the drop-down, the
                        // current record's position in the full list (curIndex), and the first and
                        // last indexes of that list.
                        List<CompactObj> objs = Data.getContextCompactObjs(objIndexes, curObjIndex, out curIndex, out first, out last);
                        if (curIndex >= 0 && objs.Count > 0)
                        {
                            PagerBar.Visible = true;
                            // First and Previous are disabled when the current record is the first
                            // entry of objs, and Next and Last when it is the last entry. The
                            // "disabled" class mirrors the Disabled state for styling.
                            bool goable = curObjIndex != objs[0].ObjIndex;
                            btnFirst.Disabled = btnPrevious.Disabled = !goable;
                            btnFirst.Attributes["class"] = btnPrevious.Attributes["class"] = goable ? null : "disabled";
                            bool goLast = curObjIndex != objs[objs.Count - 1].ObjIndex;
                            btnNext.Disabled = btnLast.Disabled = !goLast;
                            btnNext.Attributes["class"] = btnLast.Attributes["class"] = goLast ? null : "disabled";

                            // Shows position and total, for example "42/100" for the 42nd of 100
                            // records.
                            lblCount.Text = (curIndex + 1) + "<span>/</span>" + count;

                            // begin turns positions in objs into positions in the full list. If
                            // curIndex is 41 and the current record sits at index 5 of objs, begin
                            // is 36, and item 5 is numbered 36 + 5 + 1 = 42.
                            int begin = curIndex - objs.FindIndex(obj => obj.ObjIndex == curObjIndex);
                            for (int i = 0; i < objs.Count; i++)
                            {
                                ListItem listitem = new ListItem();

                                int tmpid = objs[i].ObjIndex.TempletID;
                                Templet tem = Templets.getTempletById(tmpid);
                                // Each entry's text is the first identifying field of that
                                // record's own template. A Query field is replaced by its source
                                // field before deciding whether rich-text or hyperlink HTML must
                                // be stripped.
                                Field field = Fields.getField(tmpid, tem.FirstIdenField);
                                string froword = "";
                                if (field != null)
                                {
                                    froword = Data.getValueString(field, objs[i].Value);
                                    if (field.DataType == DataType.Query)
                                        field = Fields.getQuerySrcField(field.Query.Value);
                                    if ((field.DataType == DataType.Text && field.EnEditor) || field.DataType == DataType.HyperLink)
                                        froword = Util.ClearHtmlTags(froword, false);
                                }

                                listitem.Text = (begin + i + 1) + ". " + froword;
                                // Entries use the "tid|rid" format. The objIndex attributes on the
                                // pager buttons use it too, and AfterDel splits it on '|'.
                                listitem.Value = objs[i].ObjIndex.TempletID + "|" + objs[i].ObjIndex.RecordID;
                                // The neighbours of the current entry become the Previous and Next
                                // targets, which AfterDel also uses after a delete.
                                if (curObjIndex == objs[i].ObjIndex)
                                {
                                    listitem.Selected = true;
                                    if (i > 0)
                                        btnPrevious.Attributes["objIndex"] = objs[i - 1].ObjIndex.TempletID + "|" + objs[i - 1].ObjIndex.RecordID;
                                    if (i < objs.Count - 1)
                                        btnNext.Attributes["objIndex"] = objs[i + 1].ObjIndex.TempletID + "|" + objs[i + 1].ObjIndex.RecordID;
                                }
                                ddlPager.Items.Add(listitem);
                            }

                            // First and Last get their targets from the full list's first and last
                            // indexes, and only while the button is enabled.
                            if (first.HasValue && !btnFirst.Disabled) btnFirst.Attributes["objIndex"] = first.Value.TempletID + "|" + first.Value.RecordID;
                            if (last.HasValue && !btnLast.Disabled) btnLast.Attributes["objIndex"] = last.Value.TempletID + "|" + last.Value.RecordID;
                        }
                    }

                    // Outside flow mode, and only without a cacheid, the client gets a views
                    // string chosen by whether the reader's records all share one template.
                    if (!isFlowMode && string.IsNullOrEmpty(cacheid))
                    {
                        string setViews = Data.InSameTemplet(reader).Key ? "'123456'" : "'134'";
                        ClientScript.RegisterClientScriptBlock(GetType(), "setViews", "var views = " + setViews + ";", true);
                    }
                }
                #endregion
            }

            #region 设置局部刷新页面
            // These controls post back asynchronously. They are registered outside the !IsPostBack
            // block, so the registration is repeated on every request.
            Control[] ctls = {
                btnTrigger,
                btnMent,
                btnPass,
                btnReject,
                btnComplete,
                btnAttrs,
                btnShow,
                btnOpera,
                toDel,
                toComm,
                btnEndComm
            };
            foreach (Control c in ctls)
                s1.RegisterAsyncPostBackControl(c);
            #endregion
        }

        #endregion

        /// <summary>
        /// Picks the free layout for this request; null means the table layout. On a first load
        /// with a record it applies the last matching default-layout rule and stores the chosen
        /// name (or "Table") in ViewState. Postbacks read that name back, so NeedUpdatePage and
        /// IsQuoted see the same layout as the first render.
        /// </summary>
        private FreeLayout getLayout(ObjItem objItem)
        {
            #region
            string curLayoutName = Request["layout"];
            // An explicit layout=Table always means the table view, whatever the rules say.
            if (string.Equals(curLayoutName, "Table", StringComparison.OrdinalIgnoreCase))
                return null;

            DetailSetting ds = t.ViewSetting.DetailSetting;
            // On mobile, with no default-layout rules and no requested layout, users who may
            // change layouts or have full power get the table view.
            if (IsMobile && !Util.Have(ds.DefaultLayoutRules) && string.IsNullOrEmpty(curLayoutName))
                if (ds.LayoutChangable || Power.getTempletPower(tid).MainPower == OperatePower.All)
                    return null; //取了layout，列表页就不能再打开了
            if (!IsPostBack && objItem != null)
            {
                List<DefaultLayoutRule> rules = ds.DefaultLayoutRules;
                if (string.IsNullOrEmpty(curLayoutName) && rules != null)
                {
                    var roles = ui.My.Roles;
                    // FindLast makes the last matching rule win when several rules match the
                    // record and roles.
                    DefaultLayoutRule rule = rules.FindLast(r => ui.MatchRule(r, objItem, roles));
                    if (rule != null) curLayoutName = rule.DefaultLayout;
                }

                FreeLayout layout = ds.GetLayout(curLayoutName);
                // "Table" is stored when no free layout was found. IsQuoted compares against
                // exactly this name.
                ViewState["CurrentLayoutName"] = layout == null ? "Table" : layout.Name;

                return layout;
            }
            else
            {
                // On a postback the name stored at first load replaces the request value. A
                // first-load call with a null record uses the requested name as it is.
                if (IsPostBack) curLayoutName = ViewState["CurrentLayoutName"] as string;

                return ds.GetLayout(curLayoutName);
            }
            #endregion
        }

        #region 获取依赖字段 -- 为避免获取整个模版记录而影响效率，在需要清求模版数据的地方都用 getNeedFields() 和 getDependFields()

        /// <summary>
        /// Works out which fields the detail view needs before the record is loaded, repeating
        /// getLayout's choice without a record. It returns null where getLayout would give the
        /// table layout, when a conditional rule makes the choice depend on data, or when no layout
        /// is found. Otherwise it returns only the fields the permission filters and the layout
        /// HTML use.
        /// </summary>
        private List<Field> getNeedFields(TempletPower tp)
        {
            #region
            string curLayoutName = Request["layout"];
            if (string.Equals(curLayoutName, "Table", StringComparison.OrdinalIgnoreCase))
                return null;

            DetailSetting ds = t.ViewSetting.DetailSetting;
            if (IsMobile && !Util.Have(ds.DefaultLayoutRules) && string.IsNullOrEmpty(curLayoutName))
                if (ds.LayoutChangable || Power.getTempletPower(tid).MainPower == OperatePower.All)
                    return null; //取了layout，列表页就不能再打开了
            #region 根据登录者身份确定当前layout
            // Without a requested layout the template's default is the starting point, and
            // matching rules may replace it.
            string layoutName = string.IsNullOrEmpty(curLayoutName) ? ds.DefaultLayout : curLayoutName;
            string[] roles = ui.My.Roles;
            List<DefaultLayoutRule> rules;
            if (string.IsNullOrEmpty(curLayoutName) && ds.DefaultLayoutRules != null)
            {
                rules = ds.DefaultLayoutRules;
                // The rules are scanned from the last one backwards, so the first hit here is the
                // same last-match-wins rule as getLayout's FindLast.
                for (int i = rules.Count - 1; i >= 0; i--)
                {
                    DefaultLayoutRule rule = rules[i];
                    if (rule.Condition != null)
                        return null; //带条件的，不知道要什么字段，所以只能全部取出
                    // A rule with neither roles nor a mobile flag never matches here. With both,
                    // MobOperator combines the checks: for example ForMobile=true with Or matches
                    // any mobile request and any user in the rule's roles.
                    bool hasRole = rule.Roles != null && rule.Roles.Length > 0,
                        definedMobile = rule.ForMobile != null,
                        matchMobile = definedMobile && (rule.ForMobile.Value ? IsMobile : !IsMobile),
                        matchRule;
                    if (hasRole || definedMobile)
                    {
                        if (hasRole && definedMobile)
                            matchRule = rule.MobOperator == LogicOperator.And ? matchMobile && Users.InRoles(rule.Roles, roles)
                                : matchMobile || Users.InRoles(rule.Roles, roles);
                        else
                            matchRule = definedMobile ? matchMobile : Users.InRoles(rule.Roles, roles);
                        if (matchRule)
                        {
                            layoutName = rule.DefaultLayout;
                            break;
                        }
                    }
                }
            }
            #endregion
            FreeLayout layout = ds.GetLayout(layoutName);
            if (layout == null)
                return null;
            // The first identifying field is always fetched, because titles and the pager text are
            // built from it.
            HashSet<string> needed = new HashSet<string>();
            needed.Add(t.FirstIdenField);

            // Conditions of operations this user may run, the security-option condition, and the
            // read and edit conditions are collected so that their fields get loaded and the
            // permission checks can run on the partial record.
            List<Filter> filters = new List<Filter>();
            if (t.Operations != null)
                foreach (Operation oper in t.Operations)
                    if (oper.Condition != null && Users.InRoles(oper.Roles, roles))
                        filters.Add(oper.Condition);
            SecOptions secOptions = t.SecOptions;
            if (secOptions != null && (secOptions.DisRead || secOptions.DisEdit || secOptions.DisDel)
                && secOptions.Condition != null && !Users.InRoles(secOptions.ExceptiveRoles))
                filters.Add(secOptions.Condition);
            if (tp.ReadConditions != null)
                filters.AddRange(tp.ReadConditions);
            if (tp.EditConditions != null)
                filters.AddRange(tp.EditConditions);
            foreach (Filter filter in filters)
                foreach (FilterCondition fc in filter.Filters)
                {
                    needed.Add(fc.FieldName);
                    // A Value1 or Value2 that matches the field-code pattern names another field.
                    // The brackets are trimmed, so "[Amount]" adds "Amount".
                    if (!string.IsNullOrEmpty(fc.Value1) && Regs.FieldCode.IsMatch(fc.Value1))
                        needed.Add(fc.Value1.Trim(new char[2] { '[', ']' }));
                    if (!string.IsNullOrEmpty(fc.Value2) && Regs.FieldCode.IsMatch(fc.Value2))
                        needed.Add(fc.Value2.Trim(new char[2] { '[', ']' }));
                }

            // Relation key fields are kept because the related-data links and queries read their
            // values from this record.
            if (t.Relations != null)
                foreach (Relation rel in t.Relations)
                    needed.Add(rel.KeyField); //ProcessHtmlCol与Table中都需要
            List<Field> fields = Fields.getFields(tid, false, false);
            string html = layout.HtmlTemplet;
            // A field survives when it is in needed or its name appears anywhere in the layout
            // HTML. This is a plain substring search, so a name that is part of a longer word also
            // counts.
            fields.RemoveAll(f => needed.Contains(f.FieldName) ? false : html.IndexOf(f.FieldName) == -1);
            return fields;
            #endregion
        }

           /// <summary>
           /// Returns only the fields that the operation conditions (and, outside flow mode, the
           /// security, read and edit conditions) refer to. BindOperaButtons and DoOpera use it to
           /// load a small record for condition checks. Attribute fields and names that do not
           /// resolve are skipped, and the result is an empty list, never null, when there are no
           /// filters.
           /// </summary>
           private List<Field> getDependFields(TempletPower tp)
        {
            #region
            List<Filter> filters = new List<Filter>();
            if (t.Operations != null)
                foreach (Operation oper in t.Operations)
                    if (oper.Condition != null && Users.InRoles(oper.Roles, ui.My.Roles))
                        filters.Add(oper.Condition);
            if (!isFlowMode)
            {
                SecOptions secOptions = t.SecOptions;
                if (secOptions != null && (secOptions.DisRead || secOptions.DisEdit || secOptions.DisDel)
                    && secOptions.Condition != null && !Users.InRoles(secOptions.ExceptiveRoles))
                    filters.Add(secOptions.Condition);
                if (tp.ReadConditions != null)
                    filters.AddRange(tp.ReadConditions);
                if (tp.EditConditions != null)
                    filters.AddRange(tp.EditConditions);
            }
            List<Field> needed = new List<Field>();
            if (filters.Count > 0)
            {
                HashSet<string> set = new HashSet<string>();
                foreach (Filter filter in filters)
                    foreach (FilterCondition fc in filter.Filters)
                    {
                        set.Add(fc.FieldName);
                        if (!string.IsNullOrEmpty(fc.Value1) && Regs.FieldCode.IsMatch(fc.Value1))
                            set.Add(fc.Value1.Trim(new char[2] { '[', ']' }));
                        if (!string.IsNullOrEmpty(fc.Value2) && Regs.FieldCode.IsMatch(fc.Value2))
                            set.Add(fc.Value2.Trim(new char[2] { '[', ']' }));
                    }
                foreach (string fn in set)
                    if (!Fields.IsAttrField(fn))
                    {
                        Field f = Fields.getField(tid, fn);
                        if (f != null)
                            needed.Add(f);
                    }
            }
            return needed;
            #endregion
        }

        #endregion

        /// <summary>
        /// Rebuilds the custom-operation and carryover buttons in phOprs from scratch on each call.
        /// BindRecord calls it on the first load with the loaded record; Save and DoOpera call it
        /// with null after a change, and on postbacks it also refreshes the edit, delete, export
        /// and print buttons and updates btnArea.
        /// </summary>
        private void BindOperaButtons(ObjItem objItem)
        {
            #region
            TempletPower tp = Power.getTempletPower(tid);
            // With no record given, only the fields that conditions depend on are loaded.
            if (objItem == null)
                objItem = Data.getObjItem(tid, rid, true, getDependFields(tp));
            phOprs.Controls.Clear();

            //添加自定义操作按钮
            bool noOpr = t.WorkFlow != null && t.WorkFlow.DataOpera != DataOpera.Enable;
            if (!noOpr && t.Operations != null)
                if (!Power.Protected(t, Operate.Edit) || Data.DiyActionNoProtect())
                {
                    string[] roles = ui.My.Roles;
                    foreach (Operation opr in t.Operations)
                        if (Users.InRoles(opr.Roles, roles))
                            if (opr.Condition == null || Data.MatchFilter(objItem, opr.Condition))
                            {
                                HtmlInputButton btn = new HtmlInputButton();
                                btn.Attributes["class"] = "btn";
                                btn.Attributes["onclick"] = "doOpera(this,'" + opr.ID + "');";
                                if (!string.IsNullOrEmpty(opr.Prompt))
                                    btn.Attributes["confirm"] = opr.Prompt;
                                btn.Value = opr.Name;
                                phOprs.Controls.Add(btn);
                            }
                }
            //结转按钮(DoOpera的carryover_)：同记录列表，完全控制者不论时段
            if (Util.Have(t.Carryovers))
                foreach (Carryover co in t.Carryovers)
                    if (co.Enabled && (tp.MainPower == OperatePower.All || Data.InMoment(co.CarryMoment)) && Power.Carryoverable(t, co))
                    {
                        HtmlInputButton btn = new HtmlInputButton();
                        btn.Attributes["class"] = "btn";
                        btn.Attributes["onclick"] = "carryover('" + co.ID + "');";
                        btn.Value = co.ButtonText;
                        phOprs.Controls.Add(btn);
                    }

            // On postbacks the command buttons are recomputed here, because BindRecord, which sets
            // them on the first load, does not run again.
            if (IsPostBack)
            {
                bool canBDData = tp.MainPower == OperatePower.All, //一些唯一操作权限的特殊用途的解决办法
                delAllowed = canBDData;
                if (isFlowMode)
                {
                    // While processing, delete rights come from full power or the node's
                    // AllowDelUnfinished. Other flow viewers need the Delete bit in their flow
                    // operability.
                    if (isProcessMode)
                        delAllowed = canBDData || curNode.Power.AllowDelUnfinished;
                    else if (!canBDData)
                    {
                        FlowOperate preserved = Power.FlowOperability(flow, ui.My.UserInfo);
                        delAllowed = (preserved & FlowOperate.Delete) > 0;
                    }
                }
                else
                    delAllowed = Power.AllowOperate(objItem, Operate.Delete, tp, t);
                // In flow mode the plain edit and delete buttons stay hidden and delFlow carries
                // the delete right instead.
                toEdit.Visible = isFlowMode ? false : Power.AllowOperate(objItem, Operate.Edit, tp, t);
                toDel.Visible = isFlowMode ? false : delAllowed;
                delFlow.Visible = isFlowMode ? delAllowed : false;
                btnExport.Visible = (!isFlowMode || !IsMobile) && !Power.Protected(t, Operate.Export); //流程状态下移动端不显示导出按钮，太宽了
                btnPrint.Visible = !Power.Protected(t, Operate.Print);

                // toggleFlowBtns runs on the client after the partial update, so the client can
                // adjust the buttons.
                ScriptManager.RegisterStartupScript(btnArea, btnArea.GetType(), "refreshbtns", "toggleFlowBtns();", true);
                btnArea.Update();
            }
            #endregion
        }

        #region 绑定记录数据信息
        /// <summary>
        /// 绑定记录数据信息
        /// </summary>
        protected void BindRecord(UserInfo userBase)
        {
            #region
            // The read time is kept before the record is loaded and is later passed to
            // wf.ProcessTask with the submitted task.
            ViewState["ReadTime"] = DateTime.Now;
            TempletPower tp = Power.getTempletPower(tid);
            // The record is loaded with only the fields getNeedFields returns, so the rest of
            // BindRecord only sees those fields in objItem.Data.
            ObjItem objItem = Data.getObjItem(tid, rid, true, getNeedFields(tp));
            if (objItem == null)
                ToShowMsg(isFlowMode ? "该流程不存在，可能已被删除！" : "记录不存在，可能已被删除！", PromptType.Alert);
            if (Power.Protected(objItem, t.SecOptions, Operate.Read))
                ToShowMsg("根据《" + t.Name + "》的数据保护设置，不允许查看该" + (isFlowMode ? "流程" : "记录") + "！", PromptType.Alert);
            // Outside flow mode, when read conditions exist and none match the record, binding
            // stops unless special access was already validated. CheckBrokenAccess has then hidden
            // the form and asked for a password, or shown the no-right message.
            if (!isFlowMode && Util.Have(tp.ReadConditions)
                && !tp.ReadConditions.Exists(filter => Data.MatchFilter(objItem, filter)) && !CheckBrokenAccess())
                return;

            // The operation buttons are bound before the permission flags below, with the same
            // loaded record.
            BindOperaButtons(objItem); //补充绑定操作按钮

            // All six flags start from the full-power check and are narrowed by the flow or
            // plain-record branch below.
            bool isAllPower = tp.MainPower == OperatePower.All, //一些唯一操作权限的特殊用途的解决办法
            idNotRequired = isAllPower, editable = isAllPower, delAllowed = isAllPower, backable = isAllPower, showPercent = false;
            DetailSetting setting = t.ViewSetting.DetailSetting;
            // Layout switching is allowed with full power or when the template allows users to
            // change layouts; in flow mode the flow's layout right is added at the end of that
            // branch.
            bool layoutAble = isAllPower || setting.LayoutChangable;
            if (!string.IsNullOrEmpty(setting.MaxWidth))
                pageBody.Style["max-width"] = setting.MaxWidth;
            string pageTitle0 = null;
            if (isFlowMode)
            {
                // On the first load a referrer whose URL contains a whole-word user= is remembered
                // in FromUrl, and ExeOpera redirects there after a flow operation.
                if (!IsPostBack && Request.UrlReferrer != null && Regex.IsMatch(Request.UrlReferrer.ToString(), @"\buser=", RegexOptions.IgnoreCase))
                    ViewState["FromUrl"] = Request.UrlReferrer.ToString();
                // In flow mode the record is editable for a processor who is not only a
                // communicator, or through normal edit rights when the workflow allows data
                // operations.
                editable = (isProcessMode && !onlyDiscussor) || (t.WorkFlow.DataOpera == DataOpera.Enable && Power.AllowOperate(objItem, Operate.Edit, tp, t));
                ui.SetVisible(false, toCart, toFav);

                if (isProcessMode)
                {
                    // The creator may also delete their own flow while it is still None or Vetoed.
                    delAllowed = isAllPower || curNode.Power.AllowDelUnfinished || (Util.Is(flow.State, FlowState.None, FlowState.Vetoed) && flow.Creator.UserName == ui.My.UserInfo.UserName);
                    idNotRequired = isAllPower || curNode.Power.AllowLayout;
                    backable = isAllPower || curNode.Power.AllowBack;
                    // The task state is kept in ViewState. For transaction nodes the progress
                    // report button shows only while the user's status is Received or Back, and it
                    // carries the last reported percent.
                    Task? task = wf.getTask(taskId);
                    if (task != null)
                    {
                        ViewState["TaskState"] = task.Value.State;
                        if (curNode.TaskType == TaskType.Transaction)
                        {
                            UserExecStatus status = wf.getUserExecStatus(task.Value, userBase);

                            showPercent = status.ExecStatus == NodeState.Received || status.ExecStatus == NodeState.Back;
                            if (showPercent)
                                btnPercent.Attributes["percent"] = status.Percent.ToString();
                        }
                    }

                    bool passable = wf.TaskPassable(taskId, curNode, flow, userBase.UserName, null);
                    taskForm.Visible = true;
                    List<Identity> idens;
                    // Users with several identities: a single identity found for the task is
                    // stored directly. Otherwise the task identities, or all of the user's
                    // identities when none were found, fill rblIdens with the first one selected.
                    // getProcesserIdentity reads ViewState first and the radio list second.
                    if (userBase.Pluralistic)
                    {
                        idens = wf.getTaskIdentites(taskId, curNode, objItem, userBase);
                        if (idens.Count == 1)
                            ViewState["Identity"] = idens[0];
                        else
                        {
                            if (idens.Count == 0) idens = userBase.Identities;
                            foreach (Identity iden in idens)
                            {
                                ListItem li = new ListItem();
                                li.Text = velleno.wf.getIdentityText(iden);
                                li.Value = iden.ToString();
                                rblIdens.Items.Add(li);
                            }
                            rblIdens.SelectedIndex = 0;
                            divIden.Visible = true;
                        }
                    }
                    else
                        ViewState["Identity"] = userBase.Identities[0];

                    // Remarks that already start with '<' are used as HTML; plain text is wrapped
                    // in a paragraph. In both cases line breaks become <br />.
                    string rem = curNode.Remarks;
                    if (curNode.ShowRemarksOnProcess && !string.IsNullOrEmpty(rem))
                    {
                        remarks.Visible = true;
                        if (rem.StartsWith("<")) remarks.InnerHtml = rem.Replace("\n", "<br />"); //已经为html格式的rem，不用处理
                        else remarks.InnerHtml = "<p>" + rem.Replace("\n", "<br />") + "</p>"; //纯文本的rem
                    }
                    // Each back record becomes one line. A comment of 【撤回】 marks a withdrawal,
                    // either of the whole flow (from "start") or to a named step; other records
                    // are returns, with or without a comment.
                    List<BackRecord> backs = wf.getBackRecord(flow.ID, taskId);
                    if (backs.Count > 0)
                    {
                        backPrompt.Visible = true;
                        foreach (BackRecord back in backs)
                            if (back.Comment == "【撤回】")
                            {
                                if (back.FromNode == "start")
                                    backPrompt.InnerHtml += "<p class='mtop_s'>" + Users.getDisplayName(back.UserName) + " " + Time.getShortTimeText(back.Time, false) + " 撤回流程。</p>";
                                else
                                    backPrompt.InnerHtml += "<p class='mtop_s'>" + Users.getDisplayName(back.UserName) + " " + Time.getShortTimeText(back.Time, false) + " 撤回到\"" + wf.getNodeName(flow.FlowDefine, back.FromNode) + "\"步骤。</p>";
                            }
                            else if (!string.IsNullOrEmpty(back.Comment))
                                backPrompt.InnerHtml += "<p class='mtop_s'>" + Users.getDisplayName(back.UserName) + " " + Time.getShortTimeText(back.Time, false) + " 从\"" + wf.getNodeName(flow.FlowDefine, back.FromNode) + "\"退回：" + back.Comment + "</p>";
                            else
                                backPrompt.InnerHtml += "<p class='mtop_s'>" + Users.getDisplayName(back.UserName) + " " + Time.getShortTimeText(back.Time, false) + " 从\"" + wf.getNodeName(flow.FlowDefine, back.FromNode) + "\"退回。</p>";
                    }

                    // The transfer log for this task is appended to the same prompt area.
                    string transferLog = wf.getTransferLog(curNode.TransferLogs, taskId);
                    if (!string.IsNullOrEmpty(transferLog))
                    {
                        backPrompt.Visible = true;
                        backPrompt.InnerHtml += "<p class='mtop_s'>" + transferLog.TrimEnd("<br />") + "</p>";
                    }

                    // Manual next-step choice is offered only when the task can pass now and the
                    // node has more than one next. Only targets that wf.Startable accepts are
                    // listed, and getNextSteps reads the same radio or check list on submit.
                    if (passable && curNode.ChoiceNextManually && curNode.Nexts.Count > 1)
                    {
                        rblNext.Visible = !curNode.AllowMultiChoiceNext;
                        cblNext.Visible = curNode.AllowMultiChoiceNext;
                        ListItemCollection targets = curNode.AllowMultiChoiceNext ? cblNext.Items : rblNext.Items;
                        foreach (Next next in curNode.Nexts)
                        {
                            FlowNode fn = flow.FlowDefine.FindNode(next.NextID);
                            if (fn != null && wf.Startable(flow.ID, fn, curNode))
                                targets.Add(new ListItem(fn.Name, fn.ID));
                        }

                        if (targets.Count > 0)
                            nextArea.Visible = true;
                    }

                    // The task form stays visible only when one of its inner parts has content.
                    taskForm.Visible = remarks.Visible || backPrompt.Visible || nextArea.Visible || divIden.Visible;

                    StringCollection levels = Sys.WorkFlow.UnitLevels;
                    if (levels == null || levels.Count == 0)
                        spanLevels.Visible = false;
                    else
                    {
                        ddlLevels.DataSource = levels;
                        ddlLevels.DataBind();
                    }

                    // Transaction nodes get pass and reject buttons with the node's texts; other
                    // nodes get a single complete button. Without a task the flow is still a
                    // draft, and only a Submit button with the Draft class is shown.
                    if (task != null)
                    {
                        pageTitle0 = task.Value.NodeName + " | " + task.Value.FlowSubject;
                        if (curNode.TaskType == TaskType.Transaction)
                        {
                            ui.SetVisible(true, btnPass, btnReject);
                            btnPass.Text = curNode.PassText;
                            btnReject.Text = curNode.RejectText;
                        }
                        else
                        {
                            btnComplete.Visible = true;
                            btnComplete.Text = curNode.PassText;
                        }
                    }
                    else
                    {
                        pageTitle0 = "发起流程 > " + flow.Subject;
                        ui.SetVisible(false, btnPass, btnReject);
                        btnComplete.Visible = true;
                        btnComplete.Text = "提交";
                        btnComplete.CssClass = "btn Draft";
                    }

                    // reqFids repeats ProcessTask's required-field check for the client. The "_|"
                    // prefix marks a transaction node whose reject skips that check. With fields 7
                    // and 9 empty and required it becomes "_|7|9|". The length check drops a bare
                    // "|", but a bare "_|" is still sent.
                    string reqFids = curNode.TaskType == TaskType.Transaction && (curNode.RejectToVeto || curNode.RejectToReturn) ? "_|" : "|";
                    if (curNode.Power.EditableFields != Range.Some)
                        foreach (KeyValuePair<Field, object> pair in objItem.Data)
                            if (!pair.Key.AllowNull && Util.IsNullOrEmpty(pair.Value))
                                if (curNode.Power.EditableFields == Range.All || curNode.Power.EditableFieldIds.Contains(pair.Key.ID))
                                    reqFids += pair.Key.ID + "|";
                    if (reqFids.Length > 1)
                        ScriptManager.RegisterStartupScript(this, GetType(), "reqFids", "var reqFids = '" + reqFids + "';", true);
                }
                else
                {
                    // Read mode takes the flow subject as title; without full power, delete and
                    // layout rights come from the Delete and Layout bits of the user's flow
                    // operability.
                    pageTitle0 = flow.Subject;
                    if (!isAllPower)
                    {
                        FlowOperate operate = Power.FlowOperability(flow, userBase);
                        delAllowed = (operate & FlowOperate.Delete) > 0;
                        idNotRequired = (operate & FlowOperate.Layout) > 0;
                    }
                }
                // In a running flow, a user who is not processing or cannot send the task back
                // gets the withdraw entry when wf.getWithdrawable names a target step.
                if (flow.State == FlowState.Running)
                    if (!isProcessMode || !backable)
                    {
                        string nextName = wf.getWithdrawable(flow, t, userBase.UserName);
                        if (!string.IsNullOrEmpty(nextName))
                            withdraw.Visible = true;
                    }
                layoutAble = layoutAble || idNotRequired;
            }
            else
            {
                if (flow != null && Request.IsAuthenticated)
                    pageTitle0 = flow.Subject;

                if (!Power.AllowOperate(objItem, Operate.Read, tp, t) && !CheckBrokenAccess())
                    return;

                editable = Power.AllowOperate(objItem, Operate.Edit, tp, t);
                delAllowed = Power.AllowOperate(objItem, Operate.Delete, tp, t);
            }

            #region 解析生成表单内容(TableLayout or FreeLayout) and Bind
            // The layout is chosen only now, after the flow branch, so the default-layout rules
            // see the loaded record.
            FreeLayout layout = getLayout(objItem);

            //设置打印时的网页标题

            if (!string.IsNullOrEmpty(pageTitle0))
            {
                pageTitle.Visible = false;
                Page.Title = pageTitle0;


                ui.SetVisible(true, taskTitle, headinfo);
                headinfo.InnerHtml = "<a href='#' onclick='return user(\"" + flow.Creator.UserName + "\");'>" + Users.getDisplayName(flow.Creator) + "</a> · " +
                    Time.getShortTimeText(flow.StartTime ?? flow.BuildTime, false) + " 发起";
                taskTitle.InnerHtml = "<span class='ell'>" + pageTitle0 + "</span>" + getFlowStateHtml(flow.State, flow.ID);
            }
            else
            {
                // Outside flows the title block is shown only for the table layout, with builder,
                // last change and the last editor when it is someone else. A free layout only sets
                // the browser title.
                pageTitle.Visible = layout == null;
                if (layout == null)
                {
                    pageTitle.InnerHtml = Data.getIdenString(t, objItem, true, false);
                    Page.Title = pageTitle.InnerText;
                    pageTitle.InnerHtml += "<div class='attr'>" + Users.getDisplayName(objItem.Builder) + " · " + Time.getTimeText(objItem.LastModified, DateTimeType.NormalShort) + " 更新" +
                        (objItem.Builder == objItem.LastMender ? "" : " by " + Users.getDisplayName(objItem.LastMender)) + "</div>";
                }
                else
                    Page.Title = Data.getIdenString(t, objItem, true, true);
            }

            // 是否被关联数据保护
            string relationCondition;
            // A record protected by a related-data condition is never editable, whatever the other
            // rights say.
            if (editable && Data.RelationProtected(t, objItem, out relationCondition)) editable = false;

            // 转办者、执行者、定义此节点的身份，此外均只能看非流程表单数据, 主管用户不按流程权限约束
            bool readable;
            // A read-only view requested with mode=flow needs flow read rights or a place in the
            // transfer list. The special-access check comes last, so a user who already has rights
            // never gets a password prompt.
            if (flowReadMode && Request["mode"] == "flow")
            {
                readable = Power.FlowOperable(flow, userBase, FlowOperate.Read);
                if (!readable)
                    readable = wf.InTransList(Session["PageState_Trans"] as TransViewState, tid, rid, userBase, ui.My.RolePower.SysAdmin);
                if (!readable && !CheckBrokenAccess()) //注意放在最后，因为如果有权限则应该看见页面，就不需要突破限制
                    return;
            }

            btnAttrs.Visible = isProcessMode; //流程日志，流程图入口

            // Special access counts only when the template enables it and the session holds
            // exactly "tid,rid", the value CheckPassword stores after a successful check.
            bool broken = t.BrokenAccess.Enabled && Session["AccessValidated"] as string == tid + "," + rid;
            if (broken) Context.Items["IgnorePower"] = true; //如果是在突破模式下，需要忽略流程运行中是否有权限而组织过滤
            // The FlowContext is passed to every field permission check below, so node rules apply
            // in flow mode; outside flow mode it is null.
            FlowContext context = isFlowMode ? new FlowContext(flow, curNode, t) : null;
            // The back, communicate, end-communication, assign, opinion, history and progress
            // controls each follow the mode flags; several need a submitted flow (state other than
            // None).
            ui.SetVisible(isProcessMode && flow.State != FlowState.None, backto);
            ui.SetVisible(isProcessMode && flow.State != FlowState.None && !commnuicating && curNode.Power.Communicatable, toComm);
            ui.SetVisible(isProcessMode && !onlyDiscussor, btnEndComm);
            ui.SetVisible(isProcessMode, au, opn);
            ui.SetVisible(Request.IsAuthenticated && flow != null && flow.State != FlowState.None, step, rmd);
            ui.SetVisible(showPercent, btnPercent, prog);
            btnExport.Visible = !broken && (!isFlowMode || !IsMobile) && !Power.Protected(t, Operate.Export); //流程状态下移动端不显示导出按钮，太宽了
            btnPrint.Visible = !Power.Protected(t, Operate.Print);

            if (isProcessMode && curNode.OpinionRequired)
                tbOpn.Attributes["req"] = "1";

            // sbEditable collects '|'-terminated field IDs. Its contents end up in the client
            // variable editable, which is prefixed with one more '|'.
            StringBuilder sbEditable = new StringBuilder();
            if (editable)
                ui.ProcessPopHelp("detail");

            #region Layout改变菜单绑定
            toEdit.Visible = isFlowMode ? false : editable;
            toDel.Visible = isFlowMode ? false : delAllowed;
            delFlow.Visible = isFlowMode ? delAllowed : false;
            backFlow.Visible = (isProcessMode && !commnuicating && flow.State == FlowState.Running) ? backable : false;
            ui.SetVisible(isProcessMode && !commnuicating && this.flow.State == FlowState.Running && curNode.Power.AllowTransfer, btnTransfer, tfer);

            // With special access active the layout menu is never offered. Without saved layouts,
            // the layout button is shown only to users who have the layout right.
            List<FreeLayout> templets = setting.HtmlTemplets;
            if (layoutAble && !broken)
            {
                bool hasLayouts = templets.Count > 0;
                layouts.Visible = hasLayouts;
                if (hasLayouts)
                    layouts.InnerHtml = getLayoutsMenuHtml(idNotRequired, (layout == null ? null : layout.Name));
                else
                {
                    btnLayout.Attributes["onclick"] = "toLayout();";
                    btnLayout.Visible = idNotRequired;
                }
            }
            else ui.SetVisible(false, btnLayout, layouts);
            #endregion

            // Only the fields that were actually loaded are shown, so the table view follows
            // getNeedFields' choice.
            List<Field> fields = new List<Field>(objItem.Data.Keys);
            if (layout == null)
            {
                #region 表格形式显示
                main.Visible = false;

                Fields.SortFields(fields, LayoutType.DisplayDetail);
                bool rowOdd = true;
                // Auto placement is used only when no field has an explicit display row or column.
                bool needAdjust = fields.FindIndex(f => f.ColIndex_Display > -1 ? true : f.RowIndex_Display > -1) == -1;
                List<Field> rowLeft = new List<Field>(),
                    rowRight = new List<Field>(),
                    lastRow = new List<Field>();
                // With auto placement, rich text and file/photo fields go to full-width rows and
                // the others alternate left and right. A, B, C(rich), D, E gives left A,D, right
                // B,E and full-width C.
                foreach (Field f in fields)
                    if (f.Visible)
                    {
                        int colIndex;
                        if (needAdjust)
                            if (f.IsRichText || f.IsFilePhoto)
                                colIndex = 2;
                            else
                            {
                                colIndex = rowOdd ? 0 : 1;
                                rowOdd = !rowOdd;
                            }
                        else
                            colIndex = f.ColIndex_Display;
                        // Only column values -1, 0, 1 and 2 are placed; a field with any other
                        // column index is not shown in the table.
                        switch (colIndex)
                        {
                            case 0:
                                rowLeft.Add(f);
                                break;
                            case 1:
                                rowRight.Add(f);
                                break;
                            case -1:
                            case 2:
                                lastRow.Add(f);
                                break;
                        }
                    }

                //最后强制调整一下，如果左右行的个数相差超过1个，取最上面一个字段作为最后行显示
                if (needAdjust && rowLeft.Count > rowRight.Count && lastRow.Count > 0)
                {
                    Field f = lastRow[0];
                    lastRow.Remove(f);
                    rowRight.Add(f);
                }

                // The row count is the longer column; the missing side of a row is rendered as an
                // "empty" cell.
                int rowCount = Math.Max(rowLeft.Count, rowRight.Count);
                Dictionary<Field, object> data = objItem.Data;
                for (int i = 0; i < rowCount; i++)
                {
                    HtmlGenericControl tr = ui.MakeHtmlCtl("div", "row");
                    layoutTable.Controls.Add(tr);

                    HtmlGenericControl divL = ui.MakeHtmlCtl("div", i < rowLeft.Count ? "col-md-6" : "col-md-6 empty");
                    tr.Controls.Add(divL);

                    #region 左侧
                    HtmlGenericControl rowL = ui.MakeHtmlCtl("div", "row"),
                        tdKeyL = ui.MakeHtmlCtl("div", "col-sm-2 keycell"),
                        tdValL = ui.MakeHtmlCtl("div", "col-sm-10 valcell");
                    rowL.Controls.Add(tdKeyL); rowL.Controls.Add(tdValL);
                    divL.Controls.Add(rowL);
                    if (i < rowLeft.Count)
                    {
                        Field f = rowLeft[i];
                        // Special access shows every field. Otherwise unreadable fields get a
                        // hidden placeholder, but they can still be marked editable below.
                        if (broken || Power.FieldReadable(f, tp, context))
                        {
                            tdKeyL.InnerText = f.Name;
                            tdValL.InnerHtml = ui.makeValueHtml(f, rid, data[f], PhotoDisplay.Photo);
                        }
                        else
                            ui.setHiddenField(tdKeyL, tdValL);
                        // Editable fields get their fid marker and are added to sbEditable through
                        // ProcessForEdit.
                        if (editable && Power.FieldEditable(f, tp, context))
                            ProcessForEdit(tdValL, f, sbEditable);
                    }
                    #endregion

                    HtmlGenericControl divR = ui.MakeHtmlCtl("div", i < rowRight.Count ? "col-md-6" : "col-md-6 empty");

                    #region 右边
                    HtmlGenericControl rowR = ui.MakeHtmlCtl("div", "row"),
                        tdKeyR = ui.MakeHtmlCtl("div", "col-sm-2 keycell"),
                        tdValR = ui.MakeHtmlCtl("div", "col-sm-10 valcell");
                    rowR.Controls.Add(tdKeyR); rowR.Controls.Add(tdValR);
                    divR.Controls.Add(rowR);
                    tr.Controls.Add(divR);
                    if (i < rowRight.Count)
                    {
                        Field f = rowRight[i];
                        if (broken || Power.FieldReadable(f, tp, context))
                        {
                            tdKeyR.InnerText = f.Name;
                            tdValR.InnerHtml = ui.makeValueHtml(f, rid, data[f], PhotoDisplay.Photo);
                        }
                        else
                            ui.setHiddenField(tdKeyR, tdValR);
                        if (editable && Power.FieldEditable(f, tp, context))
                            ProcessForEdit(tdValR, f, sbEditable);
                    }
                    #endregion
                }

                // Full-width fields follow the paired rows, with a 1/11 split between label and
                // value.
                foreach (Field f in lastRow)
                {
                    HtmlGenericControl tr = ui.MakeHtmlCtl("div", "row");
                    layoutTable.Controls.Add(tr);
                    HtmlGenericControl div = ui.MakeHtmlCtl("div", "col-md-12");
                    tr.Controls.Add(div);
                    HtmlGenericControl row = ui.MakeHtmlCtl("div", "row"),
                        tdKey = ui.MakeHtmlCtl("div", "col-sm-1 keycell"),
                        tdVal = ui.MakeHtmlCtl("div", "col-sm-11 valcell");
                    row.Controls.Add(tdKey); row.Controls.Add(tdVal);
                    div.Controls.Add(row);
                    if (broken || Power.FieldReadable(f, tp, context))
                    {
                        tdKey.InnerText = f.Name;
                        tdVal.InnerHtml = ui.makeValueHtml(f, rid, data[f], PhotoDisplay.Photo);
                    }
                    else
                        ui.setHiddenField(tdKey, tdVal);
                    if (editable && Power.FieldEditable(f, tp, context))
                        ProcessForEdit(tdVal, f, sbEditable);
                }
                #endregion
            }
            else
            {
                #region HTML模板形式显示
                layoutTable.Visible = false;
                // In a free layout every editable field ID goes into sbEditable directly, without
                // ProcessForEdit. Signature fields are also listed in the client variable
                // signable.
                if (editable)
                {
                    string signable = "";
                    foreach (Field f in fields)
                        if (Power.FieldEditable(f, tp, context))
                        {
                            sbEditable.Append(f.ID + "|");
                            if (f.DataType == DataType.Signature)
                                signable += f.ID + "|";
                        }

                    if (!string.IsNullOrEmpty(signable))
                        ClientScript.RegisterClientScriptBlock(GetType(), "setSignable", "var signable = '|" + signable + "';", true);
                }
                try
                {
                    // If the rendered HTML contains both class="name" and class="value" (past its
                    // first character), the form gets the "loose" class.
                    string res = ui.getDetailHtml(layout.HtmlTemplet, objItem, context);
                    main.InnerHtml = res;
                    if (res.IndexOf("class=\"name\"") > 0 && res.IndexOf("class=\"value\"") > 0)
                        form1.Attributes["class"] = "loose";
                }
                catch (Exception ex)
                {
                    main.InnerHtml = "<div class='lightarea bigspace mbottom_n orange'><i class='f-closefill fb1 red'></i> 版式\"" +
                        layout.Name + "\"生成失败： " + ex.Message + "</div>";
                }
                #endregion
            }

            #region 加载关联数据入口
            // Links to add related data appear for the creator's own draft, outside read mode, or
            // in read mode when the workflow allows data operations.
            bool writable = myDraftFlow || (!flowReadMode || t.WorkFlow.DataOpera == DataOpera.Enable); //仅输入状态下的protected页面，可以添加关联数据
            if (writable && Util.Have(t.Relations))
            {
                foreach (Relation r in t.Relations)
                    if (!r.SynAdd)
                    {
                        Templet rt = Templets.getTemplet(r.TempletTable);
                        if (rt != null)
                        {
                            TempletPower powerForRelation = Power.getTempletPower(rt.ID);
                            // Processors and draft creators are checked against node rules through
                            // curNode; everyone else gets the related template's normal add
                            // rights.
                            bool addable = isProcessMode || myDraftFlow ? Power.Addable(rt, powerForRelation, curNode, tid) : Power.Addable(rt.ID, powerForRelation, false, rt.WorkFlow);
                            if (addable)
                            {
                                Field rf = Fields.getField(rt.ID, r.ForeignKeyField);
                                // The foreign-key field must exist, and outside process mode it
                                // must be writable for the user.
                                if (rf != null && (isProcessMode || powerForRelation.WritableField(rf.ID)))
                                {
                                    Field f = Fields.getField(tid, r.KeyField);
                                    // A matching protect condition blocks the link, and so does an
                                    // existing row with the same key when the foreign key does not
                                    // allow repeats.
                                    if (f != null && (r.ProtectCondition == null || !Data.MatchFilter(objItem, r.ProtectCondition))) //如果符合保护条件，则不允许添加相关数据
                                        if (rf.AllowRepeat || !Data.IsRepeated(null, rf, Data.getFieldValue(objItem, f)))
                                        {
                                            HtmlAnchor toRelation = new HtmlAnchor();
                                            // The add link passes the source template, target
                                            // field and key value, and in process mode also the
                                            // flow ID.
                                            toRelation.HRef = "edit.aspx?srctid=" + tid + "&tid=" + rt.ID + "&fid=" + rf.ID + "&value=" + Server.UrlEncode(Util.AsText(Data.getFieldValue(objItem, f))) + "&rows=1&cache=no";
                                            if (isProcessMode)
                                                toRelation.HRef += "&flowid=" + flow.ID;
                                            // The first link carries the "添加：" prefix and the
                                            // first class; later links are separated by "、".
                                            if (lLinks.Controls.Count == 0)
                                            {
                                                toRelation.InnerText = "添加：" + rt.Name;
                                                toRelation.Attributes["class"] = "first";
                                            }
                                            else
                                            {
                                                lLinks.Controls.Add(new LiteralControl("、"));
                                                toRelation.InnerText = rt.Name;
                                            }
                                            toRelation.Attributes["onclick"] = "return toPopup(this.href);";
                                            lLinks.Controls.Add(toRelation);
                                        }
                                }
                            }
                        }
                    }
            }
            #endregion

            #region 加载生成表单入口
            HtmlGenericControl ctlGener = new HtmlGenericControl("div");
            // Every template tSrc that owns a Generator with this template as its SourceTemplet is
            // checked. Its Target must contain tSrc's own table name and its condition must match
            // the record.
            foreach (Templet tSrc in Templets.getTemplets())
                if (tSrc.Generators != null)
                {
                    Generator gen = tSrc.Generators.Find(item => item.SourceTemplet == t.TableName);
                    if (gen != null)
                        if (gen.Target.Contains(tSrc.TableName))
                            if (gen.Condition == null || Data.MatchFilter(objItem, gen.Condition))
                            {
                                TempletPower powerForRelation = Power.getTempletPower(tSrc.ID);
                                if (Power.Addable(tSrc.ID, powerForRelation, false, tSrc.WorkFlow) || wf.Startable(tSrc.WorkFlow, userBase))
                                {
                                    //如果当前模版受到了实际关联的保护（即修改条件），则不允许生成数据
                                    if (t.Relations != null)
                                    {
                                        // A relation to the same table that adds in sync or whose
                                        // protect condition matches suppresses the generate link.
                                        int idx = t.Relations.FindIndex(r => r.TempletTable == tSrc.TableName);
                                        if (idx > -1)
                                        {
                                            Relation r = t.Relations[idx];
                                            if (r.SynAdd || (r.ProtectCondition != null && Data.MatchFilter(objItem, r.ProtectCondition)))
                                                continue;
                                        }
                                    }
                                    // The legacy layout name MutliRows is replaced by an empty
                                    // layout in the edit URL.
                                    string detailLayout = tSrc.ViewSetting.EditSetting.DefaultLayout;
                                    if ("MutliRows".Equals(detailLayout, StringComparison.OrdinalIgnoreCase)) //兼容
                                        detailLayout = "";
                                    HtmlAnchor a = new HtmlAnchor();
                                    // Generators that open the edit page get a popup link; others
                                    // call generate with the template ID.
                                    if (gen.ToEdit)
                                        a.HRef = "edit.aspx?srctid=" + t.ID + "&tid=" + tSrc.ID + "&gensrcrid=" + rid + "&layout=" + detailLayout + (tSrc.WorkFlow == null ? "" : "&mode=flow");
                                    else
                                        a.HRef = "javascript:generate(" + tSrc.ID + ");";

                                    if (ctlGener.Controls.Count == 0)
                                    {
                                        a.InnerText = "生成：" + tSrc.Name;
                                        a.Attributes["class"] = "firstGener";
                                    }
                                    else
                                    {
                                        ctlGener.Controls.Add(new LiteralControl("、"));
                                        a.InnerText = tSrc.Name;
                                    }
                                    if (gen.ToEdit)
                                        a.Attributes["onclick"] = "return toPopup(this.href);";
                                    ctlGener.Controls.Add(a);
                                }
                            }
                }
            // Generate links are appended after the relation links, with a top margin class when
            // relation links exist.
            if (ctlGener.Controls.Count > 0)
            {
                if (lLinks.Controls.Count > 0)
                    ctlGener.Attributes["class"] = "mtop_s";
                lLinks.Controls.Add(ctlGener);
            }
            #endregion
            #endregion
            #endregion

            #region 评论
            if (t.CommentSetting.Enabled)
            {
                // In flow mode a system administrator gets every comment right. Processors follow
                // curNode's comment rights, and other viewers get each right that any node they
                // took part in grants.
                bool isRoleInRange = ui.My.RolePower.SysAdmin;
                bool readable0, writable0, delable;
                if (isFlowMode)
                #region
                {
                    if (isRoleInRange)
                    {
                        readable0 = true; writable0 = true; delable = true; //流程主管可强行操作流程评论
                    }
                    else if (isProcessMode)
                    {
                        readable0 = isAllPower || curNode.Power.CommentRead;
                        writable0 = isAllPower || curNode.Power.CommentWrite;
                        delable = curNode.Power.CommentAdmin;
                    }
                    else
                    {
                        StringCollection nodeIds = wf.getParticipantNodeIds(userBase, flow);
                        List<FlowNode> nodes = flow.FlowDefine.FlowNodes.FindAll(n => nodeIds.Contains(n.ID));
                        readable0 = isAllPower || nodes.Exists(n => n.Power.CommentRead);
                        writable0 = isAllPower || nodes.Exists(n => n.Power.CommentWrite);
                        delable = nodes.Exists(n => n.Power.CommentAdmin);
                    }
                }
                #endregion
                else
                {
                    readable0 = tp.Comment.Read;
                    writable0 = tp.Comment.Write;
                    // Outside flows, comment delete is also allowed to the record's builder when
                    // the template lets authors manage comments.
                    delable = isAllPower || tp.Comment.Admin || (t.CommentSetting.AllowAuthorAdmin && objItem.Builder == Page.User.Identity.Name);
                }
                // These ViewState values are read later by BindComments, DelComment and
                // SubmitComment, which run on postbacks after BindRecord.
                ViewState["MentWritable"] = writable0;
                ViewState["MentDelable"] = delable;
                ViewState["Builder"] = objItem.Builder;
                ViewState["UserName"] = userBase.UserName;
                ments.Visible = readable0;
                if (readable0)
                {
                    BindComments(t.CommentSetting);
                    //设置为已读
                    if (objItem.Builder == userBase.UserName || (isFlowMode && wf.IsParticipant(flow, userBase)))
                        Data.SetRead(tid, rid, userBase.ID);
                }
                writeMent.Visible = writable0;
            }
            #endregion

            #region 文档导出和模板管理
            // Export protection hides both the document-template manager and the export entries.
            if (Power.Protected(t, Operate.Export))
                ui.SetVisible(false, tsm, todocs);
            else
            {
                docManage.Visible = isAllPower;
                if (isAllPower || Util.Have(t.DocTemplates))
                    BindDocTemplates();
                else
                    ui.SetVisible(false, tsm, todocs);
            }
            #endregion

            #region 特许访问设置
            // Only full-power users see the special-access settings. A stored password is shown as
            // the placeholder "Password", which SaveBac treats as "keep the old password".
            if (isAllPower)
            {
                bac.Visible = true;
                Util.BindList(bacDdl, Fields.getFields(tid, false, false), "Name", "FieldName");
                bacDdl.Items.Insert(0, new ListItem("-选择字段-", ""));
                ui.SetAutoCheck(cbBacField, bacDdl);
                ui.SetAutoCheck(cbBacPwd, tbBacPwd);
                ui.SetAutoCheck(cbDeadline, tbDeadline);

                BrokenAccess ba = t.BrokenAccess;
                bool valField = !string.IsNullOrEmpty(ba.ValidateField);
                cbBacField.Checked = valField;
                if (valField) Util.TrySetListValue(bacDdl, ba.ValidateField);
                bool usePwd = !string.IsNullOrEmpty(ba.Password);
                cbBacPwd.Checked = usePwd;
                if (usePwd) tbBacPwd.Attributes["value"] = "Password";
                cbDeadline.Checked = ba.Deadline != null;
                if (ba.Deadline != null) tbDeadline.Text = ba.Deadline.Value.ToString(Time.Normal);

                bac.Title = t.Name + " > 特许访问";
            }
            #endregion

            // The editable ID list reaches the client only when the record is editable and at
            // least one field qualified.
            if (editable && sbEditable.Length > 0)
                ClientScript.RegisterClientScriptBlock(GetType(), "setEditableFids", "var editable = '|" + sbEditable.ToString() + "';", true);
        }
        #endregion

        /// <summary>
        /// Lists the template's document templates as export buttons, or a link to add some when
        /// there are none. Each button's ID is the file name without extension and its class ends
        /// with the extension, such as "xlsx". Postbacks must update upts themselves because it is
        /// refreshed only on request.
        /// </summary>
        private void BindDocTemplates()
        {
            bool hasTemplates = Util.Have(t.DocTemplates);
            if (hasTemplates)
            {
                divts.Controls.Clear();
                foreach (DocTemplate dt in t.DocTemplates)
                {
                    HtmlButton a = new HtmlButton();
                    a.InnerText = dt.Name;
                    a.ID = Path.GetFileNameWithoutExtension(dt.FileName);
                    a.Attributes["class"] = "btn smaller outline " + Path.GetExtension(dt.FileName).TrimStart('.');
                    a.Attributes["onclick"] = "return exportDocs(this.id);";
                    divts.Controls.Add(a);
                }
            }
            else
                divts.InnerHtml = "<div class=\"padscenter\"><a onclick=\"return showDocTemplates();\" href=\"#\">添加模板文件</a></div>";

            // The script key includes the boolean, so the show and hide scripts do not replace
            // each other in one response.
            ScriptManager.RegisterStartupScript(upts, GetType(), "js_" + hasTemplates, "$('#docManage').toggleClass('hide', " + (hasTemplates ? "false" : "true") + ");", true);
            if (IsPostBack)
                upts.Update();
        }

        /// <summary>
        /// Builds the layout menu HTML. Every query value except layout, tid and rid is carried
        /// over, so "?tid=5&amp;rid=9&amp;serial=3&amp;layout=A" gives links starting
        /// "detail.aspx?tid=5&amp;rid=9&amp;serial=3&amp;layout=". The current layout is marked and
        /// disabled, and a "Table" entry leads back to the table layout.
        /// </summary>
        private string getLayoutsMenuHtml(bool layoutable, string curLayoutName)
        {
            #region
            string url = "detail.aspx?tid=" + tid + "&rid=" + rid;
            string[] ignore = new string[] { "layout", "tid", "rid" };
            NameValueCollection nvc = Request.QueryString;
            foreach (string key in nvc.Keys)
                if (!ignore.Contains(key, StringComparer.OrdinalIgnoreCase))
                    url += "&" + HttpUtility.UrlEncode(key) + "=" + HttpUtility.UrlEncode(nvc[key]);

            StringBuilder layouts = new StringBuilder();
            // The management link is the current raw URL with detail.aspx replaced by
            // detailLayout.aspx, whatever the letter case.
            if (layoutable)
                layouts.AppendLine("<a class=\"manage\" href=\"" + Regex.Replace(Request.RawUrl, "detail\\.aspx", "detailLayout.aspx", RegexOptions.IgnoreCase) + "\">版式管理</a><div></div>");
            url += "&layout=";
            foreach (FreeLayout layout in t.ViewSetting.DetailSetting.HtmlTemplets)
            {
                layouts.Append("<a href=\"" + url + HttpUtility.UrlEncode(layout.Name) + "\"");
                if (layout.Name == curLayoutName)
                    layouts.Append(" class=\"curItem\" disabled=\"disabled\"");
                layouts.Append(">" + Util.ToHtml(layout.Name) + "</a>");
            }
            if (string.IsNullOrEmpty(curLayoutName))
                layouts.AppendLine("<div></div><a href=\"#\" class=\"curItem\" disabled=\"disabled\">表格版式</a>");
            else
                layouts.AppendLine("<div></div><a href=\"" + url + "Table\">表格版式</a>");
            return layouts.ToString();
            #endregion
        }

        protected void ShowTaskInfo(object sender, EventArgs e)
        {
            // The task ID comes from the event argument; int.Parse throws when it is not a number.
            int idTask = int.Parse(Request.Form[postEventArgumentID]);
            ShowTaskInfo(idTask, false);
        }

        #region 显示任务信息
        /// <summary>
        /// 显示任务信息
        /// </summary>
        protected void ShowTaskInfo(int idTask, bool isCurrentTask)
        {
            #region
            ViewState["TaskShowing"] = idTask;
            TaskDetail detail = wf.getTaskDetails(idTask);
            Task task = detail.Task;
            // Node IDs starting with '_' mark system steps, which get no button text in the log.
            bool isSystem = task.NodeID.StartsWith("_");
            FlowNode curNode = isCurrentTask ? this.curNode : flow.FlowDefine.FindNode(task.NodeID);
            string finishTime = Time.getTimeText(task.FinishTime, Time.CN_Date);
            StringBuilder ul = new StringBuilder("<li>任务状态：");
            // Back and Received mean still in progress. Finished states show the finish time with
            // the node's pass or reject text, and an unexpected state throws.
            switch (task.State)
            {
                case NodeState.Back:
                case NodeState.Received:
                    ul.Append(task.IsExceed ? "<i class='doingx'></i><span>进行中，已超期</span>" : "<i class='doing'></i><span>进行中</span>");
                    break;
                case NodeState.Partially:
                    ul.Append(task.IsExceed ? "<i class='donex'></i><span>" + finishTime + " - " + curNode.PassText + "(超期)</span>"
                        : (isSystem ? "<i class='done'></i><span>" + finishTime + " 完成</span>" : "<i class='done'></i><span>" + finishTime + " - " + curNode.PassText + "</span>")); break;
                case NodeState.Passed:
                    ul.Append(task.IsExceed ? "<i class='passx'></i><span>" + finishTime + " - " + curNode.PassText + "(超期)</span>"
                        : "<i class='pass'></i><span>" + finishTime + " - " + curNode.PassText + "</span>"); break;
                case NodeState.Rejected:
                    ul.Append(task.IsExceed ? "<i class='cancelx'></i><span>" + finishTime + " - " + curNode.RejectText + "(超期)</span>"
                        : "<i class='cancel'></i><span>" + finishTime + " - " + curNode.RejectText + "</span>"); break;
                case NodeState.Abort:
                    ul.Append("<i class='abort'></i><span>" + finishTime + "已中止</span>"); break;
                default:
                    throw new Exception("意外的NodeState枚举值：" + task.State);
            }

            if (isCurrentTask) ul.AppendLine("，<a href='###' onclick='viewFlow();'>查看流程进度</a>");
            ul.AppendLine("</li>");

            int count = task.ExerCount;
            ul.AppendLine("<li>执行人数： " + count + "人");
            if (task.Finished > 0 && task.State == NodeState.Received)
                ul.Append("（" + task.Finished + "人已处理）");
            ul.Append("</li>");

            string flowCreator = flow.Creator.UserName;
            // The creator is listed separately only for the current task, and only when it differs
            // from the handover or the task did not start with the flow.
            if (task.Handover.Value.UserName != flowCreator || flow.StartTime != task.StartTime)
                if (isCurrentTask)
                    ul.AppendLine("<li>发起人： <a href='#' onclick='return user(\"" + flowCreator + "\");'>" + Users.getDisplayName(flowCreator) + "</a>，" + Time.getTimeText(flow.StartTime, null) + "</li>");
            ul.AppendLine("<li>" + (task.Handover.Value.UserName == flowCreator && flow.StartTime == task.StartTime ? "发起人/交办人" : "交办人") + "： <a href='#' onclick='return user(\"" + task.Handover.Value.UserName + "\");'>" + Users.getDisplayName(task.Handover.Value) + "</a>，" + Time.getTimeText(task.StartTime, null) + "</li>");

            if (task.EndTime != null)
                ul.AppendLine("<li>计划完成时间： " + Time.getTimeText(task.EndTime, null) + "</li>");

            bool isCurrent = task.State == NodeState.Back || task.State == NodeState.Received;

            if (isCurrent && detail.TodoExers != null && detail.TodoExers.Count > 0)
            {
                ul.AppendLine("<li>待办人员");
                // Up to 15 pending users are listed by name, with the count added above 3. With 20
                // users only the first two are named and then "等 20 人". The last Remove drops the
                // trailing "、".
                if (detail.TodoExers.Count <= 15)
                {
                    if (detail.TodoExers.Count > 3) ul.Append("(" + detail.TodoExers.Count + ")");
                    ul.Append("：");
                    foreach (string exer in detail.TodoExers)
                        ul.Append(Users.getDisplayName(exer) + "、");
                    ul.Remove(ul.Length - 1, 1);
                }
                else
                    ul.Append(Users.getDisplayName(detail.TodoExers[0]) + "、" + Users.getDisplayName(detail.TodoExers[1]) + " 等 " + detail.TodoExers.Count + " 人");
                ul.AppendLine("</li>");
            }

            // With more than one executor a progress bar is shown. When everyone has acted (b + c
            // == count), the reject width is 100 - bar, so the two widths always add up to exactly
            // 100.
            if (task.ExerCount > 1)
            {
                ul.AppendLine("<li class='mtop_s'>处理情况： <div class='progressBar' title='共" + count + "名执行人'>");
                if (curNode.TaskType == TaskType.Transaction)
                {
                    int b = task.Finished - task.Rejected,
                        c = task.Rejected,
                        bar = Util.Percent(b, count),
                        bar2 = b + c == count ? 100 - bar : Util.Percent(c, count);
                    string ptxt;
                    if (bar == 0 || bar2 == 0) ptxt = (bar + bar2).ToString();
                    else ptxt = bar + "+" + bar2;
                    ul.Append("<div class='agree' style='width:" + bar + "%' title='" + b + "人" + curNode.PassText + "'></div>"
                        + "<div class='reject' style='width:" + bar2 + "%' title='" + c + "人" + curNode.RejectText + "'></div></div>"
                    + ptxt + "%");
                }
                else
                {
                    int percent = Util.Percent(task.Finished, count);
                    ul.Append("<div class='finish' style='width:" + percent + "%' title='" + task.Finished + "人" + curNode.PassText + "'></div></div>"
                        + percent + "%");
                }
                ul.AppendLine("</li>");
            }

            if (isCurrent && task.EndTime != null)
            {
                // Time used is a percentage from wf.getTimeUsed. The bar turns to the reject style
                // at 100 or more, its width is capped at 100, and values above 1000 print as
                // ">1000".
                int tu = wf.getTimeUsed(task.StartTime, task.EndTime.Value, DateTime.Now);
                ul.Append("<li class='mtop_s'>已用时间： <div class='progressBar corner'><div class='" + (tu >= 100 ? "reject" : "finish") + "' style='width:" + Math.Min(tu, 100) + "%'></div></div>"
                    + (tu > 1000 ? ">1000" : tu.ToString()) + "%</li>");
            }

            ulOv.InnerHtml = ul.ToString();

            StringBuilder details = new StringBuilder();
            foreach (FlowLog log in detail.ProcessLogs)
            {
                details.AppendLine("<div class='divcols'><div class='freecol'><a href='#' onclick='return user(\"" + log.UserName + "\");'>" + Users.getDisplayName(log.UserName)
                    + "</a><span class='dotime'>" + Time.getShortTimeText(log.ExecTime, false) + "</span></div><div class='dotxt'>" + (isSystem ? "" : getBtnText(curNode, log.ExecStatus, log.Percent)) + "</div></div>");
                details.AppendLine("<div class='con'>");
                details.AppendLine(log.Opinion);
                details.AppendLine("</div>");
            }
            taskdetail.InnerHtml = details.ToString();

            string transLog;
            // The transfer log is hidden for the task being processed, because BindRecord already
            // shows it in the prompt area.
            if (isCurrentTask && isProcessMode)
                translog.Visible = false;
            else
            {
                transLog = wf.getTransferLog(curNode.TransferLogs, idTask);
                if (!string.IsNullOrEmpty(transLog))
                {
                    translog.Visible = true;
                    translog.InnerHtml = transLog;
                }
                else translog.Visible = false;
            }

            #region 提醒
            ViewState["CurrentTaskID"] = idTask;
            // Reminders are offered only for a task still in progress, and only to the flow
            // creator or the task's handover.
            bool canRemind = isCurrent && Util.Is(ui.My.UserInfo.UserName, flow.Creator.UserName, task.Handover.Value.UserName);
            step.ShowOkButton = canRemind;
            if (canRemind)
                step.OnOkClientClick = curNode.Notify.NotifyWays == NotifyWay.None ? "return showAndExit('当前步骤未指定通知方式！');"
                    : "return showRemind();";
            step.Title = task.NodeName;
            step.Show();
            #endregion
            #endregion
        }
        #endregion

        #region 执行提醒
        /// <summary>
        /// Resends notifications for the task saved in ViewState by ShowTaskInfo, to all executors
        /// when "All" is chosen. It throws when the task no longer exists or its node has no notify
        /// ways.
        /// </summary>
        protected void DoRemind(object sender, EventArgs e)
        {
            int taskId = (int)ViewState["CurrentTaskID"];
            bool remindAll = rblRemind.SelectedValue == "All";

            Task? task = wf.getTask(taskId);
            if (task == null)
                throw new Exception("意外错误：未找到该任务！请尝试重新打开页面操作。");

            FlowNode node = flow.FlowDefine.FindNode(task.Value.NodeID);
            NotifyWay notifyType = node.Notify.NotifyWays;
            #region 重新提醒：根据当前任务的提醒方式和提醒内容向执行者重新提醒
            if (notifyType == NotifyWay.None)
                throw new Exception("当前步骤未指定通知方式！");
            Reminds.ManuanRemind(taskId, notifyType, tbRemind.Text, remindAll);
            rmd.RegisterScript("ShowMsgPop('已发送提醒！');$('#step_btnOK').prop('disabled',true);");
            #endregion
            rmd.Hide();
        }
        #endregion

        #region 处理流程任务
        /// <summary>
        /// Handles flow operations posted by name. An empty argument, or one that is not a
        /// FlowOperate name (Enum.IsDefined checks names case-sensitively), opens the current task
        /// info instead. Every named operation is checked against the user's flow rights before it
        /// runs.
        /// </summary>
        protected void ExeOpera(object sender, EventArgs e)
        {
            #region
            if (flow == null) throw new Exception("该记录没有流程数据！");
            string flowOpera = Request.Form[postEventArgumentID];
            if (string.IsNullOrEmpty(flowOpera))
            {
                ShowTaskInfo(taskId, true);
                return;
            }
            if (Enum.IsDefined(typeof(FlowOperate), flowOpera))
            {
                FlowOperate op = (FlowOperate)Enum.Parse(typeof(FlowOperate), flowOpera);
                if (!Power.FlowOperable(flow, ui.My.UserInfo, op))
                    throw new Exception("没有权限！");

                if (op == FlowOperate.Edit)
                {
                    // Edit and Back do not call wf.OperaFlow: Edit redirects to the edit page in
                    // flow mode, and Back opens the snapshot popup whose BackTo handler does the
                    // work.
                    Response.Redirect("edit.aspx?mode=flow&tid=" + flow.TempletID + "&rid=" + flow.FormID);
                    return;
                }
                else if (op == FlowOperate.Back)
                {
                    ShowBackPop();
                    return;
                }
                wf.OperaFlow(flow.ID, op, ui.My.UserInfo, ui.My.RolePower.SysAdmin);

                //跳回返回转办中心
                if (Request["mode"] == "flow")
                {
                    string url = ViewState["FromUrl"] as string ?? "trans.aspx";
                    Response.Redirect(url);
                    return;
                }

                AfterDel();
            }
            else
                ShowTaskInfo(taskId, true);
            #endregion
        }

        /// <summary>
        /// Renders the state badge. Its click passes the TimedEncrypto flow ID to getHistory, which
        /// decrypts it with TimedDecrypto.
        /// </summary>
        private string getFlowStateHtml(FlowState state, int flowId)
        {
            #region
            string code = CryptoService.TimedEncrypto(flowId.ToString());
            string clk = " onclick=\"getHistory('" + code + "');\"";
            switch (state)
            {
                case FlowState.Running:
                    if (flow.IsExceed) return "<div class='doingx'" + clk + ">进行中(超期)</div>";
                    else return "<div class='doing'" + clk + ">进行中</div>";
                case FlowState.Finished:
                    return "<div class='done'" + clk + ">已完成</div>";
                case FlowState.None:
                case FlowState.Inited:
                    return "<div class='wait'" + clk + ">尚未提交</div>";
                case FlowState.Paused:
                    return "<div class='pause'" + clk + ">已暂停</div>";
                case FlowState.Vetoed:
                    return "<div class='veto'" + clk + ">已否决</div>";
                default:
                    throw new Exception("意外的FlowState枚举值：" + state);
            }
            #endregion
        }

        /// <summary>
        /// Same mapping as getFlowStateHtml but returns only the CSS class. It is static because
        /// the static getHistory uses it.
        /// </summary>
        private static string getFlowStateClass(FlowInstance instance)
        {
            #region
            switch (instance.State)
            {
                case FlowState.Running:
                    if (!instance.IsExceed)
                        return "doing";
                    else return "doingx"; //已超期  
                case FlowState.Finished:
                    return "done";
                case FlowState.None:
                case FlowState.Inited:
                    return "wait";
                case FlowState.Paused:
                    return "pause";
                case FlowState.Vetoed:
                    return "veto";
                default:
                    throw new Exception("意外的FlowState枚举值：" + instance.State);
            }
            #endregion
        }
        #endregion

        /// <summary>
        /// 外键字段及IsShare并非AllowRepeat的字段不能编辑
        /// </summary>
        private void ProcessForEdit(HtmlGenericControl tdVal, Field f, StringBuilder editableFids)
        {
            // The template's foreign-key field is never marked editable. A NoEdit signature that
            // is already signed is skipped entirely, so it gets neither the fid marker nor a place
            // in the ID list.
            int? fieldIdFK = Templets.getForeignKeyFieldId(t);
            if (fieldIdFK == null || f.ID != fieldIdFK.Value)
            {
                if (f.DataType == DataType.Signature)
                {
                    if (f.NoEdit && Data.Signed(t, rid, f))
                        return; //不允许修改签名的情况下跳过此字段，不编辑也不记录
                    tdVal.Attributes["forsign"] = f.Name;
                }
                tdVal.Attributes["fid"] = f.ID.ToString();
                editableFids.Append(f.ID + "|"); //客户端跳过不可编辑的项目
            }
        }

        #region 评论设置
        /// <summary>
        /// 综合设置评论区域（内容绑定，评论权限设置等）
        /// </summary>
        private void BindComments(CommentSetting setting)
        {
            #region
            // Reads the requested comment page from the hidden field, defaulting to 0, and clamps
            // it to the last page.
            int curPage;
            if (!int.TryParse(curPageIndex.Value, out curPage))
                curPage = 0;
            int pageSize = 15;
            int pageCount, count;
            List<Comment> list = Comments.getComments(tid, rid, curPage, pageSize, out pageCount, out count);
            // SubmitComment sets the page to int.MaxValue after adding, so this clamp moves the
            // view to the last page, where the new comment is.
            if (curPage > (pageCount - 1)) curPage = pageCount - 1;
            MakePager(curPage, pageCount);
            comments.Visible = list.Count > 0;
            if (comments.Visible)
            {
                mCount.Text = "(" + count + ")";
                bool delable = (bool)ViewState["MentDelable"],
                    writable = (bool)ViewState["MentWritable"];
                write.Visible = writable;
                delAll.Visible = delable;
                StringBuilder sb = new StringBuilder();
                for (int i = 0; i < list.Count; i++)
                {
                    Comment item = list[i];
                    // Numbering continues across pages: with 15 per page, the third entry on page
                    // index 2 is #33.
                    int nb = pageSize * curPage + i + 1;
                    bool isMine = item.UserName == Page.User.Identity.Name;
                    string cl = "ment";
                    if (isMine)
                        cl += " mine";
                    else if (item.UserName == ViewState["Builder"] as string) cl += " builder";
                    else cl += " other";
                    sb.Append("<table class='" + cl + "' rid='" + item.ID + "'><tr class='attr'><td>");
                    sb.Append("#" + nb);
                    if (!isMine && Request.IsAuthenticated && !Users.IsAnonymous(item.UserName))
                        sb.Append("<a href='#' onclick='return user(\"" + item.UserName + "\");'>" + Users.getDisplayName(item.UserName) + "</a>");
                    else sb.Append("<b>" + Users.getDisplayName(item.UserName) + "</b>");
                    if (item.LastModified != null)
                        sb.Append(Time.getShortTimeText(item.Time, false) + "<span class='hide3'>（" + item.LastModified.Value.ToString(Time.CN_Short) + " 修改）</span>");
                    else
                        sb.Append(item.Time.ToString(Time.CN_Short));
                    sb.Append("</td><td class='toolbtns'>");
                    if (writable)
                    {
                        sb.Append("<i class='f-quote orange' title='引用' onclick='quote(this);'></i>");
                        if (!isMine)
                            sb.Append("<i class='f-reply blue' title='回复' onclick='reply(this);'></i>");
                    }
                    // Own comments can be edited only with write rights and AllowSelfAdmin. The
                    // delete icon appears for such editors or for anyone with the delete right.
                    bool edit = writable && setting.AllowSelfAdmin && isMine;
                    if (edit)
                        sb.Append("<i class='f-write green' onclick='edit(this);' title='修改'></i>");
                    if (edit || delable)
                        sb.Append("<i class='f-bin red' onclick='del(this);' title='删除'></i>");

                    sb.Append("</td></tr><tr><td colspan='2' class='con'>");
                    sb.Append("<div class=\"bubble\"><div class=\"arrow\"><em></em><span></span></div><div class=\"inbubble\">");
                    sb.Append(item.Content);
                    sb.AppendLine("</div></div></td></tr></table>");
                }
                divMent.InnerHtml = sb.ToString();
            }
            // On postbacks the comment area must be updated explicitly.
            if (IsPostBack)
                ments.Update();
            #endregion
        }

        private void MakePager(int curPage, int pageCount)
        {
            #region
            // With 20 pages and current page index 7, begin is 2 and end is 13. The output is page
            // 1, an ellipsis, pages 3 to 13, an ellipsis and page 20, with previous and next
            // arrows around them.
            pager.Visible = pageCount > 1;
            if (pageCount > 1)
            {
                StringBuilder sb = new StringBuilder();
                if (curPage > 0)
                    sb.AppendLine("<a href='###' onclick='toPage(" + (curPage - 1) + ");' title='上一页'>&lt;</a>");
                int begin = Math.Max(0, curPage - 5),
                    end = Math.Min(pageCount, begin + 11);
                if (begin > 0)
                {
                    sb.AppendLine("<a href='###' onclick='toPage(0);'>1</a>");
                    if (begin > 1) sb.AppendLine("…");
                }
                for (int i = begin; i < end; i++)
                    if (i == curPage)
                        sb.AppendLine("<a href='###' class='current'>" + (i + 1) + "</a>");
                    else
                        sb.AppendLine("<a href='###' onclick='toPage(" + i + ");'>" + (i + 1) + "</a>");
                if (end < pageCount)
                {
                    if (end < pageCount - 1) sb.AppendLine("…");
                    sb.AppendLine("<a href='###' onclick='toPage(" + (pageCount - 1) + ");'>" + pageCount + "</a>");
                }
                if (curPage < pageCount - 1)
                    sb.AppendLine("<a href='###' onclick='toPage(" + (curPage + 1) + ");' title='下一页'>&gt;</a>");
                pager.InnerHtml = sb.ToString();
            }
            #endregion
        }

        /// <summary>
        /// Rebinds the comments for the page stored in curPageIndex and hides the client's loading
        /// indicator.
        /// </summary>
        protected void toCommentPage(object sender, EventArgs e)
        {
            BindComments(t.CommentSetting);
            ScriptManager.RegisterStartupScript(ments, GetType(), "hideLoading", "hideLoading();", true);
        }

        protected void SubmitComment(object sender, EventArgs e)
        {
            #region
            // An empty comment is refused, and so is text longer than 5000 characters once HTML
            // tags are removed. The user name comes from ViewState, set during BindRecord.
            string comment = ckMent.Text;
            if (string.IsNullOrEmpty(comment)) throw new Exception("必须输入评论内容！");
            if (Util.ClearHtmlTags(comment, false).Length > 5000) throw new Exception("评论内容过长，请删除部份内容后再试！");
            string userName = ViewState["UserName"] as string;
            if (string.IsNullOrEmpty(userName)) throw new Exception("当前登录信息失效，请重新登录后操作！");

            int id;
            // A numeric editId means an edit of an existing comment; otherwise a new comment is
            // added, subject to the frequency check.
            if (int.TryParse(editId.Value, out id))
            {
                Comments.UpdateComment(id, comment, userName);
                ScriptManager.RegisterStartupScript(ments, GetType(), "Success", "SaveOkPrompt('edit');", true);
            }
            else
            {
                if (IsTooFrequent())
                    throw new Exception("您的评论过于频繁，请稍后再试！"); //彻底防止调试器绕过

                Comments.AddComment(tid, rid, comment, userName);
                ScriptManager.RegisterStartupScript(ments, GetType(), "Success", "SaveOkPrompt('add');", true);

                curPageIndex.Value = int.MaxValue.ToString();
            }

            // SetLastComment runs after edits as well as additions, so edits also count toward the
            // frequency limit.
            toCommentPage(null, null);
            SetLastComment();
            #endregion
        }

        private bool IsTooFrequent()
        {
            #region
            // Per record, the session keeps the times of recent comments. Entries older than 30
            // minutes are dropped first, and three or more remaining means too frequent, so a
            // fourth comment within 30 minutes is refused.
            if (Session["LastMents"] == null) return false;
            int slideWindow = 30; // m 分钟时间窗口，事件滑动窗口控制，在设定时间之前的记录将不再计数
            string key = tid + "_" + rid;
            Dictionary<string, List<DateTime>> his = (Dictionary<string, List<DateTime>>)Session["LastMents"];
            if (his.ContainsKey(key))
            {
                DateTime dtNow = DateTime.Now;
                his[key].RemoveAll(dt => dt.AddMinutes(slideWindow) < dtNow);
                return his[key].Count >= 3; //在时间窗口内达到3条时，判定为频繁
            }
            return false;
            #endregion
        }

        /// <summary>
        /// Records the current time under "tid_rid" in the session dictionary, creating it on first
        /// use; IsTooFrequent reads the same dictionary.
        /// </summary>
        private void SetLastComment()
        {
            #region
            string key = tid + "_" + rid;
            Dictionary<string, List<DateTime>> his;
            if (Session["LastMents"] == null)
            {
                his = new Dictionary<string, List<DateTime>>(1);
                Session["LastMents"] = his;
            }
            else
                his = (Dictionary<string, List<DateTime>>)Session["LastMents"];
            if (his.ContainsKey(key))
                his[key].Add(DateTime.Now);
            else
                his.Add(key, new List<DateTime>(1) { DateTime.Now });
            #endregion
        }

        protected void DelComment(object sender, EventArgs e)
        {
            #region
            int idComment;
            // A positive ID deletes one comment; any other number, such as 0, deletes every
            // comment of the record.
            if (!int.TryParse(Request.Form[postEventArgumentID], out idComment))
                throw new Exception("操作失败：参数错误！");

            // Without the delete right from ViewState, a user may still delete their own comment
            // when authors may manage comments; the author name is compared ignoring case.
            bool delable = (bool)ViewState["MentDelable"];
            if (!delable)
                delable = t.CommentSetting.AllowSelfAdmin && ui.My.UserInfo.UserName.Equals(Comments.getAuthor(idComment), StringComparison.OrdinalIgnoreCase);
            if (!delable)
                throw new Exception("操作失败：没有权限！");

            if (idComment > 0)
                Comments.DelComment(idComment);
            else
                Comments.DelAllComment(tid, rid);

            BindComments(t.CommentSetting);
            #endregion
        }
        #endregion

        #region 修改当前记录
        protected void ToEdit(object sender, EventArgs e)
        {
            // The serial is passed on so the edit page keeps the same record list.
            Response.Redirect("edit.aspx?tid=" + tid + "&rid=" + rid + "&serial=" + Request["serial"]);
        }
        #endregion

        #region 删除当前记录
        protected void ToDel(object sender, EventArgs e)
        {
            #region
            // The IDs are read again from the query string with int.Parse, which throws on missing
            // or non-numeric values.
            int tmpid = int.Parse(Request.QueryString["tid"]),
                rcdid = int.Parse(Request.QueryString["rid"]);
            try
            {
                // Fewer than one deleted row counts as a failure, which is reported with an alert
                // instead of moving on.
                if (Data.delObjItem(tmpid, rcdid) < 1)
                    throw new Exception("因权限不够或记录受保护，未能删除！");
            }
            catch (Exception ex)
            {
                ScriptManager.RegisterStartupScript(this, GetType(), "ShowMsg", "alert('" + ui.ProcessMsgForJs(ex.Message) + "');", true);
                return;
            }
            AfterDel();
            #endregion
        }

        private void AfterDel()
        {
            // The next pager target is preferred, then the previous one. These attributes were set
            // during the first load and come back with view state. With neither, the user is told
            // and sent back.
            string index = btnNext.Attributes["objIndex"];
            if (string.IsNullOrEmpty(index)) index = btnPrevious.Attributes["objIndex"];
            if (string.IsNullOrEmpty(index))
            {
                ScriptManager.RegisterStartupScript(this, GetType(), "deleted", "winalert('删除成功！');back();", true);
                return;
            }
            // The target "tid|rid" replaces the IDs in the raw URL. With
            // "detail.aspx?tid=5&rid=12" and target "5|13", the browser goes to
            // "detail.aspx?tid=5&rid=13".
            string[] arr = index.Split('|');
            string url = Regex.Replace(Request.RawUrl, "tid=" + tid, "tid=" + arr[0], RegexOptions.IgnoreCase);
            url = Regex.Replace(url, "rid=" + rid, "rid=" + arr[1], RegexOptions.IgnoreCase);
            Response.Redirect(url);
        }
        #endregion

        #region 删除相关数据
        /// <summary>
        /// Deletes one related row. The local t is the related template, so this.t is used for the
        /// FlowContext. Rows whose template takes its data from this template follow node rules in
        /// flow mode and need process mode.
        /// </summary>
        protected void DelSubRecord(int tidDel, int ridDel)
        {
            Templet t = Templets.getTempletById(tidDel);
            if (t == null)
                throw new Exception("操作失败：模板已被删除！");
            TempletPower tp = Power.getTempletPower(tidDel);
            bool fromSelf = tp.RefFrom == tid;
            if (isFlowMode && fromSelf)
            {
                if (!isProcessMode)
                    throw new Exception("当前状态下，不允许删除流程表单的相关数据！");
                if (!Power.AllowOperate(t, Data.getObjItem(tidDel, ridDel, true), Operate.Delete, tp, new FlowContext(flow, curNode, this.t)))
                    throw new Exception("没有权限！");
            }
            List<ObjIndex> objIndexes = new List<ObjIndex>();
            objIndexes.Add(new ObjIndex(tidDel, ridDel));
            // The single row is wrapped in an index reader and DataIndexCache so that the batch
            // delete path can be used.
            getData_setting reader = new getData_setting(GettingDataWay.Indexes, objIndexes);
            DataIndexCache cache = new DataIndexCache(reader, objIndexes);
            if (Data.delObjItems(tidDel, cache, fromSelf) > 0)
                p.RegisterScript("RowDeleted(" + ridDel + ");");
            else
                p.RegisterScript("alert('由于权限或数据保护的原因，删除失败！');");
        }
        #endregion

        #region 保存编辑数据
        protected void Save(object sender, EventArgs e)
        {
            #region
            // A pure communicator may not save field edits.
            if (commnuicating && onlyDiscussor)
                throw new Exception("没有权限！");
            int fieldID;
            if (!int.TryParse(curFieldId.Value, out fieldID))
                throw new Exception("当前正在编辑的字段ID变量丢失！");
            Field f = Fields.getFieldById(fieldID);
            object val = null;
            // RenderType comes from the event argument for signatures and from p's RenderType
            // attribute otherwise. A numeric prefix marks a related record: "57_Text" saves record
            // 57 with render type "Text"; without one the current record is saved.
            string RenderType = f.DataType == DataType.Signature ? Request.Form[postEventArgumentID] : p.Attributes["RenderType"];
            int ridSave;
            bool fromSelf = !int.TryParse(RenderType.Split('_')[0], out ridSave);
            if (fromSelf) ridSave = rid;
            else RenderType = RenderType.Substring(RenderType.IndexOf('_') + 1);
            Templet tmp = fromSelf ? t : Templets.getTempletById(f.TempletId);
            FlowContext context = isFlowMode ? new FlowContext(flow, curNode, t) : null;
            TempletPower tp = Power.getTempletPower(f.TempletId);
            // Field rights are checked first. For a related record the record-level edit right is
            // checked too, under flow rules in flow mode.
            bool editable = Power.FieldEditable(f, tp, context);
            if (editable && !fromSelf)
            {
                ObjItem objItem = Data.getObjItem(f.TempletId, ridSave, true);
                if (isFlowMode)
                    editable = Power.AllowOperate(tmp, objItem, Operate.Edit, tp, context);
                else
                    editable = Power.AllowOperate(objItem, Operate.Edit, tp, tmp);
            }
            if (!editable)
                throw new Exception("没有权限，或数据保护功能禁止了编辑！");

            switch (f.DataType)
            {
                case DataType.Text:
                    string text;
                    if (f.EnEditor) text = _ck.Text;
                    else text = _tb.Text.Trim();
                    // Text must fit ContentLen when that is positive and must match the field's
                    // pattern; unprintable characters are replaced before saving.
                    if (f.ContentLen > 0 && text.Length > f.ContentLen)
                        throw new Exception("输入的内容长度超出了字段限制（" + f.ContentLen + "）！");
                    if (!Comm.IsMatchRule(text, f.Regex, f.DataType))
                        throw new Exception("输入的数据不符合规范！");
                    val = Util.ReplaceUnprintableChars(text);
                    break;
                case DataType.Numeric:
                    text = _tb.Text.Trim();
                    // Empty numeric input stores null; otherwise it must match the pattern and
                    // parse as a decimal.
                    if (text != "")
                    {
                        if (!Comm.IsMatchRule(text, f.Regex, f.DataType))
                            throw new Exception("输入的数值超出了允许的范围！");
                        try
                        {
                            val = decimal.Parse(text);
                        }
                        catch (Exception)
                        {
                            throw new Exception("输入无效！");
                        }
                    }
                    break;
                case DataType.DateTime:
                    if (!string.IsNullOrEmpty(_tb.Text))
                    {
                        DateTime dt;
                        if (!Util.TryParseDateTime(_tb.Text, out dt))
                            throw new Exception("输入无效！");
                        val = dt;
                    }
                    break;
                case DataType.SingleList:
                    // More than 8 options means the value comes from the drop-down, otherwise from
                    // the radio list.
                    if (f.Options.Count > 8)
                        val = _ddl.SelectedValue;
                    else val = _rbl.SelectedValue;
                    break;
                case DataType.MultipleList:
                    // Multiple choices are stored between pipes: A and C give "|A|C|", and no
                    // choice gives an empty string.
                    text = "|";
                    foreach (ListItem item in _cbl.Items)
                        if (item.Selected) text += item.Value + "|";
                    if (text == "|") text = "";
                    val = text;
                    break;
                case DataType.YesNo:
                    val = _cb.Checked;
                    break;
                case DataType.Photo:
                case DataType.File:
                    val = Request.Form[postEventArgumentID];
                    break;
                case DataType.HyperLink:
                    string txt = _tbText.Text.Trim(),
                        url = _tbUrl.Text.Trim();
                    // A hyperlink is stored as "url|text". Both empty clears it, and text without
                    // a URL is refused.
                    if (txt == "" && url == "")
                        val = "";
                    else
                    {
                        if (url == "")
                            throw new Exception("必须输入链接地址！");
                        txt = Util.ReplaceUnprintableChars(txt);
                        val = url + "|" + txt;
                    }
                    break;
                case DataType.SpecialText:
                    text = _tb.Text.Trim();
                    ui.ValidateSpecialText(text, (SpecialTexts)f.Argument, f.Name, f.AllowNull);
                    val = text;
                    break;
                case DataType.Signature:
                    string str = Request.Form[postEventArgumentID];
                    // For a related record the posted signature carries the row prefix, which is
                    // removed up to the first '_'.
                    if (!fromSelf)
                        str = str.Remove(0, str.IndexOf("_") + 1);
                    if (f.NoEdit && Data.Signed(tmp, ridSave, f))
                        throw new Exception("该字段不允许修改签名！");
                    // A non-empty signature is stored with the user, client IP and current time.
                    if (!string.IsNullOrEmpty(str))
                        str = new Signature(str, ui.My.UserInfo.UserName, Util.GetClientIP(), DateTime.Now).ToStoreFormat();
                    val = str;
                    break;
                default:
                    throw new Exception("意外的数据类型！");
            }
            Data.Update(f, t, val, ridSave, context);
            if ((f.IsFilePhoto) && !Util.IsNullOrEmpty(val))
            {
                // Each uploaded entry has the form "name#file". The file part is used only when it
                // has no directory parts, and it is moved from Temp to the photo or file folder
                // for the database type.
                foreach (string path in ((string)val).Split('|'))
                {
                    string[] nameInfo = path.Split('#');
                    if (nameInfo.Length == 2 && nameInfo[1] == Path.GetFileName(nameInfo[1].Replace('\\', '/')))
                    {
                        FileInfo src = new FileInfo(Sys.AppPath + "Temp\\" + nameInfo[1]);
                        if (src.Exists)
                            src.MoveTo(Sys.AppPath + (f.DataType == DataType.Photo ? "UploadPicts\\" : "UploadFiles\\") + Sys.DatabaseType + "\\" + nameInfo[1]);
                    }
                }
            }

            // When other parts of the page depend on this field, the client reloads the page.
            // Otherwise only this field's HTML is sent back, Base64-encoded, and caching is
            // switched off.
            if (NeedUpdatePage(f))
                p.RegisterScript("reloadPage(" + f.ID + ");");
            else
            {
                string html = ui.getHtmlByFieldCode(f, val, ridSave, RenderType, context);
                p.RegisterScript("update('" + f.ID + "'," + (fromSelf ? "null" : ridSave.ToString()) + ",'" + Util.EncodeBase64(html) + "');");
                Response.Cache.SetCacheability(HttpCacheability.NoCache);
                Response.Cache.SetNoStore();
            }
            // The operation buttons are rebuilt because operation conditions may depend on the
            // saved value.
            BindOperaButtons(null);
            p.Hide();
            #endregion
        }
        #endregion

        /// <summary>
        /// Decides whether saving field f needs a full page reload rather than an in-place update.
        /// For this template: formulas or queries using it, more than one placeholder in the
        /// layout, related queries filtered by it, variables updated on edit, and updatable
        /// auto-fill fields that reference it. For a related template: queries and auto-fills of
        /// that template and this page's related queries.
        /// </summary>
        private bool NeedUpdatePage(Field f)
        {
            #region
            if (f.TempletId == tid)
            {
                if (IsQuoted(f))
                    return true;
                FreeLayout fl = getLayout(null);
                // More than one [Name] or [_Name] placeholder in the layout means several places
                // show the value.
                if (fl != null && Regex.Matches(fl.HtmlTemplet, @"\[_?" + f.FieldName + @"\]", RegexOptions.IgnoreCase).Count > 1)
                    return true;
                if (fl != null && t.ViewSetting.Querys != null)
                    foreach (RelatedQuery rq in t.ViewSetting.Querys)
                    {
                        bool sameTemplet = rq.TempletTable == t.TableName;
                        if (!string.IsNullOrEmpty(rq.Filter) && sameTemplet)
                        {
                            Filter filter = t.Filters.Find(item => item.Name == rq.Filter);
                            if (filter != null)
                                if (filter.Filters.Exists(fc => fc.FieldName == f.FieldName))
                                    return true;
                        }
                        // For a query on the same template the field may be source or target of a
                        // dynamic condition; for other templates only the target side counts.
                        if (sameTemplet ? rq.DynConditions.Exists(dc => dc.TargetField == f.FieldName || dc.SourceField == f.FieldName)
                            : rq.DynConditions.Exists(dc => dc.TargetField == f.FieldName))
                            return true;
                        if (RefedBy(fl, rq, f))
                            return true;
                    }
                // A visible Variable field forces a reload only when UpdateOnEdit is set; other
                // visible fields force one when they are updatable auto-fills that reference f.
                List<Field> fields = Fields.getStaticFields(f.TempletId);
                foreach (Field sf in fields)
                    if (sf.Visible)
                    {
                        if (sf.DataType == DataType.Variable)
                        {
                            if (((VarSetting)sf.Argument).UpdateOnEdit)
                                return true;
                            else
                                continue;
                        }
                        if (sf.IsAutoFill)
                            if (sf.AutoComplete.Value.Updatable && Fields.IsRefed(sf, f))
                                return true;
                    }
                return false;
            }
                //内容不在当前模板
                //如果查询条件未从当前记录中取出数据，则不管什么时候修改都不用更新，直接给出结果
                //如果从当前记录取出数据了，则数据被修改后要更新有关的查询
            else
            {
                if (IsQuoted(f))
                    return true;
                List<Field> fields = Fields.getFields(f.TempletId, true, true);
                foreach (Field sf in fields)
                {
                    if (sf.DataType == DataType.Query && sf.Query.HasValue)
                    {
                        if (sf.Query.Value.SourceField == f.FieldName || sf.Query.Value.SortField == f.FieldName)
                            return true;
                        continue;
                    }
                    if (sf.IsAutoFill)
                        if (sf.AutoComplete.Value.Updatable && Fields.IsRefed(sf, f))
                            return true;
                }
                Templet srcTemplet = Templets.getTempletById(f.TempletId);
                if (srcTemplet == null)
                    return true;

                FreeLayout fl = getLayout(null);
                // Related queries reload when they sort by f, filter on it through a named filter
                // of its template, take it as a dynamic source, or show it through the layout.
                if (t.ViewSetting.Querys != null)
                    return t.ViewSetting.Querys.Exists(q =>
                    {
                        if (q.SortField == f.FieldName) return true;
                        if (!string.IsNullOrEmpty(q.Filter))
                        {
                            Filter filter = srcTemplet.Filters.Find(theFilter => q.Filter == theFilter.Name);
                            if (filter != null)
                                if (filter.Filters.Exists(cond => cond.FieldName == f.FieldName))
                                    return true;
                        }
                        if (q.DynConditions.Exists(cond => cond.SourceField == f.FieldName)) return true; //不可能是目标，因为访问的是前置模板，前置模板的值不能被后置模板修改
                        return RefedBy(fl, q, f);
                    });
            }
            return false;
            #endregion
        }

        /// <summary>
        /// 看指定版式是否包含该相关数据（单个字符串的情况）
        /// </summary>
        private bool RefedBy(FreeLayout fl, RelatedQuery rq, Field f)
        {
            #region
            // Finds RefName.[field] references in the layout; "$" in the reference name is escaped
            // for the regex. A RefName.Table reference means the query's table columns are checked
            // too.
            Regex reg = new Regex(rq.RefName.Replace("$", @"\$") + @"\.\[(?<field>[A-Za-z0-9_{}|]{2,45})\]", RegexOptions.IgnoreCase);
            MatchCollection matches = reg.Matches(fl.HtmlTemplet);
            bool useTable = fl.HtmlTemplet.IndexOf(rq.RefName + ".Table") > -1,
                useField = matches.Count > 0;
            if (useTable || useField)
            {
                Templet t = Templets.getTemplet(rq.TempletTable);
                if (t != null)
                {
                    if (useTable)
                    {
                        // Without its own table render, the query's columns come from the default
                        // render of the target template.
                        QueryRender render = rq.TableRender ?? ui.getDefaultRender(t, Templets.getTempletById(rq.HostTempletId));
                        foreach (QueryRenderField qrf in render.Fields)
                        {
                            Field relf = Fields.getField(t.ID, qrf.FieldName);
                            if (relf != null && QueryFrom(relf, f.FieldName)) return true;
                        }
                    }
                    foreach (Match m in matches)
                    {
                        // Format codes are removed from the captured name before the field is
                        // looked up.
                        string fname = Regexes.FieldFormatCode.Replace(m.Groups["field"].Value, "");
                        Field relf = Fields.getField(t.ID, fname);
                        if (relf != null && QueryFrom(relf, f.FieldName)) return true;
                    }
                }
            }
            return false;
            #endregion
        }

        /// <summary>
        /// Tells whether field f, directly or through formulas, gets its value from fieldName. A
        /// Query field matches through its source, sort or dynamic conditions; a Formula field is
        /// checked through each [name] it contains, recursively.
        /// </summary>
        private bool QueryFrom(Field f, string fieldName)
        {
            #region
            if (f.DataType == DataType.Query)
            {
                Query q = f.Query.Value;
                if (q.SourceField == fieldName || q.SortField == fieldName || q.DynConditions.Exists(dc => dc.SourceField == fieldName))
                    return true;
            }
            else if (f.DataType == DataType.Formula)
            {
                MatchCollection ms = Regex.Matches(f.Formula, @"\[(?<fn>\w+)\]");
                foreach (Match m in ms)
                {
                    Field subField = Fields.getField(f.TempletId, m.Groups["fn"].Value);
                    if (subField != null && QueryFrom(subField, fieldName)) return true;
                }
            }
            return false;
            #endregion
        }

        /// <summary>
        /// Tells whether another field of f's template depends on f through a formula, a named
        /// filter, a dynamic condition, the query source or, for Top1 queries, the sort field.
        /// Fields hidden in the table layout are left out.
        /// </summary>
        private bool IsQuoted(Field f)
        {
            #region
            List<Field> fields = Fields.getFields(f.TempletId, true);
            foreach (Field sf in fields)
            {
                if (sf.ID == f.ID) continue; //是否自身也不需要更新，因为本字段的值已经改变
                if (sf.ColIndex_Display == 255 && ViewState["CurrentLayoutName"] as string == "Table")
                    continue; //表格版式下设置为隐藏了的字段不参与比较
                if (sf.DataType == DataType.Formula)
                {
                    if (sf.Formula.IndexOf("[" + f.FieldName + "]") > -1)
                        return true;
                }
                else if (sf.DataType == DataType.Query)
                {
                    Query q = sf.Query.Value;
                    if (!string.IsNullOrEmpty(q.Filter))
                    {
                        Templet srcTemplet = Templets.getTempletById(f.TempletId);
                        if (srcTemplet != null)
                        {
                            Filter filter = srcTemplet.Filters.Find(theFilter => q.Filter == theFilter.Name);
                            if (filter != null)
                                foreach (FilterCondition fc in filter.Filters)
                                    if (fc.FieldName == f.FieldName)
                                        return true;
                        }
                    }
                    foreach (DynCondition dc in q.DynConditions)
                        if (dc.SourceField == f.FieldName || dc.TargetField == f.FieldName)
                            return true;
                    if (q.SourceField == f.FieldName || (q.ResultMode == QueryResultMode.Top1 && q.SortField == f.FieldName))
                        return true;
                }
            }
            return false;
            #endregion
        }

        #region 处理工作流任务
        /// <summary>
        /// Submits the current task. The posted button name selects Pass or Reject; anything else
        /// counts as Complete. Required fields and required sub-records are checked unless a
        /// transaction reject vetoes or returns. When a next step needs its executor or time limit
        /// chosen here, the au dialog is shown and toProcessTask finishes the submission.
        /// </summary>
        protected void ProcessTask(object sender, EventArgs e)
        {
            #region
            if (curNode == null) throw new Exception("该任务状态已发生变化，当前无法处理！");
            string pa = Request.Form[postEventArgumentID];
            ProcessAction action;
            switch (pa)
            {
                case "btnPass":
                    action = ProcessAction.Pass; break;
                case "btnReject":
                    action = ProcessAction.Reject; break;
                default:
                    action = ProcessAction.Complete; break;
            }

            // The record is loaded in full here, because every required field must be checked.
            ObjItem objItem = Data.getObjItem(tid, rid, true);
            bool needMust = true;
            if (curNode.TaskType == TaskType.Transaction && action == ProcessAction.Reject)
                if (curNode.RejectToVeto || curNode.RejectToReturn)
                    needMust = false;
            if (needMust && curNode.Power.EditableFields != Range.Some)
            {
                foreach (KeyValuePair<Field, object> v in objItem.Data)
                    if (!v.Key.AllowNull && Util.IsNullOrEmpty(v.Value))
                        if (curNode.Power.EditableFields == Range.All || curNode.Power.EditableFieldIds.Contains(v.Key.ID))
                            throw new Exception("必填字段“" + v.Key.Name + "”尚未填写！");
            }
            #region 前置条件
            // A writable sub-template that is a required, non-synchronous relation must already
            // have at least one record.
            if (needMust && curNode.Power.WritableSubTemplet != null && t.Relations != null)
                foreach (string sub in curNode.Power.WritableSubTemplet)
                {
                    int idx = t.Relations.FindIndex(rel => rel.Required && !rel.SynAdd && rel.TempletTable == sub);
                    if (idx >= 0)
                    {
                        Templet tSub = Templets.getTemplet(sub);
                        if (tSub != null && Data.CountSubRecords(t, sub, t.Relations[idx], rid) == 0)
                            throw new Exception("请先添加《" + tSub.Name + "》记录！");
                    }
                }
            #endregion

            List<FlowNode> nextNodes = null;

            Identity identity = getProcesserIdentity();
            bool vetoTo = curNode.RejectToVeto && action == ProcessAction.Reject;
            // A veto never asks for next steps. Otherwise the next steps are computed only when
            // the task can pass now.
            if (!vetoTo
                && wf.TaskPassable(taskId, curNode, flow, ui.My.UserInfo.UserName, action != ProcessAction.Reject))
            {
                nextNodes = getNextSteps(curNode, flow, objItem, taskId, action);
                List<FlowNode> specifyNodes = nextNodes.FindAll(n => n.Executor.ExecutorMode == ExecutorMode.AssignByPrev || n.Executor.ExecutorMode == ExecutorMode.AssignByPrev),
                    timeNodes = nextNodes.FindAll(n => n.TimeLimit.TimeLimitMode == TimeLimitMode.AppointByPrev);
                if (specifyNodes.Count > 0 || timeNodes.Count > 0)
                {
                    string title = "指定下一步";
                    exersArea.Visible = specifyNodes.Count > 0;
                    timeArea.Visible = timeNodes.Count > 0;
                    if (specifyNodes.Count > 0)
                    {
                        ddlNodes.Items.Clear();
                        foreach (FlowNode n in specifyNodes)
                        {
                            ListItem li = new ListItem(n.Name, n.ID);
                            // Nodes whose executors are assigned by the previous step get a
                            // candidate list: a copy of the executor switched to Assigned is
                            // resolved in a node context, and the names go into the list item as
                            // JSON (real names when enabled).
                            if (n.Executor.ExecutorMode == ExecutorMode.AssignByPrev) //是多级用户，需要获取下级用户填充 users
                            {
                                Executor exec = Util.FullClone(n.Executor);
                                exec.ExecutorMode = ExecutorMode.Assigned;
                                NodeContext context = new NodeContext();
                                context.FlowCreator = flow.Creator;
                                context.Handover = identity;
                                context.Record = objItem;
                                Dictionary<string, int> userNames = wf.getExerUsers(exec, context);
                                if (Sys.EnRealName)
                                {
                                    List<string> names = Users.getRealNames(userNames);
                                    li.Attributes["users"] = Util.ToJson(names, false);
                                }
                                else
                                    li.Attributes["users"] = Util.ToJson(userNames.Keys, false);
                            }
                            ddlNodes.Items.Add(li);
                        }
                        ddlNodes.Attributes["Executor"] = Util.ToJson(new Executor(), false);
                        title += "处理者";
                    }
                    // Nodes whose time limit is set by the previous step each get a text box whose
                    // for attribute holds the node ID.
                    if (timeNodes.Count > 0)
                    {
                        foreach (FlowNode n in timeNodes)
                        {
                            HtmlGenericControl li = new HtmlGenericControl("li");
                            TextBox tb = new TextBox();
                            tb.Attributes["autocomplete"] = "off";
                            tb.Attributes["for"] = n.ID;
                            li.Controls.Add(new LiteralControl(n.Name + "： "));
                            li.Controls.Add(tb);
                            ulTime.Controls.Add(li);
                        }
                        title += (specifyNodes.Count > 0 ? "/" : "") + "处理时限";
                    }
                    au.Title = title;
                    opn.Hide();
                    au.Show();
                    // The chosen action is kept for toProcessTask, which runs on a later postback
                    // from the dialog.
                    ViewState["ProcessAction"] = action;
                    return;
                }
            }
            // The identity is read again through getProcesserIdentity, and the saved read time
            // goes with the submission.
            ProcessResult result = wf.ProcessTask(taskId, curNode, objItem, nextNodes, null, null, getProcesserIdentity(), action, tbOpn.Text.Trim(), (DateTime)ViewState["ReadTime"], false);
            // The message gets a prefix: flow finished; the names the task was sent to; or, when a
            // chosen next step was not reached and it was not a veto or an end step, a note that
            // it was not sent there.
            if (result.FlowFinished)
                result.Message = "流程已结束。";
            else if (result.TransferedNexts != null && result.TransferedNexts.Count > 0)
                result.Message = "已提交给： " + Util.ListToString(result.TransferedNexts, "、", false) + "\n" + result.Message;
            else if (nextArea.Visible && !myDraftFlow && !result.Message.Contains("否决") && nextNodes != null) //有指定步骤而未执行
                if (!nextNodes.Exists(n => n.Type == NodeType.End)) //没有指定结束步骤
                    result.Message = "因任务状态变化或没有找到有效的处理者，未提交给指定的步骤。\n" + result.Message;
            au.RegisterScript(getCompleteScript(myDraftFlow, result.Message));
            #endregion
        }

        /// <summary>
        /// Builds the client call after processing. Draft creators go to their flow list; others go
        /// to the next pending task from UrlNext or to the finished tab. The URL goes through
        /// to.htm, and the message gains a timed link.
        /// </summary>
        private string getCompleteScript(bool myDraftFlow, string msg)
        {
            #region
            string btnText = Sys.TransCenterText, url;
            if (myDraftFlow)
                url = "trans.aspx?tab=flows&sort=default";
            else
            {
                url = ViewState["UrlNext"] as string;
                if (!string.IsNullOrEmpty(url))
                    btnText = "下一待办事项";
                else
                    url = "trans.aspx?tab=finished&sort=default";
            }
            url = "to.htm?" + url;
            if (string.IsNullOrEmpty(msg))
                msg = "<p>三秒后转到" + btnText + "…</p>";
            else
                msg = "<p>" + msg + "</p><p>三秒后 <a href='" + url + "'>转到" + btnText + "</a>…</p>";
            return "TaskProcessed('" + url + "','" + ui.ProcessMsgForJs(msg) + "');";
            #endregion
        }

        /// <summary>
        /// Finishes a submission that needed executors or time limits. The argument is split at the
        /// last '|': before it a JSON array of [nodeId, executor JSON], after it an optional array
        /// of [nodeId, time]. Time values that do not parse are ignored, and any parse error is
        /// reported as an unexpected error.
        /// </summary>
        protected void toProcessTask(object sender, EventArgs e)
        {
            #region
            if (curNode == null) throw new Exception("该任务状态已发生变化，当前无法处理！");
            string pa = Request.Form[postEventArgumentID];
            Dictionary<string, Executor> users = new Dictionary<string, Executor>();
            Dictionary<string, DateTime> times = new Dictionary<string, DateTime>();
            try
            {
                int i = pa.LastIndexOf('|');
                string stepUsers, codes;
                if (i > -1)
                {
                    stepUsers = pa.Substring(0, i);
                    codes = pa.Substring(i + 1);
                }
                else
                {
                    stepUsers = pa;
                    codes = null;
                }
                object[][] args = Util.ParseJson<object[][]>(stepUsers, false);
                foreach (object[] para in args)
                {
                    string nodeId = para[0] as string, jsonExer = para[1] as string;
                    Executor exer = Util.ParseJson<Executor>(jsonExer, false);
                    // Executors chosen on the client are always stored as Assigned, whatever mode
                    // the JSON carried.
                    exer.ExecutorMode = ExecutorMode.Assigned;
                    users.Add(nodeId, exer);
                }
                if (!string.IsNullOrEmpty(codes))
                {
                    args = Util.ParseJson<object[][]>(codes, false);
                    foreach (object[] para in args)
                    {
                        string nodeId = para[0] as string, jsonTime = para[1] as string;
                        DateTime dt;
                        if (DateTime.TryParse(jsonTime, out dt))
                            times.Add(nodeId, dt);
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("意外错误：" + ex.Message);
            }

            // The action comes from the ViewState value ProcessTask saved, and the next steps are
            // computed again with the same rules.
            ProcessAction action = (ProcessAction)ViewState["ProcessAction"];
            ObjItem objItem = Data.getObjItem(tid, rid, true);
            List<FlowNode> nextNodes = getNextSteps(curNode, flow, objItem, taskId, action);

            ProcessResult result = wf.ProcessTask(taskId, curNode, objItem, nextNodes, users, times, getProcesserIdentity()
                    , action, tbOpn.Text.Trim(), (DateTime)ViewState["ReadTime"], false);

            if (result.FlowFinished)
                result.Message = "流程已结束。";
            else if (result.TransferedNexts != null && result.TransferedNexts.Count > 0)
                result.Message = "已提交给： " + Util.ListToString(result.TransferedNexts, "、", false) + "\n" + result.Message;
            else if (!result.Message.Contains("否决"))
                result.Message = (myDraftFlow ? "" : "未提交给后续步骤。\n") + result.Message;
            au.RegisterScript(getCompleteScript(myDraftFlow, result.Message));

            au.Hide();
            #endregion
        }

        /// <summary>
        /// Returns the identity stored in ViewState by BindRecord, or the one chosen in rblIdens,
        /// and throws when the chosen value matches none of the user's identities.
        /// </summary>
        private Identity getProcesserIdentity()
        {
            #region
            if (ViewState["Identity"] is Identity)
                return (Identity)ViewState["Identity"];
            string strIden = rblIdens.SelectedValue;
            List<Identity> idens = ui.My.UserInfo.Identities;
            int idx = idens.FindIndex(iden => iden.ToString() == strIden);
            if (idx < 0)
                throw new Exception("操作失败：无法获取当前身份！");
            return idens[idx];
            #endregion
        }

        private List<FlowNode> getNextSteps(FlowNode node, FlowInstance flow, ObjItem objItem, int taskId, ProcessAction action)
        {
            #region
            // Manual choice applies only when the node allows it and has more than one next. Each
            // chosen node must exist, and its flow condition must match the freshly loaded record;
            // unmatched choices are dropped. Otherwise wf.getNextSteps decides.
            if (node.ChoiceNextManually && node.Nexts != null && node.Nexts.Count > 1)
            {
                List<FlowNode> chosens = new List<FlowNode>();
                if (node.AllowMultiChoiceNext)
                {
                    foreach (ListItem item in cblNext.Items)
                        if (item.Selected)
                        {
                            FlowNode nodeItem = flow.FlowDefine.FindNode(item.Value);
                            if (nodeItem != null)
                            {
                                //需要判断的状态：FlowNextDialog停留时，如果当前进程走的条件分支不是此nextItem对应的
                                //如果进去了，则向指定步骤提交时，OpenFlow.Go对AutoTasking的流程判断会错误地选取目前进程为当前条件分支
                                int nextIndex = node.Nexts.FindIndex(n => n.NextID == nodeItem.ID);
                                if (nextIndex > -1)
                                {
                                    Next next = node.Nexts[nextIndex];
                                    if (next.FlowCondition != null && next.FlowCondition.Filter != null
                                        && !Data.MatchFilter(Data.getObjItem(tid, rid, true), next.FlowCondition.Filter))
                                        continue;
                                }
                                chosens.Add(nodeItem);
                            }
                        }
                }
                else
                {
                    FlowNode n = flow.FlowDefine.FindNode(rblNext.SelectedValue);
                    if (n != null)
                    {
                        bool add = true;
                        int nextIndex = node.Nexts.FindIndex(next => next.NextID == n.ID);
                        if (nextIndex > -1)
                        {
                            Next next = node.Nexts[nextIndex];
                            if (next.FlowCondition != null && next.FlowCondition.Filter != null && !Data.MatchFilter(Data.getObjItem(tid, rid, true), next.FlowCondition.Filter))
                                add = false;
                        }
                        if (add)
                            chosens.Add(n);
                    }
                }
                bool vetoTo = node.TaskType == TaskType.Transaction && node.RejectToVeto && action == ProcessAction.Reject;
                // An empty choice throws, except for a veto. The message depends on whether the
                // user picked something that failed its condition or picked nothing.
                if (chosens.Count == 0 && !vetoTo)
                {
                    int sel = node.AllowMultiChoiceNext ? cblNext.SelectedIndex : rblNext.SelectedIndex;
                    if (sel > -1) throw new Exception("当前不满足提交到指定步骤的条件！");
                    else throw new Exception("请指定下一步！");
                }
                return chosens;
            }
            return wf.getNextSteps(flow, node, objItem, taskId, getProcesserIdentity(), action);
            #endregion
        }
        #endregion

        #region 报告进度【不是流程启动规则的和】
        /// <summary>
        /// Reports a percentage for the current task. At 100 the task is completed through
        /// ProcessTask, whose argument "100" matches neither button name and so becomes Complete.
        /// </summary>
        protected void ReportPercent(object sender, EventArgs e)
        {
            #region
            string arg = Request.Form[postEventArgumentID];
            int progress;
            if (int.TryParse(arg, out progress))
            {
                if (progress == 100)
                {
                    ProcessTask(btnComplete, null);
                    return;
                }

                wf.ReportProgress(flow.ID, taskId, progress, getProcesserIdentity());
                prog.RegisterScript("$('#btnPercent').attr('percent', " + arg + ");alert('成功提交进度报告！');");
            }
            else
                throw new Exception("参数错误！");
            #endregion
        }
        #endregion

        #region 流程回退
        /// <summary>
        /// Lists the flow's snapshots for going back, with the last one preselected. The start
        /// snapshot shows one time; other steps show their task start and end. A flow without
        /// snapshots throws.
        /// </summary>
        private void ShowBackPop()
        {
            #region
            List<Snapshot> snapshots = wf.getSnapshots(flow, curNode);
            if (snapshots.Count > 0)
            {
                rblBack.Items.Clear();
                foreach (Snapshot snapshot in snapshots)
                {
                    string txt;
                    if (snapshot.NodeID == "start")
                        txt = snapshot.NodeName + " 【" + Time.getTimeText(snapshot.Time, Time.CN_Short) + " / " + Users.getDisplayName(snapshot.LastProcessor) + "】";
                    else
                        txt = snapshot.NodeName + " 【" + Time.getTimeText(snapshot.TaskStarted, Time.CN_Short) + "～" + Time.getTimeText(snapshot.Time, Time.CN_Short)
                            + " / " + Users.getDisplayName(snapshot.LastProcessor) + "】";
                    rblBack.Items.Add(new ListItem(txt, snapshot.ID.ToString()));
                }
                rblBack.Items[snapshots.Count - 1].Selected = true;
                backto.Show();
            }
            else
                throw new Exception("当前流程没有可回退的历史步骤。");
            #endregion
        }
        /// <summary>
        /// Sends the flow back to the chosen snapshot with the entered comment. Failures are
        /// rethrown with a prefix, and on success the client's backSuccessed runs.
        /// </summary>
        protected void BackTo(object sender, EventArgs e)
        {
            #region
            int idSnapshot;
            if (!int.TryParse(rblBack.SelectedValue, out idSnapshot))
                throw new Exception("获取历史快照ID失败！");
            string reject = tbBackMent.Text.Trim();
            BackMode mode = rbFullBack.Checked ? BackMode.MinAffect : BackMode.MinAffect;
            try
            {
                wf.BackFlow(flow, idSnapshot, curNode.ID, mode, reject, ui.My.UserInfo);
                backto.RegisterScript("backSuccessed();");
                backto.Hide();
            }
            catch (Exception ex)
            {
                throw new Exception("回退操作失败：" + ex.Message);
            }
            #endregion
        }
        #endregion

        #region 执行自定义操作
        /// <summary>
        /// Dispatches by argument format: "showDocTemplates", "tid|rid" (delete a related row),
        /// "export_name", "delete_tid,rid", "carryover_tid,rid_coid" with an optional trailing '_',
        /// "generate_tid,rid_destTid", and "oprid:tid:rid". Any other value is a custom operation
        /// ID on the current record.
        /// </summary>
        protected void DoOpera(object sender, EventArgs e)
        {
            #region
            string arg = Request.Form[postEventArgumentID];
            if (string.IsNullOrEmpty(arg)) throw new Exception("参数错误！");
            if (arg == "showDocTemplates")
            {
                // Current templates are passed to the uploader as "name#file" entries joined by
                // '|', the same format SaveDocTemplates reads back.
                string files = "";
                if (Util.Have(t.DocTemplates))
                {
                    foreach (DocTemplate dt in t.DocTemplates)
                        files += dt.Name + "#" + dt.FileName + "|";
                    files = files.TrimEnd('|');
                }
                ui.InitUploader(tszone, files, false, false, false);
                tszone.Attributes["class"] = "filer";
                BindDocTemplates();
                tsm.Show();
                return;
            }
            if (Regex.IsMatch(arg, @"^\d+\|\d+$"))
            {
                string[] tid_rid_del = arg.Split('|');
                DelSubRecord(int.Parse(tid_rid_del[0]), int.Parse(tid_rid_del[1]));
                return;
            }
            if (arg.StartsWith("export_"))
            {
                string name = arg.TrimStart("export_");
                DocTemplate doc = t.FindDocTemplate(name);
                FileInfo xls = ExcelHelper.TemplatedExport(doc, t, null, rid);
                ScriptManager.RegisterStartupScript(this, GetType(), Util.RanCode(4), "down('" + xls.Name + "',null,'TempData');", true);
                return;
            }
            if (arg.StartsWith("delete_"))
            {
                arg = arg.TrimStart("delete_");
                string[] tid_rid = arg.Split(',');
                int tidDel, ridDel;
                if (!int.TryParse(tid_rid[0], out tidDel) || !int.TryParse(tid_rid[1], out ridDel))
                    throw new Exception("参数错误！");
                // Zero deleted rows is an error only when the row still exists; a row already gone
                // counts as deleted.
                int del = Data.delObjItem(tidDel, ridDel);
                if (del == 0 && Data.ExistObjItem(tidDel, ridDel))
                    throw new Exception("没有权限，或该记录受到保护！");
                ScriptManager.RegisterStartupScript(this, GetType(), "rowDeleted", "rowDeleted(" + arg + ");", true);
                return;
            }
            if (arg.StartsWith("carryover_"))
            {
                arg = arg.TrimStart("carryover_");
                // A trailing '_' asks for a page reload afterwards. The carryover ID cannot
                // contain '_', because the rest must split into exactly two parts.
                bool doneClientSide = arg.EndsWith("_");
                if (doneClientSide)
                    arg = arg.TrimEnd('_');
                string[] tid_rid_coid = arg.Split('_');
                if (tid_rid_coid.Length != 2)
                    throw new Exception("参数错误！");
                string coid = tid_rid_coid[1];
                string[] tid_rid = tid_rid_coid[0].Split(',');
                int idTemplet, idRow;
                if (int.TryParse(tid_rid[0], out idTemplet) && int.TryParse(tid_rid[1], out idRow))
                {
                    Templet tmp = Templets.getTempletById(idTemplet);
                    if (tmp == null) throw new Exception("该模板不存在！");
                    Carryover co = tmp.Carryovers.Find(c => c.ID == coid);
                    if (co == null) throw new Exception("未找到该结转设置，可能已被删除！");
                    // The reader covers the single row; the carryover's condition, if any, is
                    // added as its filter.
                    getData_setting reader = new getData_setting(GettingDataWay.Indexes, new Records(idTemplet, new List<int>() { idRow }), null, true, int.MaxValue, 0, true);
                    if (co.Condition != null)
                        reader.Filters = new List<Filter>() { co.Condition };
                    string message = Data.Carryover(tmp, co, reader, ui.My.UserInfo.UserName, null);
                    bool deleted = false;
                    if (!string.IsNullOrEmpty(message))
                    {
                        // An empty message means nothing was carried over. When the source row was
                        // deleted from this template, the index cache is cleared so the pager does
                        // not point at it.
                        if (co.DelSource && !Data.ExistObjItem(idTemplet, idRow))
                        {
                            deleted = true;
                            if (idTemplet == tid)
                                Data.ClearObjIndexCache();
                        }
                    }
                    else
                        message = "未处理任何记录！";
                    bool selfDest = idTemplet == tid && idRow == rid;
                    string script = "carryovered('" + ui.ProcessMsgForJs(message) + "'," + deleted.ToString().ToLower() + "," + selfDest.ToString().ToLower() + ");";
                    if (doneClientSide)
                        script += "reloadPage();";
                    ScriptManager.RegisterStartupScript(this, GetType(), "carryovered", script, true);
                    return;
                }
                throw new Exception("参数错误！");
            }
            if (arg.StartsWith("generate_"))
            {
                arg = arg.TrimStart("generate_");
                string[] pair = arg.Split('_');
                if (pair.Length != 2)
                    throw new Exception("参数错误！");
                string src = pair[0], dest = pair[1];
                string[] tid_rid = src.Split(',');
                int tmpidSrc, ridSrc, tmpidDest;
                if (int.TryParse(tid_rid[0], out tmpidSrc) && int.TryParse(tid_rid[1], out ridSrc) && int.TryParse(dest, out tmpidDest))
                {
                    Templet tSrc = Templets.getTempletById(tmpidSrc),
                        tDest = Templets.getTempletById(tmpidDest);
                    if (tSrc == null || tDest == null || tDest.Generators == null) throw new Exception("未找到指定的生成设置！");
                    Generator gen = tDest.Generators.Find(item => item.SourceTemplet == tSrc.TableName);
                    if (gen == null) throw new Exception("未找到指定的生成设置！");
                    // Generators that open the edit page only open the popup. The others create
                    // one record from the source row here and keep the new indexes in the session
                    // for the "generated" range link.
                    if (gen.ToEdit)
                    {
                        string url = "edit.aspx?srctid=" + tmpidSrc + "&tid=" + tmpidDest + "&gensrcrid=" + ridSrc + (tDest.WorkFlow == null ? "" : "&mode=flow");
                        ScriptManager.RegisterStartupScript(this, GetType(), "toGener", "toPopup('" + url + "');", true);
                    }
                    else
                    {
                        GeneratorContext context = new GeneratorContext();
                        context.SourceTempletID = tmpidSrc;
                        context.SourceData = ridSrc;
                        context.Count = 1;
                        context.TargetTempletID = tmpidDest;
                        List<ObjIndex> newCreated = Data.AddTo(null, context, false, out gen);
                        Session["Generated"] = newCreated;

                        bool deleted = gen.DelSource && !Data.ExistObjItem(tmpidSrc, ridSrc), selfDest = tmpidSrc == tid && ridSrc == rid;
                        string script;
                        if (newCreated.Count == 0)
                            script = gen.Condition != null ? "因不符合条件或权限不够，未能生成！" : "可能因权限不够，未生成任何数据！";
                        else
                        {
                            script = "生成 " + newCreated.Count + " 条记录。";
                            // When the current record itself was removed by the generation, only
                            // the cache is cleared and no link to the new data is offered.
                            if (deleted && selfDest)
                                Data.ClearObjIndexCache();
                            else
                                script += "<a href=\"table.aspx?tid=" + tmpidDest + "&range=generated\" onclick=\"return toPopup(this.href);\">查看生成的数据</a>";
                        }
                        ScriptManager.RegisterStartupScript(this, GetType(), "generated", "generated('" + ui.ProcessMsgForJs(script) + "'," + deleted.ToString().ToLower() + "," + selfDest.ToString().ToLower() + ");", true);
                    }
                    return;
                }
                throw new Exception("参数错误！");
            }
            string[] oprid_tid_rid = arg.Split(':');
            if (oprid_tid_rid.Length == 3)
            {
                int idTemplet, idRow;
                if (int.TryParse(oprid_tid_rid[1], out idTemplet) && int.TryParse(oprid_tid_rid[2], out idRow))
                {
                    Templet tmp = Templets.getTempletById(idTemplet);
                    if (tmp == null) throw new Exception("该模板不存在！");
                    string oprid = oprid_tid_rid[0];
                    bool noOpr = tmp.WorkFlow != null && tmp.WorkFlow.DataOpera != DataOpera.Enable;
                    // Operations on a given template follow the same workflow, protection, role
                    // and condition rules as the buttons BindOperaButtons builds.
                    if (noOpr || tmp.Operations == null || (Power.Protected(tmp, Operate.Edit) && !Data.DiyActionNoProtect()))
                        throw new Exception("没有权限！");
                    Operation opr = tmp.Operations.Find(o => o.ID == oprid);
                    if (opr == null) throw new Exception("错误：该自定义操作已不存在！");
                    if (!Users.InRoles(opr.Roles, ui.My.Roles)) throw new Exception("没有权限！");
                    if (opr.Condition != null)
                    {
                        ObjItem objItem = Data.getObjItem(idTemplet, idRow);
                        if (objItem == null || !Data.MatchFilter(objItem, opr.Condition))
                            throw new Exception("错误：不符合操作条件！");
                    }
                    Data.BatchOpera(tmp, opr, idRow.ToString());
                    ScriptManager.RegisterStartupScript(this, GetType(), "reload", "OperaComplete();", true);
                    return;
                }
                throw new Exception("参数错误！");
            }
            // An operation on the current record is also allowed for a running flow in flow mode,
            // even when the workflow's DataOpera is not Enable.
            bool flowApproving = isFlowMode && flow != null && flow.State == FlowState.Running;
            bool doNoOpr = !flowApproving && t.WorkFlow != null && t.WorkFlow.DataOpera != DataOpera.Enable;
            if (doNoOpr || t.Operations == null || (Power.Protected(t, Operate.Edit) && !Data.DiyActionNoProtect()))
                throw new Exception("没有权限！");

            Operation theOpr = t.Operations.Find(o => o.ID == arg);
            if (theOpr == null) throw new Exception("错误：该自定义操作已不存在！");
            if (!Users.InRoles(theOpr.Roles, ui.My.Roles)) throw new Exception("没有权限！");
            if (theOpr.Condition != null)
            {
                TempletPower tp = Power.getTempletPower(tid);
                // The condition is checked on a record loaded with only the fields the conditions
                // depend on.
                ObjItem objItem = Data.getObjItem(tid, rid, true, getDependFields(tp));
                if (objItem == null || !Data.MatchFilter(objItem, theOpr.Condition))
                    throw new Exception("错误：不符合操作条件！");
            }
            Data.BatchOpera(t, theOpr, rid.ToString());
            BindOperaButtons(null);
            ScriptManager.RegisterStartupScript(btnArea, this.GetType(), "reload", "OperaComplete();", true);
            #endregion
        }

        /// <summary>
        /// 保存修改后的文件列表
        /// </summary>
        protected void SaveDocTemplates(object sender, EventArgs e)
        {
            #region
            // Saves the document template list posted as "name#file" entries. Only full-power
            // users may do this. New files in Temp are checked and moved into DocTemplates;
            // entries whose file is already stored are kept as they are; a file that fails the
            // check stops the whole save.
            TempletPower tp = Power.getTempletPower(tid);
            if (tp.MainPower != OperatePower.All)
                throw new Exception("没有权限！");
            string arg = Request.Form[postEventArgumentID];
            List<DocTemplate> list = new List<DocTemplate>();
            foreach (string docstr in arg.Split('|'))
            {
                string[] split = docstr.Split('#');
                if (split.Length == 2 && split[1] == Path.GetFileName(split[1].Replace('\\', '/')))
                {
                    FileInfo tmp = new FileInfo(Sys.AppPath + "Temp\\" + split[1]);
                    if (tmp.Exists)
                    {
                        try
                        {
                            ExcelHelper.CheckDocTemplate(tmp);
                        }
                        catch (Exception ex)
                        {
                            throw new Exception(split[0] + Path.GetExtension(tmp.Name) + "，" + ex.Message);
                        }
                        tmp.MoveTo(Sys.AppPath + "DocTemplates\\" + split[1]);
                    }
                    list.Add(new DocTemplate(split[1], split[0]));
                }
            }

            #region 删除多余的模板文件
            // Stored files missing from the new list are deleted, comparing names ignoring case.
            if (Util.Have(t.DocTemplates))
                foreach (DocTemplate doc in t.DocTemplates)
                {
                    if (-1 == list.FindIndex(x => x.FileName.Equals(doc.FileName, StringComparison.OrdinalIgnoreCase)))
                        File.Delete(Sys.AppPath + "DocTemplates\\" + doc.FileName);
                }
            #endregion

            t.DocTemplates = list;
            Templets.Update(t);
            BindDocTemplates();
            tsm.Hide();
            #endregion
        }
        #endregion

        #region 撤回流程
        /// <summary>
        /// Opens the withdraw dialog only when a withdraw target exists and is a node of this flow.
        /// Each notification channel is enabled only when the system and the user's role allow it.
        /// </summary>
        protected void ShowWithdraw(object sender, EventArgs e)
        {
            #region
            string nextName = wf.getWithdrawable(flow, t, ui.My.UserInfo.UserName);
            if (string.IsNullOrEmpty(nextName))
                throw new Exception("当前不允许撤回！");
            FlowNode back = flow.FlowDefine.FindNode(nextName);
            if (back == null)
                throw new Exception("当前不允许撤回！");
            wd.Title = "撤回到 " + back.Name;
            RolePower rp = ui.My.RolePower;
            wdSms.Enabled = Sys.SmsSetting.Enabled && rp.SmsPower.AllowSend && !string.IsNullOrEmpty(Sys.SmsSetting.UserID);
            wdWx.Enabled = Sys.Weixin.Enabled && rp.WeixinPower.AllowSend;
            wdMsg.Enabled = Sys.EnableMessage && rp.MsgPower.AllowSend;
            wdMail.Enabled = rp.MailPower.AllowSend;
            wd.Show();
            #endregion
        }
        protected void ToWithdraw(object sender, EventArgs e)
        {
            #region
            // The chosen channels are combined as flags: Message and Email together give Message |
            // Email.
            NotifyWay way = NotifyWay.None;
            if (wdMsg.Checked) way |= NotifyWay.Message;
            if (wdMail.Checked) way |= NotifyWay.Email;
            if (wdSms.Checked) way |= NotifyWay.Sms;
            if (wdWx.Checked) way |= NotifyWay.Weixin;
            string msg = tbwd.Text.Trim();
            // A message needs at least one channel, and any channel needs a message.
            if (!string.IsNullOrEmpty(msg) && way == NotifyWay.None)
                throw new Exception("请选择通知方式！");
            if (way != NotifyWay.None && string.IsNullOrEmpty(msg))
                throw new Exception("请输入通知内容！");
            string stepName = wf.Withdraw(flow, t, ui.My.UserInfo.UserName, msg, way);
            // Withdrawing to the start step leads to the flows tab; any other step leads to the
            // pending tab.
            string url = stepName == "start" ? "flows" : "pending";
            wd.RegisterScript("winalert('已撤回！');location='trans.aspx?tab=" + url + "';");
            wd.Hide();
            #endregion
        }
        #endregion

        #region DoTransfer
        protected void DoTransfer(object sender, EventArgs e)
        {
            #region
            // Transfer needs the node's transfer right or system administration, and the page must
            // be in process mode.
            if (!curNode.Power.AllowTransfer && !ui.My.RolePower.SysAdmin)
                throw new Exception("没有权限！");
            if (!isProcessMode)
                throw new Exception("仅任务处理状态下可执行转办！");
            string userNames = tbUser.Text.Trim();
            wf.Transfer(flow, curNode.ID, ui.My.UserInfo.UserName, userNames, ui.My.UserInfo, taskId);
            tfer.RegisterScript("TaskProcessed('trans.aspx','已提交转办！三秒后转到" + Sys.TransCenterText + "。');");
            tfer.Hide();
            #endregion
        }
        #endregion

        #region Communicate   沟通流程相关
        /// <summary>
        /// One handler for three senders: toComm opens the send page for "tid,rid,taskId",
        /// btnEndComm ends the communication, and anything else adds the talk text as a
        /// communication entry.
        /// </summary>
        protected void Communicate(object sender, EventArgs e)
        {
            #region
            if (sender == toComm)
            {
                string task = tid + "," + rid + "," + taskId;
                string url = "send.aspx?task=" + task;
                ScriptManager.RegisterStartupScript(this, GetType(), "tocomm", "toPopup('" + url + "',600,515);", true);
            }
            else if (sender == btnEndComm)
            {
                wf.EndComm(flow.ID, taskId, ui.My.UserInfo);
                ScriptManager.RegisterStartupScript(this, GetType(), "commended", "commEnded();", true);
            }
            else
            {
                string ment = tbTalk.Text;
                wf.AddComm(flow.ID, taskId, ment, ui.My.UserInfo);
                talk.RegisterScript("updateComms();");
                talk.Hide();
            }
            #endregion
        }

        protected void BindComms(string taskId_code)
        {
            #region
            string commList = getCommList(taskId_code);
            commlist.InnerHtml = commList;
            // An empty list keeps the communication area hidden.
            comms.Attributes["class"] = string.IsNullOrEmpty(commList) ? "hide" : "";
            #endregion
        }

        /// <summary>
        /// Static web method, so it works only from the TimedEncrypto code created in Page_Load and
        /// never touches page fields. A code that fails to decrypt or is not a number gets a
        /// parameter-error message.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string getCommList(string taskId_code)
        {
            #region
            string src;
            int taskId;
            if (!CryptoService.TimedDecrypto(taskId_code, out src, 43200) || !int.TryParse(src, out taskId))
                return "<div class='padscenter gray'>参数错误，请重新打开页面操作</div>";
            List<UserExecStatus> comms = wf.getCommList(taskId);
            StringBuilder html = new StringBuilder();
            foreach (UserExecStatus comm in comms)
            {
                html.AppendLine("<div class='divcols'><div class='comminfo'><b>" + Users.getDisplayName(comm.UserName) + "</b><div>" + Time.getShortTimeText((DateTime)comm.ExecTime, false) + "</div></div>");
                html.AppendLine("<div class='freecol'>");
                html.AppendLine(comm.Opinion);
                html.AppendLine("</div></div>");
            }
            return html.ToString();
            #endregion
        }

        /// <summary>
        /// 获取流程进度
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string getHistory(string code)
        {
            #region
            // Static web method for the flow history panel. It decrypts the code from
            // getFlowStateHtml, then renders state, creator, deadline and time used, the flow
            // logs, communication tasks, tasks in progress and back records.
            string src;
            int flowId;
            if (!CryptoService.TimedDecrypto(code, out src, 43200) || !int.TryParse(src, out flowId))
                return "<div class='padscenter gray'>参数错误，请重新打开页面操作</div>";
            FlowInstance inst = wf.getFlowInstance(flowId);
            if (inst == null)
                return "<div class='padscenter gray'>暂无记录</div>";
            WorkFlow def = inst.FlowDefine;
            StringBuilder html = new StringBuilder();
            html.AppendLine("<div class='flowov' subject='" + Util.EncodeBase64(inst.Subject) + "'><div class='flex'>");
            html.AppendLine("<div class='flowstate f0 " + getFlowStateClass(inst) + "'></div>");
            html.Append("<div class='freecol'>状态： ");
            switch (inst.State)
            {
                case FlowState.Running:
                    if (inst.IsExceed)
                        html.Append("已超期，未完成");
                    else html.Append("进行中");
                    break;
                case FlowState.Finished:
                    if (inst.IsExceed)
                        html.Append("完成于 " + Time.getTimeText(inst.FinishTime, Time.NormalShort) + "（超期）");
                    else html.Append("完成于 " + Time.getTimeText(inst.FinishTime, Time.NormalShort));
                    break;
                case FlowState.None:
                case FlowState.Inited:
                    html.Append("尚未提交");
                    break;
                case FlowState.Paused:
                    html.Append("已暂停");
                    break;
                case FlowState.Vetoed:
                    html.Append("已否决");
                    break;
                default:
                    throw new Exception("意外的FlowState枚举值：" + inst.State);
            }
            html.Append("<span class='sepor'>|</span><a href='#' class='f-huan' onclick='viewFlow();'>流程图</a><br />");

            string flowCreator = inst.Creator.UserName;
            html.AppendLine("创建： <a href='#' onclick='return user(\"" + flowCreator + "\");'>" + Users.getDisplayName(flowCreator) + "</a>，" + Time.getTimeText(inst.StartTime ?? inst.BuildTime, null) + "<br />");
            if (inst.State != FlowState.None)
            {
                #region
                // Deadline details appear only for submitted flows with an end time; time used is
                // shown only while the flow is started and not finished.
                if (inst.EndTime != null)
                {
                    html.AppendLine("截止： 计划 " + Time.getTimeText(inst.EndTime, null) + " 前完成");
                    if (inst.IsExceed)
                        html.Append(inst.State != FlowState.Finished ? "，已超期" : "超期完成");
                    html.Append("<br />");
                    if (inst.StartTime != null && inst.State != FlowState.Finished)
                    {
                        int tu = wf.getTimeUsed(inst.StartTime.Value, inst.EndTime.Value, DateTime.Now);
                        html.Append("用时： <div class='progressBar corner'><div class='" + (tu >= 100 ? "reject" : "finish") + "' style='width:" + Math.Min(tu, 100) + "%'></div></div> "
                            + (tu > 1000 ? ">1000" : tu.ToString()) + "%<br />");
                    }
                }
                #endregion
            }
            // The flow definition's last change date, formatted yyyyMMdd, serves as its version
            // label.
            html.AppendLine("流程： " + Templets.getAttribute(inst.TempletID, "Name")
                + " | " + def.LastModified.ToString("yyyyMMdd") + " 版本");
            html.AppendLine("</div></div></div>");
            FlowNode node;
            //流程日志
            List<FlowLog> logs = wf.getHistory(flowId);
            if (logs.Count > 0)
            {
                foreach (FlowLog log in logs)
                {
                    node = def.FindNode(log.NodeID);
                    // Logs whose node is no longer in the definition are shown without button text
                    // or a node link.
                    if (node != null)
                        html.AppendLine("<div class='divcols'><div class='freecol'><a href='#' onclick='return user(\"" + log.UserName + "\");'>" + Users.getDisplayName(log.UserName) 
                            + "</a>" + getBtnText(node, log.ExecStatus, log.Percent) + "<span class='dotime'>" + Time.getShortTimeText(log.ExecTime, false) + "</span></div><div class='node' onclick='showTask("
                        + log.TaskID + ")'>" + node.Name + "</div></div>");
                    else
                        html.AppendLine("<div class='divcols'><div class='freecol'><a href='#' onclick='return user(\"" + log.UserName + "\");'>" + Users.getDisplayName(log.UserName) + "</a><span class='dotime'>" + Time.getShortTimeText(log.ExecTime, false) + "</span></div></div>");
                    html.AppendLine("<div class='con'>");
                    html.AppendLine(log.Opinion);
                    html.AppendLine("</div>");
                }
            }

            //沟通任务
            List<Task> comms = wf.getCommTasks(flowId);
            if (comms.Count > 0)
            {
                html.AppendLine("<div id='todos'>沟通任务</div>");
                foreach (Task com in comms)
                {
                    node = def.FindNode(com.NodeID);
                    html.AppendLine("<div class='divcols'>");
                    // Communication task names have their 【 removed and their 】 turned into a
                    // separator.
                    html.AppendLine("<div class='node' onclick='showTask(" + com.ID + ")'>" + com.NodeName.Replace("【", "").Replace("】", " | ") + "</div>");
                    html.Append("<div class='ns startat'>");
                    if (com.Finished > 0)
                        html.Append("完成 " + com.Finished + "人／");
                    html.Append("共" + com.ExerCount + "人</div>");
                    html.AppendLine("<div class='freecol right'>");
                    html.AppendLine("<div class='gray'>" + Time.getShortTimeText(com.StartTime, false) + " 发起</div>");
                    html.AppendLine("</div></div>");
                    html.AppendLine("<div class='con'></div>");
                }
            }
            //进行中的任务
            List<Task> doings = wf.getDoing(flowId);
            if (doings.Count > 0)
            {
                html.AppendLine("<div id='todos'>进行中的任务（" + doings.Count + "）</div>");
                foreach (Task doi in doings)
                {
                    node = def.FindNode(doi.NodeID);
                    html.AppendLine("<div class='divcols'>");
                    html.AppendLine("<div class='node' onclick='showTask(" + doi.ID + ")'>" + doi.NodeName + "</div>");
                    html.Append("<div class='ns startat'>");
                    if (doi.Finished > 0)
                        html.Append("完成 " + doi.Finished + "人／");
                    html.Append("共" + doi.ExerCount + "人</div>");
                    html.AppendLine("<div class='freecol right'>");
                    html.AppendLine("<div class='progressBar corner' title='共" + doi.ExerCount + "人'>");
                    if (node.TaskType == TaskType.Transaction)
                    {
                        // Same progress split as in ShowTaskInfo: when everyone has acted, the
                        // reject width is 100 minus the pass width.
                        int b = doi.Finished - doi.Rejected,
                            c = doi.Rejected,
                            bar = Util.Percent(b, doi.ExerCount),
                            bar2 = b + c == doi.ExerCount ? 100 - bar : Util.Percent(c, doi.ExerCount);
                        string ptxt;
                        if (bar == 0 || bar2 == 0) ptxt = (bar + bar2).ToString();
                        else ptxt = bar + "+" + bar2;
                        html.Append("<div class='agree' style='width:" + bar + "%' title='" + b + "人" + node.PassText + "'></div>"
                            + "<div class='reject' style='width:" + bar2 + "%' title='" + c + "人" + node.RejectText + "'></div></div>"
                        + ptxt + "%");
                    }
                    else
                    {
                        int percent = Util.Percent(doi.Finished, doi.ExerCount);
                        html.Append("<div class='finish' style='width:" + percent + "%' title='" + doi.Finished + "人" + node.PassText + "'></div></div>"
                            + percent + "%");
                    }
                    html.AppendLine("</div></div>");
                    html.AppendLine("<div class='con'></div>");
                }
            }
            //流程撤回记录，流程回退记录
            List<BackRecord> backLogs = wf.getBackRecord(flowId, null);
            if (backLogs.Count > 0)
            {
                html.AppendLine("<div id='todos'>流程回退记录</div>");
                foreach (BackRecord log in backLogs)
                {
                    html.AppendLine("<div class='divcols'><div class='freecol'><a href='#' onclick='return user(\"" + log.UserName + "\");'>"
                        + Users.getDisplayName(log.UserName) + "</a><span class='dotime'>" + Time.getShortTimeText(log.Time, false) + "</span></div></div>");
                    html.AppendLine("<div class='con'>");
                    // A comment of 【撤回】 marks a withdrawal; anything else is a return, with its
                    // target step and comment when present.
                    if (log.Comment == "【撤回】")
                        if (log.FromNode == "start")
                            html.Append("[撤回流程]");
                        else
                            html.Append("[撤回到\"" + wf.getNodeName(def, log.FromNode) + "\"]");
                    else
                    {
                        html.Append("[\"" + wf.getNodeName(def, log.FromNode) + "\"退回");
                        if (!string.IsNullOrEmpty(log.ToNode))
                            html.Append("\"" + wf.getNodeName(def, log.ToNode) + "\"");
                        if (!string.IsNullOrEmpty(log.Comment))
                            html.Append("：" + log.Comment);
                        html.Append("]");
                    }
                    html.AppendLine("</div>");
                }
            }

            return html.ToString();
            #endregion
        }

        /// <summary>
        /// The label is the node's pass text, or its reject text for a rejected transaction. A
        /// Received log shows "完成 40%" for 40, while 100 shows the pass text styled as Partially;
        /// the state name becomes the icon class.
        /// </summary>
        private static string getBtnText(FlowNode node, NodeState state, int percent)
        {
            string txt = node.PassText;
            if (node.TaskType == TaskType.Transaction && state == NodeState.Rejected)
                txt = node.RejectText;
            else if (state == NodeState.Received)
            {
                if (percent == 100)
                    state = NodeState.Partially;
                else
                    txt = "完成 " + percent + "%";
            }
            return "<i class='ns " + state + "'>" + txt + "</i>";
        }
        #endregion

        #region 特许访问
        /// <summary>
        /// Saves the special-access settings; only full-power users may. The placeholder "Password"
        /// keeps the stored password, a deadline must not be in the past, and unchecked options are
        /// left empty in the new settings.
        /// </summary>
        protected void SaveBac(object sender, EventArgs e)
        {
            TempletPower tp = Power.getTempletPower(tid);
            if (tp.MainPower != OperatePower.All) throw new Exception("您没有权限进行该操作！");
            BrokenAccess ba = new BrokenAccess();
            if (cbBacField.Checked)
            {
                string fid = bacDdl.SelectedValue;
                if (string.IsNullOrEmpty(fid))
                    throw new Exception("请选择验证字段！");
                ba.ValidateField = fid;
            }
            if (cbBacPwd.Checked)
            {
                string pwd = tbBacPwd.Text;
                if (string.IsNullOrEmpty(pwd))
                    throw new Exception("请输入验证密码！");
                ba.Password = pwd == "Password" ? t.BrokenAccess.Password : pwd;
            }
            if (cbDeadline.Checked)
            {
                DateTime deadline;
                if (!DateTime.TryParse(tbDeadline.Text, out deadline))
                    throw new Exception("请输入有效的截止时间！");
                if (deadline < DateTime.Now)
                    throw new Exception("截止时间不应早于当前时间！");
                ba.Deadline = deadline;
            }
            t.BrokenAccess = ba;
            Templets.UpdateExtSetting(t);
            bac.Hide();
        }

        /// <summary>
        /// Returns true only when the session has already validated this "tid,rid". Otherwise, with
        /// special access enabled, it hides every form control with an ID except s1 and asks the
        /// client for a password or field value with the encrypted "tid,rid"; without it, it shows
        /// the no-right message. Both of these paths return false.
        /// </summary>
        private bool CheckBrokenAccess()
        {
            string parm = tid + "," + rid;
            if (t.BrokenAccess.Enabled)
            {
                if (Session["AccessValidated"] as string == parm) return true;
                string msg;
                if (!string.IsNullOrEmpty(t.BrokenAccess.ValidateField))
                {
                    Field df = Fields.getField(tid, t.BrokenAccess.ValidateField);
                    if (df == null) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    // The prompt asks for the password, the validation field's value, or either,
                    // depending on which are configured.
                    if (!string.IsNullOrEmpty(t.BrokenAccess.Password)) msg = "输入密码或" + df.Name + "：";
                    else msg = df.Name + "：";
                }
                else msg = "请输入密码：";

                foreach (Control c in form1.Controls)
                    if (!string.IsNullOrEmpty(c.ID) && c.ID != "s1") c.Visible = false;

                ClientScript.RegisterStartupScript(this.GetType(), "chkPassword", "chkPassword('" + msg + "','" + CryptoService.TimedEncrypto(parm) + "');", true);
            }
            else
                ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            return false;
        }
        /// <summary>
        /// Static web method that checks the password or field value for the encrypted "tid,rid".
        /// It returns null on success after storing "tid,rid" as AccessValidated in the session,
        /// and a failure message otherwise, including on any exception.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static string CheckPassword(string pwd, string arg)
        {
            try
            {
                if (string.IsNullOrEmpty(pwd) || string.IsNullOrEmpty(arg))
                    return "验证失败！";
                string src;
                if (!CryptoService.TimedDecrypto(arg, out src, 43200) || !src.Contains(","))
                    return "验证失败！";

                string[] arr = src.Split(',');
                int tTmpid, tRowid;
                if (!int.TryParse(arr[0], out tTmpid) || !int.TryParse(arr[1], out tRowid))
                    return "验证失败！";

                Templet t = Templets.getTempletById(tTmpid);
                if (t == null) return "验证失败！";

                // Attempts are counted per session and record. Four attempts within 8 hours are
                // allowed, and the fifth is refused before it is checked.
                string chkKey = HttpContext.Current.Session.SessionID + "_" + src;
                if (TooFrequentTry(chkKey))
                    return "尝试次数过多，请 8 小时后再试。";

                #region 统计尝试次数，防止暴力破解
                // Each attempt is recorded, successful ones too, in a dictionary shared through
                // the application cache.
                lock (chkLock)
                {
                    Dictionary<string, List<DateTime>> dicChkTime = HttpContext.Current.Cache["AccessChecking"] as Dictionary<string, List<DateTime>>;
                    List<DateTime> list;
                    if (dicChkTime != null)
                        if (dicChkTime.TryGetValue(chkKey, out list))
                            list.Add(DateTime.Now);
                        else
                            dicChkTime.Add(chkKey, new List<DateTime>() { DateTime.Now });
                    else
                        HttpContext.Current.Cache["AccessChecking"] = new Dictionary<string, List<DateTime>>() { { chkKey, new List<DateTime>() { DateTime.Now } } };
                }
                #endregion

                // With both a password and a validation field, either one is accepted; with
                // neither configured the check always fails.
                bool ok = false;
                if (!string.IsNullOrEmpty(t.BrokenAccess.Password))
                    if (!string.IsNullOrEmpty(t.BrokenAccess.ValidateField))
                        ok = t.BrokenAccess.Password == pwd || Util.AsText(Data.getValue(tTmpid, t.BrokenAccess.ValidateField, tRowid)) == pwd;
                    else
                        ok = t.BrokenAccess.Password == pwd;
                else
                    if (!string.IsNullOrEmpty(t.BrokenAccess.ValidateField))
                    ok = Util.AsText(Data.getValue(tTmpid, t.BrokenAccess.ValidateField, tRowid)) == pwd;
                if (ok)
                    HttpContext.Current.Session["AccessValidated"] = src;

                return ok ? null : "验证失败！";
            }
            catch
            {
                return "验证失败！";
            }
        }

        /// <summary>
        /// One lock shared by all requests guards the attempt dictionary in the application cache.
        /// </summary>
        private static readonly object chkLock = new object();

        /// <summary>
        /// Drops attempts older than 8 hours for the key, then reports whether four or more remain.
        /// </summary>
        private static bool TooFrequentTry(string key)
        {
            lock (chkLock)
            {
                Dictionary<string, List<DateTime>> dicChkTime = HttpContext.Current.Cache["AccessChecking"] as Dictionary<string, List<DateTime>>;
                List<DateTime> list;
                if (dicChkTime != null && dicChkTime.TryGetValue(key, out list))
                {
                    DateTime dt = DateTime.Now.AddHours(-8); //8小时内，如果达到4次则认为过于频繁
                    list.RemoveAll(d => d < dt);
                    return list.Count >= 4;
                }
                return false;
            }
        }
        #endregion
    }
}
