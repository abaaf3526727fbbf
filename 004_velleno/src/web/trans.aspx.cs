/*
 * Renders a workflow page that lists either flow instances or task instances, for the signed-in
 * user, for other named users or for everyone, and answers the AJAX commands posted from that
 * list. Page_Load works out whose items are shown on every request, and on the first request it
 * also picks the starting view, fills the search dropdowns and calls BindList. BindList reads the
 * view kept in ViewState and calls BindCurrentFlows or BindCurrentTasks, which build table rows as
 * HTML text and pass the page counts to UpdatePager. ViewState carries the active view, one page
 * index per view, the current sort and the search finders across postbacks. The profile keeps page
 * size, default view and per-view sorts between visits. ExeOpera parses posted "command|argument"
 * strings and routes them to tab switching, sorting, detail popups, executor search and flow
 * operations.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.Caching;
using System.Xml.Linq;
using System.Text;
using System.Collections.Generic;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.Util;
using System.Web.SessionState;
using velleno.Utility;
using velleno.DAL;
using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// Implements IRequiresSessionState because the list binders write Session["OthersList"] and
    /// the search handlers read per-template filter entries from Session.
    /// </summary>
    public class trans : MyPage, IRequiresSessionState
    {
        // 当前事务拥有者用户名，空表示是本人。
        private string curUsers;

        // 是否是查看本人事务
        private bool isMine;

        /// <summary>
        /// ASP.NET assigns each protected control field from the server control whose ID matches
        /// the field name in the markup, so renaming a field here means renaming that control as
        /// well.
        /// </summary>
        protected ScriptManager s1;
        protected HtmlGenericControl flowsText;
        protected PlaceHolder ph_my;
        protected HtmlGenericControl myArea;
        protected HtmlGenericControl msg_my;
        protected UpdatePanel _flows;
        protected PlaceHolder ph;
        protected HtmlGenericControl taskArea;
        protected HtmlGenericControl msg;
        protected UpdatePanel _tasks;
        protected LinkButton btnFirst;
        protected LinkButton btnPrevious;
        protected Label lblCount;
        protected LinkButton btnNext;
        protected LinkButton btnLast;
        protected DropDownList ddlPagesize;
        protected DropDownList ddlPager;
        protected HtmlTable PagerBar;
        protected UpdatePanel upPager;
        protected HtmlInputButton btnFind;
        protected HtmlInputButton addFlow;
        protected HtmlInputButton viewOther;
        protected RadioButton rbAll;
        protected RadioButton rbOne;
        protected HtmlInputText tbUser;
        protected RadioButtonList rblTypes;
        protected pop toView;
        protected CheckBox cbType;
        protected DropDownList ddlType;
        protected CheckBox cbCond;
        protected CheckBox cbState;
        protected DropDownList ddlState;
        protected CheckBox cbExceed;
        protected RadioButtonList rblExceed;
        protected CheckBox cbSubject;
        protected TextBox tbSubject;
        protected CheckBox cbTime;
        protected DropDownList ddlTime;
        protected RadioButton rbInput;
        protected TextBox tbTime1;
        protected TextBox tbTime2;
        protected RadioButton rbSelect;
        protected DropDownList ddly;
        protected DropDownList ddlm;
        protected DropDownList ddld;
        protected pop findFlows;
        protected CheckBox cbType_Tasks;
        protected DropDownList ddlType_Tasks;
        protected CheckBox cbCond_Tasks;
        protected CheckBox cbState_Tasks;
        protected DropDownList ddlState_Tasks;
        protected CheckBox cbExceed_Tasks;
        protected RadioButtonList rblExceed_Tasks;
        protected CheckBox cbSubject_Tasks;
        protected TextBox tbSubject_Tasks;
        protected CheckBox cbTime_Tasks;
        protected DropDownList ddlTime_Tasks;
        protected RadioButton rbInput_Tasks;
        protected TextBox tbTime1_Tasks;
        protected TextBox tbTime2_Tasks;
        protected RadioButton rbSelect_Tasks;
        protected DropDownList ddly_Tasks;
        protected DropDownList ddlm_Tasks;
        protected DropDownList ddld_Tasks;
        protected CheckBox cbUsers;
        protected DropDownList ddlUsers;
        protected TextBox tbUsers;
        protected pop findTasks;
        protected HtmlGenericControl dlSteps;
        protected pop steps;
        protected HtmlGenericControl ulOv;
        protected HtmlGenericControl findDiv;
        protected HtmlGenericControl ulExers;
        protected HtmlGenericControl noExer;
        protected UpdatePanel upExers;
        protected pop step;
        protected Button btnOpera;
        protected HtmlForm form1;

        /// <summary>
        /// Runs on every request, including async postbacks, so curUsers and isMine are recomputed
        /// each time from the query string rather than kept in ViewState; only the one-time setup
        /// further down is guarded by IsPostBack.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            //当前事务拥有者用户名，空表示是本人。
            curUsers = Request["user"];
            // Trace: with no "user" parameter, or with user set to the signed-in name in any
            // letter case, isMine is true and curUsers is replaced with the user name from
            // ui.UserContext, so the later list queries always receive a concrete name instead of
            // an empty one.
            isMine = string.IsNullOrEmpty(curUsers) || curUsers.Equals(User.Identity.Name, StringComparison.OrdinalIgnoreCase);
            if (isMine)
                curUsers = ui.UserContext.UserInfo.UserName;
            else if ("All".Equals(curUsers, StringComparison.OrdinalIgnoreCase))
            {
                // The literal "All", in any letter case, only switches the heading and page title
                // to the all-items text here; the value "All" itself is passed on to the list
                // queries unchanged through curUsers.
                flowsText.InnerText = "所有事务";
                this.Title = "所有事务";
            }
            else if (curUsers.Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries).Length > 1)
            {
                // Reached when the value splits into more than one non-empty name on the
                // separators in the literal. "a;b" and "a，b" land here, while "a;" leaves one name
                // after empty entries are removed and falls through to the single-user branch
                // below.
                flowsText.InnerText = "指定用户的事务";
                this.Title = "指定用户的事务";
            }
            else
            {
                // For a single name the user is looked up and an ID below 1 is treated as no such
                // user, which raises an alert naming the value; the heading and title are then
                // built from the display name, and TaskViewable decides whether the viewer may see
                // this user's items.
                UserInfo user = Users.getUserInfo(curUsers, true);
                if (user.ID < 1)
                    ToShowMsg("用户\"" + curUsers + "\"不存在！", PromptType.Alert);
                string displayName = Users.getDisplayName(user);
                flowsText.InnerText = displayName + "发起的事务";
                this.Title = displayName + "的事务";
                if (!Power.TaskViewable(ui.UserContext.UserInfo, ui.UserContext.RolePower.SysAdmin, user))
                    ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
            }

            // Only on the first request: the dropdowns keep their items in ViewState on postbacks,
            // so running the fills below again would duplicate the year, month and day entries.
            if (!IsPostBack)
            {
                if (!Sys.WorkFlow.Enabled)
                    ToShowMsg("系统已禁用工作流功能！", PromptType.Alert);
                // addFlow is shown only when StartableFlows has at least one entry; viewOther and
                // toView are shown unless Sys.WorkFlow.ViewableUsers equals Colleague.None.
                addFlow.Visible = ui.UserContext.StartableFlows.Count > 0;
                ui.SetVisibility(Sys.WorkFlow.ViewableUsers != Colleague.None, viewOther, toView);

                string tab = Request["tab"];
                TransType initialTransType;
                // Only the three known tab ids are taken from the query string; any other value,
                // including a missing one, falls back to the profile's DefaultType, so
                // getTransType cannot throw on this path.
                if (tab == "flows" || tab == "pending" || tab == "finished")
                    initialTransType = getTransType(tab);
                else
                    initialTransType = Profile.CommProfile.TransView.DefaultType;
                // Must be stored before BindList runs, because BindList, getCurPageIndex,
                // setCurPageIndex and getCurrentSort all read ActiveView.
                ViewState["ActiveView"] = initialTransType;
                BindList();

                // The same template list feeds both type dropdowns, with Name shown and ID as
                // value. When no template is returned, the search button and both search popups
                // are hidden instead.
                List<Templet> templets = Templets.getTempletWithFlow();
                if (templets.Count > 0)
                {
                    foreach (DropDownList ddl in new DropDownList[] { ddlType, ddlType_Tasks })
                    {
                        ddl.DataSource = templets;
                        ddl.DataTextField = "Name";
                        ddl.DataValueField = "ID";
                        ddl.DataBind();
                    }
                }
                else
                    ui.SetVisibility(false, btnFind, findFlows, findTasks);

                // Years run from the fixed first year up to the later of the fixed last year and
                // the current year, so the current year is always in the list and TrySetListValue
                // below can select it.
                for (int i = 1950; i <= Math.Max(2025, DateTime.Now.Year); ++i)
                {
                    ddly.Items.Add(new ListItem(i.ToString() + "年", i.ToString()));
                    ddly_Tasks.Items.Add(new ListItem(i.ToString() + "年", i.ToString()));
                }
                Util.TrySetListValue(ddly, DateTime.Now.Year.ToString());
                Util.TrySetListValue(ddly_Tasks, DateTime.Now.Year.ToString());
                // Month and day lists begin with an empty-valued "-选择-" item. FindFlows and
                // FindTasks read an empty month as the whole year and an empty day as the whole
                // month, so the presets below (current year, current month, empty day) make the
                // default date search cover the current month.
                ddlm.Items.Add(new ListItem("-选择-", ""));
                ddlm_Tasks.Items.Add(new ListItem("-选择-", ""));
                for (int i = 1; i <= 12; ++i)
                {
                    ddlm.Items.Add(new ListItem(i.ToString() + "月", i.ToString()));
                    ddlm_Tasks.Items.Add(new ListItem(i.ToString() + "月", i.ToString()));
                }
                Util.TrySetListValue(ddlm, DateTime.Now.Month.ToString());
                Util.TrySetListValue(ddlm_Tasks, DateTime.Now.Month.ToString());
                ddld.Items.Add(new ListItem("-选择-", ""));
                ddld_Tasks.Items.Add(new ListItem("-选择-", ""));
                for (int i = 1; i <= 31; ++i)
                {
                    ddld.Items.Add(new ListItem(i.ToString() + "日", i.ToString()));
                    ddld_Tasks.Items.Add(new ListItem(i.ToString() + "日", i.ToString()));
                }
                Util.TrySetListValue(ddld, "");
                Util.TrySetListValue(ddld_Tasks, "");

                // Passes the starting tab to client script as a global assignment: Pending gives 1
                // and Finished gives 2, while AllFlows registers no script.
                if (initialTransType != TransType.AllFlows)
                {
                    int tabIndex = initialTransType == TransType.Pending ? 1 : 2;
                    ClientScript.RegisterStartupScript(GetType(), "initPageVars", "tabIndex=" + tabIndex.ToString() + ";", true);
                }
            }

            // Kept outside the IsPostBack block because this registration lasts only for the
            // current request; it lets postbacks from btnOpera, which carry ExeOpera's commands,
            // run as partial-page updates.
            s1.RegisterAsyncPostBackControl(btnOpera);
        }

        // 获取当前正在查看的事务列表。
        private TransType getCurTransView()
        {
            // A missing ActiveView defaults to Pending and is written back, so later reads in the
            // same request and in later postbacks agree with the value returned here.
            if (ViewState["ActiveView"] == null)
            {
                ViewState["ActiveView"] = TransType.Pending;
                return TransType.Pending;
            }
            else
                return (TransType)ViewState["ActiveView"];
        }
        // 事务列表为多个，每种页面索引分开保存。
        // 获取当前视图索引
        private int getCurPageIndex()
        {
            // The key combines a prefix with the view name, giving for example "PageIndex_Pending"
            // and "PageIndex_Finished", so each view remembers its own page; a key that has not
            // been set yet starts at 0 and is stored.
            TransType type = getCurTransView();
            string key = "PageIndex_" + type.ToString();
            if (ViewState[key] == null)
            {
                ViewState[key] = 0;
                return 0;
            }
            else
                return (int)ViewState[key];
        }
        // 更新当前视图索引
        private void setCurPageIndex(int pageIndex)
        {
            // Writes under the key of whichever view is active, so callers that change views must
            // update ActiveView first; ChangeTab does this before calling setCurPageIndex(0).
            TransType type = getCurTransView();
            string key = "PageIndex_" + type.ToString();
            ViewState[key] = pageIndex;
        }

        /// <summary>
        /// The sender tells which pager control fired. Next increments with no upper check: on page
        /// 3 of 3 (index 2) it yields 3, the list is fetched with index 3, and UpdatePager then
        /// stores 2 for later requests. Last reads the value of the final ddlPager item, and
        /// int.Parse throws if that value is not an integer.
        /// </summary>
        protected void ChangePage(object sender, EventArgs e)
        {
            int pageIndex = getCurPageIndex();
            if (sender == btnFirst)
                pageIndex = 0;
            else if (sender == btnPrevious)
            {
                --pageIndex;
                if (pageIndex < 0) pageIndex = 0;
            }
            else if (sender == btnNext)
                ++pageIndex;
            else if (sender == btnLast)
                pageIndex = int.Parse(ddlPager.Items[ddlPager.Items.Count - 1].Value);
            else if (sender == ddlPager)
                pageIndex = int.Parse(ddlPager.SelectedValue);
            setCurPageIndex(pageIndex);
            BindList();
            // Registered against upPager so the scroll-to-top script is sent with the partial
            // update that carries the new page.
            ScriptManager.RegisterStartupScript(upPager, GetType(), "toTop", "$('html,body').animate({scrollTop:0},200);", true);
        }

        /// <summary>
        /// The new size is saved to the profile, so it applies to every view and to later visits;
        /// the index is reset to 0 because the old page number may exceed the page count at the new
        /// size.
        /// </summary>
        protected void PageSizeChanged(object sender, EventArgs e)
        {
            DropDownList ddl = (DropDownList)sender;
            Profile.CommProfile.TransView.PageSize = int.Parse(ddl.SelectedValue);
            setCurPageIndex(0);
            BindList();
        }

        /// <summary>
        /// Maps a client tab id to a view; any other id, including an empty one, throws, which is
        /// why ChangeTab replaces an empty id with "pending" first.
        /// </summary>
        private TransType getTransType(string tabId)
        {
            switch (tabId)
            {
                case "flows":
                    return TransType.AllFlows;
                case "pending":
                    return TransType.Pending;
                case "finished":
                    return TransType.Finished;
            }
            throw new Exception("意外的Tab标签ID：" + tabId);
        }

        /// <summary>
        /// The Finished view always reopens with the default sort from wf.getViewDefaultSort, and
        /// the profile's FinishedSort is replaced only when the field differs, so a stored
        /// direction on the same field is kept. Sort and ActiveView are set before the page reset
        /// and BindList, which read them. Both finders are cleared so search conditions do not
        /// carry over, and DefaultType is saved so the next visit without a tab parameter opens
        /// this view.
        /// </summary>
        protected void ChangeTab(string tabId)
        {
            if (string.IsNullOrEmpty(tabId))
                tabId = "pending";
            TransType type = getTransType(tabId);
            if (type == TransType.Finished)
            {
                TransSort sort = wf.getViewDefaultSort(type);
                ViewState["Sort"] = sort;
                if (sort.SortField != Profile.CommProfile.TransView.FinishedSort.SortField)
                    Profile.CommProfile.TransView.FinishedSort = sort;
            }
            else
                ViewState["Sort"] = getProfileSort(type);
            ViewState["ActiveView"] = type;
            ViewState["FlowFinder"] = null;
            ViewState["TaskFinder"] = null;
            setCurPageIndex(0);
            BindList();
            Profile.CommProfile.TransView.DefaultType = type;
        }

        /// <summary>
        /// Each of the three views has its own sort slot in the profile; any other TransType value
        /// throws.
        /// </summary>
        private TransSort getProfileSort(TransType viewType)
        {
            switch (viewType)
            {
                case TransType.AllFlows:
                    return Profile.CommProfile.TransView.FlowSort;
                case TransType.Pending:
                    return Profile.CommProfile.TransView.PendingSort;
                case TransType.Finished:
                    return Profile.CommProfile.TransView.FinishedSort;
                default:
                    throw new Exception("意外的TransType枚举值：" + viewType.ToString());
            }
        }

        /// <summary>
        /// On the first request, "?sort=default" selects the default sort and anything else the
        /// profile's sort, and the choice is stored in ViewState. On postbacks the stored sort is
        /// reused, so a change made through the Sort command lasts until the tab changes; if
        /// ViewState holds no TransSort, the profile's sort is stored again.
        /// </summary>
        private TransSort getCurrentSort(TransType transType)
        {
            TransSort sort;
            if (!IsPostBack)
            {
                if (Request["sort"] == "default")
                    sort = wf.getViewDefaultSort(transType);
                else
                    sort = getProfileSort(transType);
                ViewState["Sort"] = sort;
            }
            else if (ViewState["Sort"] is TransSort)
                sort = (TransSort)ViewState["Sort"];
            else
            {
                sort = getProfileSort(transType);
                ViewState["Sort"] = sort;
            }
            return sort;
        }

        /// <summary>
        /// Dispatches on the stored view: AllFlows lists flows, while Pending and Finished both
        /// list tasks with the view passed along to select them.
        /// </summary>
        protected void BindList()
        {
            TransType transType = getCurTransView();
            if (transType == TransType.AllFlows)
                BindCurrentFlows();
            else
                BindCurrentTasks(transType);
        }

        protected void BindCurrentFlows()
        {
            // A null finder means no search conditions; FindFlows stores null when nothing was
            // checked and ChangeTab clears it.
            FlowFinder finder = (FlowFinder)ViewState["FlowFinder"];
            TransView view = Profile.CommProfile.TransView;
            TransSort sort = getCurrentSort(TransType.AllFlows);
            int pageIndex = getCurPageIndex();
            int pageCount, totalCount;
            // The out parameters return the page count and total record count, which UpdatePager
            // needs after the rows are built; curUsers passes the owner resolved in Page_Load,
            // which may be a name, a separated list or "All".
            var flows = wf.getUserFlows(ui.UserContext.UserInfo, ui.UserContext.RolePower.SysAdmin, curUsers, finder, view.PageSize, pageIndex, sort, out pageCount, out totalCount);
            // 查询 ‘查看本人事务’ 之外的事务时，只保存对象标识符。
            if (!isMine)
                Session["OthersList"] = flows.ConvertAll<ObjIndex>(flow => new ObjIndex(flow.TempletID, flow.FormID));
            bool hasRecord = totalCount > 0;

            StringBuilder sb = new StringBuilder();
            string dFormat = Time.DateShort, dTimeFormat = Time.NormalShort;
            foreach (FlowInstance flow in flows)
            {
                string imgTag, stateDesc;
                // Each state picks an icon and a state text. Running flows show their current node
                // names, cut by TrimStr to 12, as a link, or plain text when there are none.
                // Finished flows read FinishTime.Value, so a finished flow without a finish time
                // throws here, as does any unknown state.
                switch (flow.State)
                {
                    case FlowState.None:
                        imgTag = "<img src='images/draft.gif' title='尚未提交' />";
                        stateDesc = "尚未提交";
                        break;
                    case FlowState.Running:
                        string nodeNames = wf.getCurrentNodeNames(flow.ID);
                        if (flow.IsExceed)
                        {
                            imgTag = "<img src='images/ing_red.gif' title='已超期，未完成' />";
                            if (string.IsNullOrEmpty(nodeNames))
                                stateDesc = "已超期，未完成";
                            else
                                stateDesc = "<a href='#'>" + Util.TrimStr(nodeNames, 12) + "</a>";
                        }
                        else
                        {
                            imgTag = "<img src='images/ing.gif' title='进行中' />";
                            if (string.IsNullOrEmpty(nodeNames))
                                stateDesc = "进行中";
                            else
                                stateDesc = "<a href='#'>" + Util.TrimStr(nodeNames, 12) + "</a>";
                        }
                        break;
                    case FlowState.Paused:
                        imgTag = "<img src='images/pause.gif' title='已暂停' />";
                        stateDesc = "<a href='#'>暂停</a>";
                        break;
                    case FlowState.Vetoed:
                        imgTag = "<img src='images/veto.gif' title='已否决' />";
                        stateDesc = "<a href='#' class='veto'>已否决</a>";
                        break;
                    case FlowState.Finished:
                        if (flow.IsExceed)
                        {
                            imgTag = "<img src='images/finished_red.gif' title='已完成（超期）' />";
                            stateDesc = "<a href='#' class='exceed'>完成于" + Time.getShortTimeText(flow.FinishTime.Value) + "</a>";
                        }
                        else
                        {
                            imgTag = "<img src='images/finished.gif' title='已完成' />";
                            stateDesc = "<a href='#'>完成于 " + Time.getShortTimeText(flow.FinishTime.Value) + "</a>";
                        }
                        break;
                    default:
                        throw new Exception("意外的FlowState枚举值：" + flow.State.ToString());
                }
                // Vetoed takes precedence over exceeded for the subject link class, so a vetoed
                // flow that is also over time gets only 'veto'.
                string flowClass = "";
                if (flow.State == FlowState.Vetoed)
                    flowClass = " class='veto'";
                else if (flow.IsExceed)
                    flowClass = " class='exceed'";
                // The row carries the flow ID in a flowid attribute, and the subject links to
                // detail.aspx with the template and form ids in flow mode.
                sb.Append("<tr class='dr' flowid='" + flow.ID + "'>" +
                          "<td class='ico'>" + imgTag + "</td>" +
                          "<td class='larger ell'>" +
                          "<a href='detail.aspx?tid=" + flow.TempletID + "&rid=" + flow.FormID + "&mode=flow'" + flowClass + ">" + Util.ToHtml(flow.Subject) + "</a>" +
                          "</td>" +
                          "<td class='ell'>");
                sb.Append(stateDesc);
                sb.Append("</td><td class='ell hide2'>");
                // A flow that has never been started falls back to its BuildTime, and its start
                // cell is marked with the colorText class to tell the two apart.
                DateTime startTime = flow.StartTime ?? flow.BuildTime;
                string startTimeTextForTooltip = Time.getTimeText(startTime, dTimeFormat);
                sb.Append("<span title='" + startTimeTextForTooltip + "'");
                if (flow.StartTime == null)
                    sb.Append(" class='colorText'");
                sb.Append(">" + Time.getShortTimeText(startTime));
                sb.Append("</span></td>" +
                          "<td class='ell hide1'>");
                // 流程进行中时，计算用时使用当前系统时间，已完成的使用完成时间。
                DateTime endTime = (flow.State != FlowState.Running && flow.FinishTime.HasValue) ? flow.FinishTime.Value : DateTime.Now;
                // startedFlow needs a state other than None, a StartTime, and at least one minute
                // elapsed up to endTime. A flow started 30 seconds ago fails this, so its time
                // cells show only a non-breaking space instead of a progress bar or elapsed text.
                bool startedFlow = flow.State != FlowState.None && flow.StartTime != null && (endTime - flow.StartTime.Value >= new TimeSpan(0, 1, 0));
                // With a planned EndTime, the cell shows the plan and a progress bar whose
                // percentage comes from wf.getTimeUsed(start, planned end, endTime). For
                // usedPercent 150 the title reads "<elapsed>，150%", the inner div gets the
                // 'reject' class and its width is capped at 100%; values above 1000 show as
                // ">1000".
                if (flow.EndTime != null)
                {
                    sb.Append("<span title='" + flow.EndTime.Value.ToString(dTimeFormat) + "'>");
                    sb.Append(Time.getShortTimeText(flow.EndTime.Value));
                    sb.Append("</span></td>" +
                            "<td class='opera hide2'>");
                    if (startedFlow)
                    {
                        int usedPercent = wf.getTimeUsed(flow.StartTime.Value, flow.EndTime.Value, endTime);
                        TimeSpan curTimeSpan = endTime - flow.StartTime.Value;
                        string timeSpan = Time.getTimeSpanText(curTimeSpan);
                        string progressbarTitle = timeSpan + "，" + (usedPercent <= 1000 ? usedPercent.ToString() : ">1000") + "%";
                        sb.Append("<div class='progressBar corner' title='" + progressbarTitle + "'><div class='" + (usedPercent < 100 ? "finish" : "reject") + "' style='width:" + Math.Min(usedPercent, 100) + "%'></div></div>" +
                            "<div class='progresstxt'>" + timeSpan + "</div>"
                            );
                    }
                    else
                        sb.Append("&nbsp;");
                }
                else
                {
                    // Without a planned end, the plan cell is left blank and the next cell shows
                    // only the elapsed time, again only when startedFlow holds.
                    sb.Append("&nbsp;</td><td class='hide2'>");
                    if (startedFlow)
                    {
                        TimeSpan timeSpan = endTime - flow.StartTime.Value;
                        sb.Append(Time.getTimeSpanText(timeSpan));
                    }
                    else
                        sb.Append("&nbsp;");
                }
                sb.Append("</td>" +
                          "<td class='opera'>" +
                          "<img src='images/view.gif' title='查看图示化进度' onclick='viewFlow(" + flow.TempletID + "," + flow.FormID + ");' />");
                // FlowOperate is tested as bit flags, and each set bit adds one icon. Finished
                // flows skip this mask and can only get the delete icon, after a separate
                // FlowOperable check for Remove.
                if (flow.State != FlowState.Finished)
                {
                    FlowOperate operability = Power.FlowOperability(flow, ui.UserContext.UserInfo);
                    if ((operability & FlowOperate.Resume) > 0)
                        sb.Append("<img src='images/resume.gif' title='继续运行流程' onclick='operaTran(\"Resume\");' />");
                    if ((operability & FlowOperate.Suspend) > 0)
                        sb.Append("<img src='images/pause.gif' title='暂停' onclick='operaTran(\"Pause\");' />");
                    if ((operability & FlowOperate.Edit) > 0)
                        sb.Append("<img src='images/edit_wf.gif' title='修改' onclick='operaTran(\"Edit\");' />");
                    if ((operability & FlowOperate.Remove) > 0)
                        sb.Append("<img src='images/del_wf.gif' title='删除' onclick='operaTran(\"Delete\");' />");
                }
                else if (Power.FlowOperable(flow, ui.UserContext.UserInfo, FlowOperate.Remove))
                    sb.Append("<img src='images/del_wf.gif' title='删除' onclick='operaTran(\"Delete\");' />");
                sb.Append("</td></tr>");
            }
            // All rows go in as a single LiteralControl, so the markup built above is emitted as
            // is; any text that needs encoding has to be encoded where it is appended.
            ph_my.Controls.Add(new LiteralControl(sb.ToString()));

            // Called after the rows are built; it may still correct the stored page index when the
            // requested page lies beyond the last one.
            UpdatePager(pageCount, pageIndex, totalCount);

            myArea.Visible = hasRecord;
            msg_my.Visible = !hasRecord;
            // On the first request the whole page renders, so the panel is refreshed explicitly
            // only on postbacks.
            if (IsPostBack)
                _flows.Update();
        }

        private void UpdatePager(int pageCount, int pageIndex, int total)
        {
            // Clamps the index into the range 0 to pageCount-1: pageCount 3 with index 5 gives 2.
            // With pageCount 0, Min(5, -1) is -1 and Max(0, -1) is 0, so an empty result stores
            // index 0.
            if (pageIndex < 0 || pageIndex > pageCount - 1)
            {
                pageIndex = Math.Max(0, Math.Min(pageIndex, pageCount - 1));
                setCurPageIndex(pageIndex);
            }
            // The pager bar appears only when there are at least two pages; the controls inside it
            // are updated only in that case.
            PagerBar.Visible = pageCount > 1;
            if (pageCount > 1)
            {
                // First and Previous are disabled on the first page, and Next and Last on the last
                // page. Each disabled button also gets the 'disabled' CSS class, and the class is
                // cleared when the button is enabled again.
                bool enabled = pageIndex != 0;
                btnPrevious.Enabled = enabled;
                btnFirst.Enabled = enabled;
                string cssClass = pageIndex == 0 ? "disabled" : null;
                btnPrevious.CssClass = cssClass;
                btnFirst.CssClass = cssClass;

                enabled = pageIndex < pageCount - 1;
                btnNext.Enabled = enabled;
                btnLast.Enabled = enabled;
                cssClass = pageIndex >= pageCount - 1 ? "disabled" : null;
                btnNext.CssClass = cssClass;
                btnLast.CssClass = cssClass;

                // For page index 1 of 5 with 42 records the label reads "2/5, 共42项", with the
                // separators wrapped in spans for styling.
                lblCount.Text = (pageIndex + 1) + "<span>/</span>" + pageCount.ToString() + "<span>,</span> 共<span>" + total.ToString() + "</span>项";

                ui.GeneratePagerList(ddlPager, pageCount, pageIndex);
                Util.TrySetListValue(ddlPager, pageIndex.ToString());
                Util.TrySetListValue(ddlPagesize, Profile.CommProfile.TransView.PageSize.ToString());
            }
            upPager.Update();
        }

        protected void BindCurrentTasks(TransType transType)
        {
            // Mirrors BindCurrentFlows for tasks: transType is Pending or Finished and is passed
            // to wf.getTasks to select which tasks are listed, and the same page, sort and
            // OthersList handling applies.
            TaskFinder finder = (TaskFinder)ViewState["TaskFinder"];
            TransView view = Profile.CommProfile.TransView;
            TransSort sort = getCurrentSort(transType);
            int pageIndex = getCurPageIndex();
            int pageCount, totalCount;
            var taskInstances = wf.getTasks(ui.UserContext.UserInfo, ui.UserContext.RolePower.SysAdmin, curUsers, finder, transType, view.PageSize, pageIndex, sort, out pageCount, out totalCount);

            if (!isMine)
                Session["OthersList"] = taskInstances.ConvertAll<ObjIndex>(taskInstance => new ObjIndex(taskInstance.TempletID, taskInstance.FormID));
            bool hasRecord = totalCount > 0;

            StringBuilder sb = new StringBuilder();
            string dFormat = Time.DateShort, dTimeFormat = Time.NormalShort;
            foreach (TaskInstance taskInstance in taskInstances)
            {
                string imgTag;
                switch (taskInstance.State)
                {
                    case NodeState.InExec:
                    case NodeState.Free:
                        // Free and InExec share the in-progress icon; exceeded tasks get the red
                        // variant in this case and in every finished state except Abort.
                        imgTag = taskInstance.IsExceed ? "<img src='images/ing_red.gif' title='已超期，未完成' />" : "<img src='images/ing.gif' title='进行中' />";
                        break;
                    case NodeState.Passed:
                        imgTag = "<img src='images/pass" + (taskInstance.IsExceed ? "_red" : "") + ".gif' title='通过" + (taskInstance.IsExceed ? "（超期）" : "") + "' />";
                        break;
                    case NodeState.Rejected:
                        imgTag = "<img src='images/reject" + (taskInstance.IsExceed ? "_red" : "") + ".gif' title='未通过" + (taskInstance.IsExceed ? "（超期）" : "") + "' />";
                        break;
                    case NodeState.Completed:
                        imgTag = "<img src='images/finished" + (taskInstance.IsExceed ? "_red" : "") + ".gif' title='完成" + (taskInstance.IsExceed ? "（超期）" : "") + "' />";
                        break;
                    case NodeState.Abort:
                        imgTag = "<img src='images/abort.gif' title='中止' />";
                        break;
                    default:
                        throw new Exception("意外的NodeState枚举值：" + taskInstance.State.ToString());
                }
                sb.Append("<tr class='dr'><td class='ico'>" + imgTag + "</td><td class='hide2'>");
                StringBuilder senderAndHandover = new StringBuilder();
                // When the flow creator is also the handover user, one link is shown; otherwise it
                // shows "creator / handover". Names are JavaScript-string-encoded inside onclick
                // and HTML-encoded in the link text.
                if (taskInstance.FlowCreator == taskInstance.Handover.UserName)
                    senderAndHandover.Append("<a href='#' onclick='return user(\"" + HttpUtility.JavaScriptStringEncode(taskInstance.Handover.UserName) + "\");'>" + HttpUtility.HtmlEncode(Users.getDisplayName(taskInstance.Handover)) + "</a>");
                else
                    senderAndHandover.Append("<a href='#' onclick='return user(\"" + HttpUtility.JavaScriptStringEncode(taskInstance.FlowCreator) + "\");'>" + HttpUtility.HtmlEncode(Users.getDisplayName(taskInstance.FlowCreator)) + "</a>" +
                        "<span class='seper'>/</span>" + "<a href='#' onclick='return user(\"" + HttpUtility.JavaScriptStringEncode(taskInstance.Handover.UserName) + "\");'>" + HttpUtility.HtmlEncode(Users.getDisplayName(taskInstance.Handover)) + "</a>");
                sb.Append(senderAndHandover.ToString() +
                      "</td>" +
                      "<td class='larger ell'>" +
                      "<a href='detail.aspx?tid=" + taskInstance.TempletID + "&rid=" + taskInstance.FormID + "&mode=flow" + (transType == TransType.Pending ? "&task=" + taskInstance.TaskID : "") + "'" + (taskInstance.IsExceed ? " class='exceed'" : "") + ">" + Util.ToHtml(taskInstance.FlowSubject + "＿" + taskInstance.Node.Name) + "</a></td>" +
                      "<td class='ell hide1'>");
                sb.Append("<span title='" + Time.getTimeText(taskInstance.StartTime, dTimeFormat) + "'>");
                sb.Append(Time.getShortTimeText(taskInstance.StartTime));
                sb.Append("</span>" +
                      "</td>" +
                      "<td class='ell hide1'>");
                // Completed tasks that have a FinishTime measure time up to that moment; all
                // others measure up to now.
                DateTime endTime = (wf.IsCompleted(taskInstance.State) && taskInstance.FinishTime != null) ? taskInstance.FinishTime.Value : DateTime.Now; 
                if (taskInstance.EndTime != null)
                {
                    sb.Append("<span title='" + taskInstance.EndTime.Value.ToString(dTimeFormat) + "'>");
                    sb.Append(Time.getShortTimeText(taskInstance.EndTime.Value));
                    sb.Append("</span>");
                    sb.Append("</td><td class='opera hide2'>");
                    // Same progress bar rules as the flow rows: the width is capped at 100%, the
                    // 'reject' class applies from 100% up, and values above 1000 show as ">1000".
                    int usedPercent = wf.getTimeUsed(taskInstance.StartTime, taskInstance.EndTime.Value, endTime);
                    TimeSpan curTimeSpan = endTime - taskInstance.StartTime;
                    string timeSpan = Time.getTimeSpanText(curTimeSpan);
                    string progressbarTitle = timeSpan + "，" + (usedPercent <= 1000 ? usedPercent.ToString() : ">1000") + "%";
                    sb.Append("<div class='progressBar corner' title='" + progressbarTitle + "'><div class='" + (usedPercent < 100 ? "finish" : "reject") + "' style='width:" + Math.Min(usedPercent, 100) + "%'></div></div>" +
                        "<div class='progresstxt'>" + timeSpan + "</div>"
                        );
                }
                else
                {
                    sb.Append("&nbsp;</td><td class='hide2'>");
                    TimeSpan timeSpan = endTime - taskInstance.StartTime;
                    sb.Append(Time.getTimeSpanText(timeSpan));
                }
                // Completion estimate. With UsePercent, AtLeast is a percentage of executors:
                // ExerCount 10 and AtLeast 60 give base 6, so a PassOrReject task with 2 passed
                // and 1 rejected yields 3/6*100 = 50. Otherwise AtLeast is a head count capped at
                // ExerCount: base 4 with TotalPercent 150 gives 37.5, which rounds away from zero
                // to 38. A base of 0 or less gives 99, and unfinished tasks are capped at 99, so
                // only completed tasks show 100.
                int percent = 100;
                string toolTip = "";
                if (!wf.IsCompleted(taskInstance.State))
                {
                    double base100Percent;
                    if (taskInstance.Node.Coordinate.UsePercent)
                        base100Percent = taskInstance.ExerCount * taskInstance.Node.Coordinate.AtLeast / 100.0;
                    else
                        base100Percent = Math.Min(taskInstance.Node.Coordinate.AtLeast, taskInstance.ExerCount);
                    if (base100Percent <= 0)
                        percent = 99;
                    else
                    {
                        if (taskInstance.Node.TaskType == TaskType.PassOrReject)
                            percent = (int)Math.Round((taskInstance.Passed + taskInstance.Rejected) / base100Percent * 100, MidpointRounding.AwayFromZero);
                        else
                            percent = (int)Math.Round(taskInstance.TotalPercent / base100Percent, MidpointRounding.AwayFromZero);
                        if (percent > 99) percent = 99;
                    }
                    // The tooltip lists only non-zero counts: PassOrReject tasks may show passed
                    // and rejected joined by a full-width comma, and other types show only the
                    // number completed.
                    if (taskInstance.Node.TaskType == TaskType.PassOrReject)
                    {
                        if (taskInstance.Passed > 0)
                            toolTip = taskInstance.Passed.ToString() + "人已通过";
                        if (taskInstance.Rejected > 0)
                            toolTip += (toolTip.Length > 0 ? "，" : "") + taskInstance.Rejected.ToString() + "人未通过";
                    }
                    else
                    {
                        if (taskInstance.Passed > 0)
                            toolTip = taskInstance.Passed.ToString() + "人已完成";
                    }
                }
                // The bar width stops at 97% for 98 or 99, while the text below still shows the
                // real figure, so 99 draws a 97%-wide bar labelled "99%"; 100 and anything up to
                // 97 are drawn as is.
                string realPercent = percent == 100 || percent <= 97 ? percent.ToString() + "%" : "97%";
                sb.Append("</td><td class='opera'><div class='progressBar corner'");
                if (!string.IsNullOrEmpty(toolTip))
                    sb.Append(" title='" + toolTip + "'");
                sb.Append("><div class='finish' style='width:" + realPercent + "'></div></div>" +
                    "<div class='progresstxt'>" + percent + "%</div>"
                    );

                // The task icon passes TaskID to showTask, and the flow icon passes the template
                // and form ids to viewFlow.
                sb.Append("</td>" +
                          "<td class='opera'>" +
                          "<img src='images/task.gif' title='查看任务状态' onclick='showTask(" + taskInstance.TaskID + ");' />" +
                          "<img src='images/view.gif' title='查看流程图示化进度' onclick='viewFlow(" + taskInstance.TempletID + "," + taskInstance.FormID + ");' />" +
                          "</td></tr>");
            }
            ph.Controls.Add(new LiteralControl(sb.ToString()));

            UpdatePager(pageCount, pageIndex, totalCount);

            taskArea.Visible = hasRecord;
            this.msg.Visible = !hasRecord;
            if (IsPostBack)
                _tasks.Update();
        }

        /// <summary>
        /// The boolean is lowercased because ToString gives "True"/"False", which are not
        /// JavaScript literals; the client receives InitFlows(true) when a flow search is active.
        /// </summary>
        protected void FlowsPreRender(object sender, EventArgs e)
        {
            bool hasFinder = ViewState["FlowFinder"] != null;
            ScriptManager.RegisterStartupScript(sender as Control, GetType(), "InitFlows", "InitFlows(" + hasFinder.ToString().ToLower() + ");", true);
        }

        /// <summary>
        /// Same as FlowsPreRender for the task list, keyed on the TaskFinder entry.
        /// </summary>
        protected void TasksPreRender(object sender, EventArgs e)
        {
            bool hasFinder = ViewState["TaskFinder"] != null;
            ScriptManager.RegisterStartupScript(sender as Control, GetType(), "InitTasks", "InitTasks(" + hasFinder.ToString().ToLower() + ");", true);
        }

        /// <summary>
        /// Returns true for every state except Free.
        /// </summary>
        private static bool IsProcessed(NodeState state)
        {
            return state != NodeState.Free;
        }

        /// <summary>
        /// Builds the step list popup for one flow: one dt per task overview with its state line,
        /// followed by a dd listing executors. Only the first task with details starts expanded,
        /// and steps.Show() opens the popup once all entries are added.
        /// </summary>
        protected void ShowTasks(int flowid)
        {
            var ovs = wf.getExecDetails(flowid, true);
            FlowInstance flow = wf.getFlowInstance(flowid);
            foreach (var ov in ovs)
            {
                // True only while nothing has been added to dlSteps yet, so it marks the first
                // overview of this call.
                bool firstTask = dlSteps.Controls.Count == 0;
                Task task = ov.Task;
                HtmlGenericControl p = new HtmlGenericControl("dt");
                int exerCount = task.ExerCount, finished = task.Finished;
                // The executor count is prefixed only for more than three executors: 3 gives an
                // empty prefix and 5 gives "5人。".
                string exerDesc = exerCount <= 3 ? "" : exerCount.ToString() + "人。";
                string description;
                switch (task.State)
                {
                    case NodeState.Free:
                    case NodeState.InExec:
                        // A paused flow shows its unfinished tasks as paused. Otherwise a started
                        // task with some but not all executors done shows "finished of total",
                        // e.g. 2 of 5, and every other unfinished case shows plain in-progress
                        // text.
                        if (flow.State == FlowState.Paused)
                            description = "<img src='images/pause.gif' />" + exerDesc + "暂停";
                        else if (task.State != NodeState.Free && finished > 0 && finished < exerCount)
                            description = "<img src='images/ing" + (task.IsExceed ? "_red" : "") + ".gif' />进行中（" + finished.ToString() + "人完成，共" + exerCount.ToString() + "人）" + (task.IsExceed ? "，已超期" : "");
                        else
                            description = "<img src='images/ing" + (task.IsExceed ? "_red" : "") + ".gif' />" + exerDesc + "进行中" + (task.IsExceed ? "，已超期" : "");
                        break;
                    case NodeState.Passed:
                        description = "<img src='images/pass" + (task.IsExceed ? "_red" : "") + ".gif' />" + exerDesc + Time.getTimeText(task.FinishTime, Time.CN_Short) + "通过" + (task.IsExceed ? "(超期)" : "");
                        break;
                    case NodeState.Rejected:
                        description = "<img src='images/reject" + (task.IsExceed ? "_red" : "") + ".gif' />" + exerDesc + Time.getTimeText(task.FinishTime, Time.CN_Short) + "拒绝" + (task.IsExceed ? "(超期)" : "");
                        // The veto suffix is added only when the flow is vetoed and this task's
                        // node has RejectToVeto set, which ties the veto to the rejecting step.
                        if (flow.State == FlowState.Vetoed && flow.FlowDefine.FindNode(task.NodeID).RejectToVeto)
                            description += "，否决了流程";
                        break;
                    case NodeState.Completed:
                        description = "<img src='images/finished" + (task.IsExceed ? "_red" : "") + ".gif' />" + exerDesc + Time.getTimeText(task.FinishTime, Time.CN_Short) + "完成" + (task.IsExceed ? "(超期)" : "");
                        break;
                    case NodeState.Abort:
                        description = "<img src='images/abort.gif' />" + exerDesc + Time.getTimeText(task.FinishTime, Time.CN_Short) + "中止";
                        break;
                    default:
                        throw new Exception("意外的NodeState枚举值：" + task.State.ToString());
                }
                bool hasDetails = ov.FirstPart.Count > 0 || ov.LastPart.Count > 0;
                // The minus icon marks the first task when it has details; every other entry gets
                // the plus icon, matching the hidden dd set below.
                string expandIco = (firstTask && hasDetails) ? "<img src='images/tree/minus.gif' class='collapse' />" : "<img src='images/tree/plus.gif' class='collapse' />";
                p.InnerHtml = expandIco +
                              "<a href='#' onclick='return showTask(" + task.ID.ToString() + ");' title='点击查看任务详情'>" + Util.ToHtml(task.NodeName) + "</a>" +
                              "<span class='state'>" + description + "</span>";
                dlSteps.Controls.Add(p);
                if (hasDetails)
                {
                    HtmlGenericControl d = new HtmlGenericControl("dd");
                    if (!firstTask)
                        d.Style["display"] = "none";
                    HtmlGenericControl ul = new HtmlGenericControl("ul");
                    ul.Attributes["title"] = "点击用户名与其沟通";
                    bool taskCompleted = wf.IsCompleted(task.State);
                    addDetails(ul, ov.FirstPart, taskCompleted);
                    // An ellipsis row sits between the first and last executor groups when
                    // together they hold fewer entries than ExerCount; for example, 3 plus 3 shown
                    // out of 20 executors.
                    if (ov.FirstPart.Count + ov.LastPart.Count < task.ExerCount)
                        ul.Controls.Add(new LiteralControl("<li>……</li>"));
                    addDetails(ul, ov.LastPart, taskCompleted);
                    d.Controls.Add(ul);
                    dlSteps.Controls.Add(d);
                }
                else if (task.ExerCount > 0)
                {
                    // A task with executors but no returned details still gets a hidden dd holding
                    // only an ellipsis, so each task entry can be expanded.
                    HtmlGenericControl d = new HtmlGenericControl("dd");
                    d.Style["display"] = "none";
                    d.Controls.Add(new LiteralControl("<ul><li>……</li></ul>"));
                    dlSteps.Controls.Add(d);
                }
            }
            steps.Show();
        }

        /// <summary>
        /// Appends one li per executor and skips entries with an empty user name. A Free executor
        /// reads "未处理" when the task is already completed and "待办" when it is still open, and
        /// InExec shows the executor's own percentage. An opinion, when present, goes into a hidden
        /// span next to a bubble icon.
        /// </summary>
        private void addDetails(HtmlGenericControl ul, List<UserExecStatus> status, bool taskCompleted)
        {
            foreach (UserExecStatus exec in status)
            {
                if (string.IsNullOrEmpty(exec.UserName))
                    continue;
                HtmlGenericControl li = new HtmlGenericControl("li");
                string statusDesc;
                switch (exec.ExecStatus)
                {
                    case NodeState.Free:
                        statusDesc = "<img src='images/" + (exec.IsExceed ? "ing_red" : "ing") + ".gif' />" + (taskCompleted ? "未处理" : "待办");
                        break;
                    case NodeState.InExec:
                        statusDesc = "<img src='images/partially" + (exec.IsExceed ? "_red" : "") + ".gif' />已完成 " + exec.Percent + "%";
                        break;
                    case NodeState.Passed:
                        statusDesc = "<img src='images/pass" + (exec.IsExceed ? "_red" : "") + ".gif' />" + (exec.ExecTime == null ? "" : Time.getShortTimeText(exec.ExecTime.Value)) + "通过" + (exec.IsExceed ? "(超期)" : "");
                        break;
                    case NodeState.Rejected:
                        statusDesc = "<img src='images/reject" + (exec.IsExceed ? "_red" : "") + ".gif' />" + (exec.ExecTime == null ? "" : Time.getShortTimeText(exec.ExecTime.Value)) + "拒绝" + (exec.IsExceed ? "(超期处理)" : "");
                        break;
                    case NodeState.Completed:
                        statusDesc = "<img src='images/finished" + (exec.IsExceed ? "_red" : "") + ".gif' />" + (exec.ExecTime == null ? "" : Time.getShortTimeText(exec.ExecTime.Value)) + "完成" + (exec.IsExceed ? "(超期)" : "");
                        break;
                    default:
                        throw new Exception("意外的NodeState枚举值：" + exec.ExecStatus.ToString());
                }
                string description = "<a href='#' onclick='return user(\"" + HttpUtility.JavaScriptStringEncode(exec.UserName) + "\");'>" + HttpUtility.HtmlEncode(Users.getDisplayName(exec.UserName)) + "</a><span class='state'>" + statusDesc + "</span>";
                if (!string.IsNullOrEmpty(exec.Opinion))
                    description += " <img src='images/bubble.gif' title='点击查看处理意见' class='pointer' /><span class='hide'>" + Util.ToHtml(exec.Opinion) + "</span>";
                li.InnerHtml = description;
                ul.Controls.Add(li);
            }
        }

        /// <summary>
        /// Fills the single-task popup: a state summary in ulOv, the executor list in ulExers, and
        /// the search box only when the executor list is cut short. step.Show() runs last, after
        /// the title is set.
        /// </summary>
        protected void ShowTask(int taskid)
        {
            TaskOverView ov = wf.getTaskDetail(taskid);
            Task task = ov.Task;
            // Uses the Chinese date format from Time for the finished states; the in-progress
            // states do not use this text.
            string time = Time.getTimeText(task.FinishTime, Time.CN_Date);
            StringBuilder sb_ov = new StringBuilder("<li>任务状态：");
            switch (task.State)
            {
                case NodeState.Free:
                case NodeState.InExec:
                    sb_ov.Append("<img src='images/ing" + (task.IsExceed ? "_red" : "") + ".gif' />进行中" + (task.IsExceed ? "，已超期" : ""));
                    break;
                case NodeState.Passed:
                    sb_ov.Append("<img src='images/pass" + (task.IsExceed ? "_red" : "") + ".gif' />" + time + "通过" + (task.IsExceed ? "(超期)" : ""));
                    break;
                case NodeState.Rejected:
                    sb_ov.Append("<img src='images/reject" + (task.IsExceed ? "_red" : "") + ".gif' />" + time + "拒绝" + (task.IsExceed ? "(超期)" : ""));
                    break;
                case NodeState.Completed:
                    sb_ov.Append("<img src='images/finished" + (task.IsExceed ? "_red" : "") + ".gif' />" + time + "完成" + (task.IsExceed ? "(超期)" : ""));
                    break;
                case NodeState.Abort:
                    sb_ov.Append("<img src='images/abort.gif' />" + time + "中止");
                    break;
                default:
                    throw new Exception("意外的NodeState枚举值：" + task.State.ToString());
            }
            sb_ov.AppendLine("</li>");
            int exerCount = task.ExerCount;
            sb_ov.AppendLine("<li>执行人数： " + exerCount.ToString() + "人");
            // The handled count is added only for InExec tasks with at least one finished
            // executor.
            if (task.Finished > 0 && task.State == NodeState.InExec)
                sb_ov.Append("（" + task.Finished.ToString() + "人已处理）");
            sb_ov.Append("</li>");
            bool sameFlowCreator = false;
            // The flow is needed for the creator line and the node definition, so a missing flow
            // throws instead of rendering a partial summary.
            FlowInstance flow = wf.getFlowInstance(task.FlowID);
            if (flow == null)
                throw new Exception("意外错误：流程已被删除！");
            // In the task views, when the handover user is the creator and the task started at the
            // flow's own start time, the two lines merge into one "发起人/交办人" line. In the AllFlows
            // view no creator line is written and the label stays "交办人".
            if (getCurTransView() != TransType.AllFlows)
            {
                string creator = flow.Creator.UserName;
                if (task.Handover.UserName == creator && flow.StartTime == task.StartTime)
                    sameFlowCreator = true;
                if (!sameFlowCreator)
                    sb_ov.AppendLine("<li>发起人： <a href='#' onclick='return user(\"" + HttpUtility.JavaScriptStringEncode(creator) + "\");'>" + HttpUtility.HtmlEncode(Users.getDisplayName(creator)) + "</a>，" + Time.getTimeText(flow.StartTime) + "</li>");
            }
            sb_ov.AppendLine("<li>" + (!sameFlowCreator ? "交办人" : "发起人/交办人") + "： <a href='#' onclick='return user(\"" + HttpUtility.JavaScriptStringEncode(task.Handover.UserName) + "\");'>" + HttpUtility.HtmlEncode(Users.getDisplayName(task.Handover.UserName)) + "</a>，" + Time.getTimeText(task.StartTime) + "</li>");
            if (task.EndTime != null)
                sb_ov.AppendLine("<li>计划完成时间： " + Time.getTimeText(task.EndTime) + "</li>");
            FlowNode node = flow.FlowDefine.FindNode(task.NodeID);
            // The breakdown bar appears only for tasks with more than one executor; for
            // PassOrReject nodes the pass count is Finished minus Rejected.
            if (task.ExerCount > 1)
            {
                sb_ov.AppendLine("<li class='mtop_s'>处理情况： <div class='progressBar corner' title='共" + exerCount + "名执行人'>");
                if (node.TaskType == TaskType.PassOrReject)
                {
                    int passCount = task.Finished - task.Rejected;
                    int rejCount = task.Rejected;
                    int pass = Util.Percent(passCount, exerCount);
                    // When the passed and rejected counts add up to all executors, the reject
                    // width is 100 minus the pass width, so the two widths always total 100
                    // whatever Util.Percent rounds to. The label shows "pass+rej" only when both
                    // are non-zero, otherwise their sum.
                    int rej = (passCount + rejCount != exerCount) ? Util.Percent(rejCount, exerCount) : (100 - pass);
                    string label = (pass == 0 || rej == 0) ? (pass + rej).ToString() : (pass + "+" + rej);
                    sb_ov.Append("<div class='pass' style='width:" + pass + "%' title='" + passCount + "人" + node.PassText + "'></div>" +
                        "<div class='reject' style='width:" + rej + "%' title='" + rejCount + "人" + node.RejectText + "'></div>" +
                        "</div>" + label + "%");
                }
                else
                {
                    int finishedCount = Util.Percent(task.Finished, exerCount);
                    sb_ov.Append("<div class='finish' style='width:" + finishedCount + "%' title='" + task.Finished + "人" + node.PassText + "'></div>" +
                        "</div>" + finishedCount + "%");
                }
                sb_ov.AppendLine("</li>");
            }
            // The time-used line appears for every state except Completed, provided a planned end
            // exists. Its bar follows the same cap, class and ">1000" rules as the list rows.
            if (task.State != NodeState.Completed && task.EndTime != null)
            {
                // 此刻*不*考虑是否超期。
                int usedPercent = wf.getTimeUsed(task.StartTime, task.EndTime.Value, (wf.IsCompleted(task.State) && task.FinishTime != null) ? task.FinishTime.Value : DateTime.Now);
                sb_ov.Append("<li class='mtop_s'>已用时间： <div class='progressBar corner'><div class='" + (usedPercent < 100 ? "finish" : "reject") + "' style='width:" + Math.Min(usedPercent, 100) + "%'></div></div>" +
                    (usedPercent <= 1000 ? usedPercent.ToString() : ">1000") + "%</li>"
                    );
            }
            ulOv.InnerHtml = sb_ov.ToString();

            bool hasDetails = ov.FirstPart.Count > 0 || ov.LastPart.Count > 0;
            // hasMore compares the returned executors with ExerCount. It shows the search box and
            // registers setAc with the task ID, so that executors not in the list can be found
            // through the FindExer command.
            bool hasMore = ov.FirstPart.Count + ov.LastPart.Count < exerCount;
            noExer.Visible = !hasDetails;
            ulExers.Visible = hasDetails;
            findDiv.Visible = hasMore;
            if (hasDetails)
            {
                bool taskCompleted = wf.IsCompleted(task.State);
                addDetails(ulExers, ov.FirstPart, taskCompleted);
                if (hasMore)
                    ulExers.Controls.Add(new LiteralControl("<li>……</li>"));
                addDetails(ulExers, ov.LastPart, taskCompleted);
            }
            if (findDiv.Visible)
                step.RegisterScript("setAc(" + task.ID.ToString() + ");");
            step.Title = task.FlowSubject + "＿" + task.NodeName;
            step.Show();
        }

        /// <summary>
        /// Replaces the executor list of the open task popup with search results.
        /// wf.findExecDetails returns either a plain list of matches or a full TaskOverView, and
        /// any other result type throws.
        /// </summary>
        private void FindExer(int taskid, string keyWord)
        {
            if (!string.IsNullOrEmpty(keyWord))
                keyWord = keyWord.Trim();
            object findResult = wf.findExecDetails(taskid, keyWord);
            ulExers.Controls.Clear();
            bool showResult;
            if (findResult is List<UserExecStatus>)
            {
                List<UserExecStatus> result = (List<UserExecStatus>)findResult;
                showResult = result.Count > 0;
                // Plain match lists pass true for taskCompleted, so Free executors in search
                // results always read "未处理" whatever the task's real state.
                addDetails(ulExers, result, true);
            }
            else if (findResult is TaskOverView)
            {
                TaskOverView ov = (TaskOverView)findResult;
                showResult = ov.FirstPart.Count > 0 || ov.LastPart.Count > 0;
                bool hasMore = ov.FirstPart.Count + ov.LastPart.Count < ov.Task.ExerCount;
                if (showResult)
                {
                    bool taskCompleted = wf.IsCompleted(ov.Task.State);
                    addDetails(ulExers, ov.FirstPart, taskCompleted);
                    if (hasMore)
                        ulExers.Controls.Add(new LiteralControl("<li>……</li>"));
                    addDetails(ulExers, ov.LastPart, taskCompleted);
                }
            }
            else
                throw new Exception("错误：意外的wf.findExecDetails返回类型！");
            noExer.Visible = !showResult;
            ulExers.Visible = showResult;
            // The script is registered against upExers so processOpn re-processes the replaced
            // list after the partial update; Update is called because the list changed outside a
            // normal bind.
            ScriptManager.RegisterStartupScript(upExers, GetType(), "initOpn", "processOpn('#" + ulExers.ClientID + "');", true);
            upExers.Update();
        }

        /// <summary>
        /// Commands arrive as "name|argument", e.g. "ShowTask|42", "FindExer|42:li",
        /// "Sort|SendTime" or "Resume|17". The string must split into exactly two parts; an
        /// argument containing '|' gives three and ends in the exception at the bottom. Each
        /// handled case returns, so reaching the final throw means the format was wrong.
        /// </summary>
        protected void ExeOpera(object sender, EventArgs e)
        {
            string tran = Request.Form[postEventArgumentID];
            string[] cmd = tran.Split('|');
            if (cmd.Length == 2)
            {
                string cmdArg = cmd[1];
                switch (cmd[0])
                {
                    case "ShowCurrent":
                        int flowid;
                        if (!int.TryParse(cmdArg, out flowid))
                            throw new Exception("意外错误：参数丢失。");
                        ShowTasks(flowid);
                        return;
                    case "ShowTask":
                        int taskid;
                        if (!int.TryParse(cmdArg, out taskid))
                            throw new Exception("意外错误：参数丢失。");
                        ShowTask(taskid);
                        return;
                    case "ChangeTab":
                        ChangeTab(cmdArg);
                        return;
                    case "FindExer":
                        // Splits at the first colon only, so "42:a:b" searches task 42 for "a:b";
                        // a missing colon or a non-numeric task id throws.
                        int index = cmdArg.IndexOf(":");
                        if (index == -1)
                            throw new Exception("意外错误：参数丢失。");
                        string taskidDesc = cmdArg.Substring(0, index);
                        string keyWord = cmdArg.Substring(index + 1);
                        if (!int.TryParse(taskidDesc, out taskid))
                            throw new Exception("意外错误：参数丢失。");
                        FindExer(taskid, keyWord);
                        return;
                    case "Sort":
                        TransType viewType = getCurTransView();
                        // Enum.Parse throws on a name that is not a TransSortField. Choosing the
                        // current field again flips its direction; a new field starts descending
                        // when its name contains "Time" (except SendTime) and ascending otherwise.
                        TransSortField sortField = (TransSortField)Enum.Parse(typeof(TransSortField), cmdArg);
                        TransSort currentSort = getCurrentSort(viewType);
                        if (currentSort.SortField == sortField)
                            currentSort.SortDirection = currentSort.SortDirection == SortDirection.Ascending ? SortDirection.Descending : SortDirection.Ascending;
                        else
                        {
                            currentSort.SortField = sortField;
                            currentSort.SortDirection = cmdArg.Contains("Time") && sortField != TransSortField.SendTime ? SortDirection.Descending : SortDirection.Ascending;
                        }
                        // The changed sort is written back to ViewState and to the profile slot
                        // for the view; any view other than AllFlows and Finished is saved as
                        // PendingSort.
                        ViewState["Sort"] = currentSort;
                        if (viewType == TransType.AllFlows)
                            Profile.CommProfile.TransView.FlowSort = currentSort;
                        else if (viewType == TransType.Finished)
                            Profile.CommProfile.TransView.FinishedSort = currentSort;
                        else
                            Profile.CommProfile.TransView.PendingSort = currentSort;
                        setCurPageIndex(0);
                        BindList();
                        return;
                    default:
                        // Any other command name must be a FlowOperate member name; Enum.IsDefined
                        // with a string checks names only, so "3|17" is rejected. Edit redirects
                        // to edit.aspx using the template and record ids from wf.getFormIndex;
                        // every other operation calls wf.OperaFlow with the current user and then
                        // rebinds the list.
                        if (!Enum.IsDefined(typeof(FlowOperate), cmd[0]))
                            throw new Exception("意外的参数。");
                        FlowOperate operate = (FlowOperate)Enum.Parse(typeof(FlowOperate), cmd[0]);
                        if (!int.TryParse(cmdArg, out flowid))
                            throw new Exception("意外错误：参数丢失。");
                        if (operate == FlowOperate.Edit)
                        {
                            ObjIndex objIndex = wf.getFormIndex(flowid);
                            Response.Redirect("edit.aspx?mode=flow&tid=" + objIndex.TempletID.ToString() + "&rid=" + objIndex.RecordID.ToString());
                        }
                        else
                        {
                            wf.OperaFlow(flowid, operate, ui.UserContext.UserInfo);
                            BindList();
                        }
                        return;
                }
            }
            throw new Exception("意外错误：参数丢失。");
        }

        protected void ViewUserTrans(object sender, EventArgs e)
        {
            // "All users" redirects at once with user=All and the chosen tab, with no names to
            // check.
            if (rbAll.Checked)
            {
                Response.Redirect("trans.aspx?user=All&tab=" + rblTypes.SelectedValue);
                return;
            }
            string usernames = tbUser.Value.Trim();
            if (string.IsNullOrEmpty(usernames))
                throw new Exception("请输入有效的用户名！");
            // Uses the same separators as Page_Load, so the multi-user count check there agrees
            // with this split. Every name must pass TaskViewable, and the first one that fails
            // throws with that name.
            string[] names = usernames.Split(";；,，、".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            foreach (string username in names)
            {
                UserInfo user = Users.getUserInfo(username, true);
                if (!Power.TaskViewable(ui.UserContext.UserInfo, ui.UserContext.RolePower.SysAdmin, user))
                    throw new Exception("您无权查看“" + username + "”的事务！");
            }
            // The redirect carries the trimmed input URL-encoded with its separators intact, and
            // Page_Load splits it again on the next request.
            Response.Redirect("trans.aspx?user=" + Server.UrlEncode(usernames) + "&tab=" + rblTypes.SelectedValue);
        }

        /// <summary>
        /// Builds a FlowFinder from the checked conditions only, stores it in ViewState for later
        /// pages and sorts, resets to the first page, rebinds the flow list and closes the search
        /// popup.
        /// </summary>
        protected void FindFlows(object sender, EventArgs e)
        {
            FlowFinder finder = new FlowFinder();
            int templetId;
            // 存在模板ID
            if (cbType.Checked && int.TryParse(ddlType.SelectedValue, out templetId))
            {
                finder.TempletID = templetId;
                if (cbCond.Checked)
                {
                    // The condition filter comes from Session under "FlowFilter_<template id>" and
                    // must belong to the same template; a missing or mismatched entry throws, as
                    // does an expired session.
                    Filter filter = (Filter)Session["FlowFilter_" + templetId.ToString()];
                    if (filter == null || filter.TempletID != templetId)
                        throw new Exception("勾选了筛选条件，但尚未设置条件（或会话已过期）！");
                    finder.Filter = filter;
                }
            }
            if (cbState.Checked)
                finder.State = (FlowState)Enum.Parse(typeof(FlowState), ddlState.SelectedValue);
            if (cbExceed.Checked)
                finder.IsExceed = bool.Parse(rblExceed.SelectedValue);
            if (cbSubject.Checked)
                finder.SubjectKey = tbSubject.Text.Trim();
            if (cbTime.Checked)
            {
                finder.TimeCondition = (WorkFlowTime)Enum.Parse(typeof(WorkFlowTime), ddlTime.SelectedValue);
                if (rbInput.Checked)
                {
                    string strTime1 = tbTime1.Text.Trim(), strTime2 = tbTime2.Text.Trim();
                    // In typed-date mode a blank start becomes Time.MinTime and a blank end
                    // becomes Time.MaxTime, so one bound alone gives an open-ended range; text
                    // that does not parse throws.
                    if (strTime1 == "")
                        finder.StartTime = Time.MinTime;
                    else
                    {
                        DateTime time1;
                        if (!DateTime.TryParse(strTime1, out time1))
                            throw new Exception("条件中输入的日期值无效！");
                        finder.StartTime = time1;
                    }
                    if (strTime2 == "")
                        finder.EndTime = Time.MaxTime;
                    else
                    {
                        DateTime time2;
                        if (!DateTime.TryParse(strTime2, out time2))
                            throw new Exception("条件中输入的日期无效！");
                        finder.EndTime = time2;
                    }
                }
                else
                {
                    // In select mode the range covers the chosen unit up to its last second. A
                    // year alone runs from its first instant to one second before the next year,
                    // and a month ends one second before the next month. A day is clamped to the
                    // month's length, so day 31 with month 2 of a leap year becomes 29.
                    int year = int.Parse(ddly.SelectedValue);
                    if (ddlm.SelectedValue == "")
                    {
                        finder.StartTime = new DateTime(year, 1, 1);
                        finder.EndTime = new DateTime(year + 1, 1, 1).AddSeconds(-1);
                    }
                    else
                    {
                        int month = int.Parse(ddlm.SelectedValue);
                        if (ddld.SelectedValue == "")
                        {
                            finder.StartTime = new DateTime(year, month, 1);
                            finder.EndTime = new DateTime(year, month, 1).AddMonths(1).AddSeconds(-1);
                        }
                        else
                        {
                            int day = Math.Min(int.Parse(ddld.SelectedValue), DateTime.DaysInMonth(year, month));
                            finder.StartTime = new DateTime(year, month, day);
                            finder.EndTime = new DateTime(year, month, day).AddDays(1).AddSeconds(-1);
                        }
                    }
                }
            }
            // With no condition set the finder becomes null, which lists everything and makes
            // FlowsPreRender send false. A filter alone cannot exist here, because it is set only
            // together with TempletID.
            if (finder.TempletID == null && finder.State == null && finder.IsExceed == null && finder.TimeCondition == null && string.IsNullOrEmpty(finder.SubjectKey))
                finder = null;
            ViewState["FlowFinder"] = finder;
            setCurPageIndex(0);
            BindCurrentFlows();
            findFlows.Hide();
        }

        /// <summary>
        /// Same structure as FindFlows, but works on the current task view, reads filters from
        /// "TaskFilter_&lt;template id&gt;" and adds a user condition.
        /// </summary>
        protected void FindTasks(object sender, EventArgs e)
        {
            TransType transType = getCurTransView();
            TaskFinder finder = new TaskFinder();
            int templetId;
            // 存在模板ID
            if (cbType_Tasks.Checked && int.TryParse(ddlType_Tasks.SelectedValue, out templetId))
            {
                finder.TempletID = templetId;
                if (cbCond_Tasks.Checked)
                {
                    Filter filter = (Filter)Session["TaskFilter_" + templetId.ToString()];
                    if (filter == null || filter.TempletID != templetId)
                        throw new Exception("勾选了筛选条件，但尚未设置条件（或会话已过期）！");
                    finder.Filter = filter;
                }
            }
            // The state condition is applied only in the Finished view; in Pending the checkbox is
            // ignored.
            if (cbState_Tasks.Checked && transType == TransType.Finished)
                finder.State = (NodeState)Enum.Parse(typeof(NodeState), ddlState_Tasks.SelectedValue);
            if (cbExceed_Tasks.Checked)
                finder.IsExceed = bool.Parse(rblExceed_Tasks.SelectedValue);
            if (cbSubject_Tasks.Checked)
                finder.SubjectKey = tbSubject_Tasks.Text.Trim();
            if (cbTime_Tasks.Checked)
            {
                finder.TimeCondition = (WorkFlowTime)Enum.Parse(typeof(WorkFlowTime), ddlTime_Tasks.SelectedValue);
                if (rbInput_Tasks.Checked)
                {
                    string strTime1 = tbTime1_Tasks.Text.Trim(), strTime2 = tbTime2_Tasks.Text.Trim();
                    if (strTime1 == "")
                        finder.StartTime = Time.MinTime;
                    else
                    {
                        DateTime time1;
                        if (!DateTime.TryParse(strTime1, out time1))
                            throw new Exception("条件中输入的日期值无效！");
                        finder.StartTime = time1;
                    }
                    if (strTime2 == "")
                        finder.EndTime = Time.MaxTime;
                    else
                    {
                        DateTime time2;
                        if (!DateTime.TryParse(strTime2, out time2))
                            throw new Exception("条件中输入的日期无效！");
                        finder.EndTime = time2;
                    }
                }
                else
                {
                    int year = int.Parse(ddly_Tasks.SelectedValue);
                    if (ddlm_Tasks.SelectedValue == "")
                    {
                        finder.StartTime = new DateTime(year, 1, 1);
                        finder.EndTime = new DateTime(year + 1, 1, 1).AddSeconds(-1);
                    }
                    else
                    {
                        int month = int.Parse(ddlm_Tasks.SelectedValue);
                        if (ddld_Tasks.SelectedValue == "")
                        {
                            finder.StartTime = new DateTime(year, month, 1);
                            finder.EndTime = new DateTime(year, month, 1).AddMonths(1).AddSeconds(-1);
                        }
                        else
                        {
                            int day = Math.Min(int.Parse(ddld_Tasks.SelectedValue), DateTime.DaysInMonth(year, month));
                            finder.StartTime = new DateTime(year, month, day);
                            finder.EndTime = new DateTime(year, month, day).AddDays(1).AddSeconds(-1);
                        }
                    }
                }
            }
            // When the user condition is checked, text is required and is passed on unsplit
            // together with the selected WorkFlowUser mode.
            if (cbUsers.Checked)
            {
                string users = tbUsers.Text.Trim();
                if (users == "")
                    throw new Exception("请输入用户名作为查找条件！");
                finder.UserCondition = (WorkFlowUser)Enum.Parse(typeof(WorkFlowUser), ddlUsers.SelectedValue);
                finder.Users = users;
            }
            // Null when no condition is set, just as in FindFlows, with UserCondition also counted
            // here.
            if (finder.TempletID == null && finder.State == null && finder.IsExceed == null && finder.TimeCondition == null && string.IsNullOrEmpty(finder.SubjectKey) && finder.UserCondition == null)
                finder = null;
            ViewState["TaskFinder"] = finder;
            setCurPageIndex(0);
            BindCurrentTasks(transType);
            findTasks.Hide();
        }

        #region ' Web 窗体设计器生成的代码 '
       
        /// <summary>
        /// 获取应用程序的强类型 ApplicationInstance。
        /// </summary>
        new protected ASP.global_asax ApplicationInstance
        {
            // Casts the base ApplicationInstance to the type generated for global.asax.
            get { return (ASP.global_asax)(Context.ApplicationInstance); }
        }

        /// <summary>
        /// 获取配置文件服务的类型强类型包装器。
        /// </summary>
        protected global::ProfileCommon Profile
        {
            // Every Profile.CommProfile.TransView read and write in this class goes through this
            // cast of Context.Profile.
            get { return (global::ProfileCommon)(Context.Profile); }
        }
        #endregion
    }
}
