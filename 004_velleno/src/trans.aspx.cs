/*
 * Lists workflow items for the session user or for other users in three views: flows the user
 * started, pending tasks and finished tasks. It also offers paging, sorting, search dialogs, a
 * per-flow step view, a per-task detail popup, task transfer and recurring plans. Page_Load works
 * out whose items to show, picks the view and calls BindList. BindList hands off to
 * BindCurrentFlows or BindCurrentTasks, which build table rows as HTML and then call UpdatePager.
 * UpdatePager keeps the page index in range and saves a TransViewState in the session, which
 * Page_Load restores when the same "v" query value comes back. Most client actions post back
 * through ExeOpera as "command|param". Handlers share ViewState keys such as ActiveView,
 * PageIndex_<view>, Sort, FlowFinder, TaskFinder, InSearch, OnlyTid and planid.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Xml.Linq;
using System.Text;
using System.Collections.Generic;
using System.Configuration.Provider;
using System.Linq;
using System.Web.Profile;
using System.Web.Services;
using velleno.Model;
using velleno.Utility;

namespace velleno
{
  /// <summary>
  /// Header包含浏览工作类型的Tab标签，列表，分页条，查找类别对话框。
  ///     1. 当前用户办理中的
  ///     2. 当前用户已完成的
  ///     3. 当前用户起草的
  /// </summary>
  public partial class trans : MyPage, System.Web.SessionState.IRequiresSessionState
  {
    /// <summary>
    /// 当前显示的用户名。
    /// </summary>
    private string curUsers;
    /// <summary>
    /// 当前显示的用户名为当前会话用户。
    /// </summary>
    private bool isMine;

    #region 事件和方法

    protected void Page_Load(object sender, EventArgs e)
    {
      // The "user" query value may be absent, the literal "All", a list of names separated by
      // Comm.SplitChrs, or a single user name, and each case is handled below.
      curUsers = Request["user"];
      UserInfo me = ui.My.UserInfo;
      // The page counts as the user's own when no user was requested or when the requested name
      // matches the session user through Users.Is.
      isMine = string.IsNullOrEmpty(curUsers) || Users.Is(curUsers, me);
      // For the user's own view curUsers is replaced by the concrete user name, so the list
      // queries later on always receive a name and never an empty value.
      if (isMine)
        curUsers = me.UserName;
      else if ("All".Equals(curUsers, StringComparison.OrdinalIgnoreCase))
      {
        flowsText.InnerText = "所有事务";
        Title = "所有事务";
      }
      else if (curUsers.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries).Length > 1)
      {
        flowsText.InnerText = "指定用户的事务";
        Title = "指定用户的事务";
      }
      else
      {
        // Single quotes are stripped from the requested name before the lookup. An ID below 1 is
        // treated as "user not found".
        UserInfo u = Users.getUserInfo(curUsers.Replace("'", ""), true);
        if (u.ID < 1)
          ToShowMsg("用户\"" + Util.ToHtml(curUsers) + "\"不存在！", PromptType.Alert);

        // The title and heading use the looked-up user's display name, not the raw query value.
        string dn = Users.getDisplayName(u);
        flowsText.InnerText = dn + "发起的事务";
        Title = dn + "的事务";

        // Another user's items may be shown only when the session user has an adminable flow or
        // Power.TaskViewable allows it. The SysAdmin flag is passed along to that check.
        if (!ui.HasAdminableFlow() && !Power.TaskViewable(me, ui.My.RolePower.SysAdmin, u))
          ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
      }

      // Everything in this block runs only on the first GET. Postbacks rely on what was stored in
      // ViewState here.
      if (!IsPostBack)
      {
        // Both cache headers are set so the browser does not keep a stored copy of the list and
        // fetches it again.
        Response.Cache.SetCacheability(HttpCacheability.NoCache);
        Response.Cache.SetNoStore();

        if (!Sys.WorkFlow.Enabled)
          ToShowMsg("系统已禁用工作流功能！", PromptType.Alert);

        // The "new flow" and "plan" buttons follow the user's start right and wf.Planable
        // respectively.
        addFlow.Visible = ui.My.FlowStartable;
        btnPlan.Visible = wf.Planable(me.UserName);

        //查看其他用户
        ui.SetVisible(
          ((Sys.WorkFlow.ViewableUsers != Colleague.None)
            || ui.HasAdminableFlow()),
          viewOther, toView);

        // A saved page state is reused only when its Ver equals the "v" query value. Without a
        // match the view comes from the "tab" query value or the profile default.
        TransViewState state = Session["PageState_Trans"] as TransViewState;
        TransType targetView;
        if (state != null && state.Ver == Request["v"])
        {
          targetView = state.TransType;
          // The saved finder is put back under the ViewState key that matches its type: FlowFinder
          // only for the Flow view, TaskFinder otherwise.
          if (targetView == TransType.Flow && state.Finder is FlowFinder)
            this.ViewState["FlowFinder"] = (FlowFinder)state.Finder;
          else if (state.Finder is TaskFinder)
            this.ViewState["TaskFinder"] = (TaskFinder)state.Finder;

          this.setCurPageIndex(state.PageIndex);
          // CheckedTid is a boxed value. The "is int" test both checks that it is present and
          // checks its type before the cast inside the script text.
          if (state.CheckedTid is int)
          {
            ScriptManager.RegisterStartupScript(this, GetType(), Util.RanCode(3),
              "setTypeBtn(" + (int)state.CheckedTid + ");", true);
          }
          // The InSearch key is only set or cleared, never given false. Other methods test it with
          // "!= null".
          if (state.InSearch)
            this.ViewState["InSearch"] = true;
        }
        else
        {
          // Only the three known tab ids reach getTransType, which throws on any other id. An
          // unknown or missing tab falls back to the profile default.
          string scin = Request["tab"];
          if (Util.Is(scin, "flows", "pending", "finished"))
            targetView = getTransType(scin);
          else
            targetView = Profile.CommProfile.TransView.DefaultType;
        }
        // ActiveView must be stored before BindList, because BindList, getCurPageIndex and
        // UpdatePager all read the view from ViewState.
        this.ViewState["ActiveView"] = targetView;

        BindList();

        //分析现有模板中是否存在基于工作流的数据表单；若有，则绑定该查找方式。否则，禁用该查找方式。
        List<Templet> templets = Templets.getTempletWithFlow();
        if (templets.Count > 0)
        {
          //工作类型的查找条件只显示用户有发起新工作权力的类型。
          List<Templet> startable = Templets.getTemplets(OperatePower.Write, false);
          // Keeps only templates whose ID also appears among those the user may write. For
          // example, flow templates {3, 7, 9} with writable {7, 9, 12} leave {7, 9}.
          templets.RemoveAll(t => !startable.Exists(x => x.ID == t.ID));

          // The foreach is the body of this if. When no template survives the filter, the else
          // hides the type rows in both dialogs instead.
          if (templets.Count > 0)
          foreach (var flowTypeCbx in new DropDownList[]{ddlType, ddlType_Tasks})
          {
            // Both type drop-downs are bound to the same list, showing Name and posting back ID,
            // which FindFlows and FindTasks parse as an int.
            flowTypeCbx.DataSource = templets;
            flowTypeCbx.DataTextField="Name";
            flowTypeCbx.DataValueField="ID";
            flowTypeCbx.DataBind();
          }
          else
            ui.SetVisible(false, liType, liType_Tasks);

        }
        else
          ui.SetVisible(false, btnFind, findFlows, findTasks);

        #region 初始化流程搜索对话框

        // The flow dialog and the task dialog get identical year lists, from 1950 up to the
        // current year, with the current year preselected.
        for (int year = 1950; year <= DateTime.Now.Year; year++)
        {
          string yyyy = year.ToString() + "年";
          ddly.Items.Add(new ListItem(yyyy, year.ToString()));
          ddly_Tasks.Items.Add(new ListItem(yyyy, year.ToString()));
        }
        Util.TrySetListValue(ddly, DateTime.Now.Year.ToString());
        Util.TrySetListValue(ddly_Tasks, DateTime.Now.Year.ToString());
        // The leading "- 选择 -" item has an empty value. FindFlows and FindTasks read that empty
        // value as "whole year" for the month, or "whole month" for the day.
        ddlm.Items.Add(new ListItem("- 选择 -", ""));
        ddlm_Tasks.Items.Add(new ListItem("- 选择 -", ""));
        for (int m = 1; m <= 12; m++)
        {
          string mm = m.ToString() + "月";
          ddlm.Items.Add(new ListItem(mm, m.ToString()));
          ddlm_Tasks.Items.Add(new ListItem(mm, m.ToString()));
        }
        Util.TrySetListValue(ddlm, DateTime.Now.Month.ToString());
        Util.TrySetListValue(ddlm_Tasks, DateTime.Now.Month.ToString());
        ddld.Items.Add(new ListItem("- 选择 -", ""));
        ddld_Tasks.Items.Add(new ListItem("- 选择 -", ""));
        // Days 1 to 31 are listed whatever the month. The search handlers clamp the chosen day
        // with DateTime.DaysInMonth, so 31 in February 2023 becomes the 28th.
        for (int d = 1; d <= 31; d++)
        {
          string dd = d.ToString() + "日";
          ddld.Items.Add(new ListItem(dd, d.ToString()));
          ddld_Tasks.Items.Add(new ListItem(dd, d.ToString()));
        }
        // The day starts on the empty item, so the default dropdown search covers the whole
        // current month.
        Util.TrySetListValue(ddld, "");
        Util.TrySetListValue(ddld_Tasks, "");

        #endregion

        // Maps the view to a client tab index: Flow gives 0, Pending gives 1, and anything else
        // gives 2. A script setting tabIndex is registered only for a non-zero index.
        int tabIndex = 2;
        switch (targetView)
        {
          case TransType.Pending: tabIndex = 1; break;
          case TransType.Flow: tabIndex = 0; break;
          default: break;
        }
        if (tabIndex != 0)
          ClientScript.RegisterStartupScript(this.GetType(), "initPageVars",
            "tabIndex=" + tabIndex.ToString() + ";", true);

      }

      // btnOpera is registered as an async postback control on every request, postbacks included,
      // so the ExeOpera commands it carries run as partial updates.
      s1.RegisterAsyncPostBackControl(btnOpera);
    }

    /// <summary>
    /// 获取当前浏览的视图类型。
    /// </summary>
    /// <returns></returns>
    private TransType getCurTransView()
    {
      // When no view is stored yet, Pending is written to ViewState as well as returned, so later
      // reads in the same request agree.
      if (this.ViewState["ActiveView"] == null)
      {
        this.ViewState["ActiveView"] = TransType.Pending;
        return TransType.Pending;
      }
      return (TransType)this.ViewState["ActiveView"];
    }
    /// <summary>
    /// 获取每个视图下的当前页码。
    /// </summary>
    /// <returns></returns>
    private int getCurPageIndex()
    {
      TransType tab = getCurTransView();
      // Each view keeps its own page number under a key such as "PageIndex_Flow" or
      // "PageIndex_Pending", so switching tabs does not carry one tab's page into another.
      string viewName = "PageIndex_" + tab.ToString();
      if (this.ViewState[viewName] == null)
      {
        this.ViewState[viewName] = 0;
        return 0;
      }
      return (int)this.ViewState[viewName];
    }
    /// <summary>
    /// 设置每个视图下的当前页码。
    /// </summary>
    /// <returns></returns>
    private void setCurPageIndex(int pageIndex)
    {
      TransType tab = getCurTransView();
      // The key is built from whatever view is active at call time, so ActiveView must be set
      // before the index for that view is stored.
      string viewName = "PageIndex_" + tab.ToString();
      this.ViewState[viewName] = pageIndex;
    }

    /// <summary>
    /// 跳转页面。
    /// </summary>
    protected void ChangePage(object sender, EventArgs e)
    {
      int pageIndex = getCurPageIndex();
      if (sender == btnFirst)
        pageIndex = 0;
      else if (sender == btnPrevious)
      {
        // Previous never goes below 0. Next has no upper bound here, and UpdatePager pulls an
        // index past the last page back into range.
        pageIndex--;
        if (pageIndex < 0)
          pageIndex = 0;
      }
      else if (sender == btnNext)
        pageIndex++;
      else if (sender == btnLast)
        pageIndex = int.Parse(ddlPager.Items[ddlPager.Items.Count - 1].Value);
      else if (sender == ddlPager)
        pageIndex = int.Parse(ddlPager.SelectedValue);
      setCurPageIndex(pageIndex);

      BindList();

      // After the list is rebound, a script registered on the pager update panel calls the
      // client's scrollToTop.
      ScriptManager.RegisterStartupScript(upPager, this.GetType(), "toTop",
        "scrollToTop();", true);
    }

    /// <summary>
    /// 设置分页浏览的每页显示个数。
    /// </summary>
    protected void PageSizeChanged(object sender, EventArgs e)
    {
      DropDownList ddl = (DropDownList)sender;
      // The new page size is written to the profile and the page index goes back to 0, since the
      // old index may not exist at the new size. Profile.Save runs after the rebind.
      Profile.CommProfile.TransView.PageSize = int.Parse(ddl.SelectedValue);
      setCurPageIndex(0);
      BindList();
      Profile.Save();
    }

    /// <summary>
    /// 切换浏览的类型。
    /// </summary>
    /// <param name="tabId"></param>
    /// <returns></returns>
    private static TransType getTransType(string tabId)
    {
      // Used by Page_Load, ChangeTab and getTags. Any id other than "flows", "pending" or
      // "finished" throws.
      switch (tabId)
      {
        case "flows": return TransType.Flow;
        case "pending": return TransType.Pending;
        case "finished": return TransType.Finished;
        default: throw new Exception("意外的Tab标签ID：" + tabId);
      }
    }
    protected void ChangeTab(string tabId)
    {
      // An empty tab id means the pending tab.
      if (string.IsNullOrEmpty(tabId))
        tabId = "pending";
      TransType targetView = getTransType(tabId);
      // Switching tabs resets the sort to the view's default and clears both finders, the search
      // flag and the type filter, so no condition from one tab applies to another.
      this.ViewState["Sort"] = wf.getViewDefaultSort(targetView);
      this.ViewState["ActiveView"] = targetView;
      this.ViewState["FlowFinder"] = null;
      this.ViewState["TaskFinder"] = null;
      this.ViewState["InSearch"] = null;
      this.ViewState["OnlyTid"] = null;
      setCurPageIndex(0);
      BindList();

      // The chosen tab becomes the profile's DefaultType, which Page_Load uses when no tab or
      // saved state is given.
      Profile.CommProfile.TransView.DefaultType = targetView;
      Profile.Save();
    }

    /// <summary>
    /// 取得当前排序方式。
    /// </summary>
    /// <param name="transType"></param>
    /// <returns></returns>
    private TransSort getCurrentSort(TransType transType)
    {
      // On the first GET the view's default sort is taken and stored. On postbacks the sort comes
      // from ViewState, where this first load, ChangeTab or the Sort command put it.
      TransSort s;
      if (!IsPostBack)
      {
        s = wf.getViewDefaultSort(transType);
        this.ViewState["Sort"] = s;
      }
      else
        s = (TransSort)this.ViewState["Sort"];
      return s;
    }

    /// <summary>
    /// 显示我的工作任务。
    /// </summary>
    protected void BindList()
    {
      // The Flow view lists flow instances and both other views list task instances, so
      // BindCurrentTasks receives the view to tell pending from finished.
      TransType targetView = getCurTransView();
      if (targetView == TransType.Flow)
      {
        this.BindCurrentFlows();
        return;
      }
      this.BindCurrentTasks(targetView);
    }

    /// <summary>
    /// 生成标题的显示内容。
    /// </summary>
    private string ProcessSubject(string subject)
    {
      // Short subjects, below 10 by Util.CountCharsAsCHS, are shown whole in italics. Longer ones
      // show everything except the last 4 characters in bold. For example, a 12-character subject
      // splits at 8 into a bold first 8 and a plain last 4.
      if (Util.CountCharsAsCHS(subject) < 10)
        return "<i>" + Util.ToHtml(subject) + "</i>";
      int split = subject.Length - 4;
      return "<b>" + Util.ToHtml(subject.Substring(0, split)) + "</b>" + Util.ToHtml(subject.Substring(split));
    }

    /// <summary>
    /// 显示流程列表。
    /// </summary>
    protected void BindCurrentFlows()
    {
      UserInfo user = ui.My.UserInfo;
      FlowFinder finder = (FlowFinder)this.ViewState["FlowFinder"];
      TransView view = Profile.CommProfile.TransView;
      var sort = getCurrentSort(TransType.Flow);
      int pageIndex = getCurPageIndex();
      int pageCount, total;

      // wf.getUserFlows returns only the requested page. The page count and total rows come back
      // through the out parameters for the pager.
      List<FlowInstance> flows = wf.getUserFlows(user, ui.My.RolePower.SysAdmin, curUsers,
        finder, view.PageSize, pageIndex, sort, out pageCount, out total);

      var HasResult = total > 0;

      StringBuilder sb = new StringBuilder();
      string shortNormal = Time.NormalShort;

      foreach (FlowInstance f in flows)
      {
        int tid = f.TempletID;
        int fid = f.FormID;
        string ico, btnText;
        // Each flow state picks an icon and a status cell. Any state outside the listed values
        // throws instead of rendering a row.
        switch (f.State)
        {
          case FlowState.None:
          case FlowState.Inited:
            ico = "<i class='wait' title='尚未提交'></i>";
            btnText = "尚未提交";
            break;
          case FlowState.Running:
            // For running flows the status cell links to the names of the current nodes. When
            // there are no current node names it shows plain text instead of a link.
            var current = wf.getCurrentNodeNames(f.ID);
            if (f.IsExceed)
            {
              ico = "<i class='doingx' title='已超期，未完成'></i>";
              if (string.IsNullOrEmpty(current))
                btnText = "<span class='exceed'>已超期，未完成</span>";
              else
                btnText = "<a href='#' class='exceed'>" + current + "</a>";
            }
            else
            {
              ico = "<i class='doing' title='进行中'></i>";
              if (string.IsNullOrEmpty(current))
                btnText = "进行中";
              else
                btnText = "<a href='#'>" + current + "</a>";
            }
            break;
          case FlowState.Finished:
            if (f.IsExceed)
            {
              ico = "<i class='donex' title='已完成（超期）'></i>";
              // For finished flows FinishTime is read with .Value, so a finished flow is expected
              // to have a finish time.
              btnText = "<a href='#' class='exceed'>完成于" + Time.getShortTimeText(f.FinishTime.Value, false) + "</a>";
            }
            else
            {
              ico = "<i class='done' title='已完成'></i>";
              btnText = "<a href='#'>完成于" + Time.getShortTimeText(f.FinishTime.Value, false) + "</a>";
            }
            break;
          case FlowState.Paused:
            ico = "<i class='pause' title='已暂停'></i>";
            btnText = "<a href='#'>暂停</a>";
            break;
          case FlowState.Vetoed:
            ico = "<i class='veto' title='已否决'></i>";
            btnText = "<a href='#' class='vetoed'>已否决</a>";
            break;
          default:
            throw new Exception("意外的FlowState枚举值：" + f.State.ToString());
        }
        // The subject link's class marks vetoed flows first. The exceed class is used only for
        // flows that are not vetoed.
        string cls = "";
        if (f.State == FlowState.Vetoed)
          cls = " class='vetoed'";
        else if (f.IsExceed)
          cls = " class='exceed'";
        int flowid = f.ID;
        string flowidStr = flowid.ToString();

        // The flowid attribute on each row lets client script know which flow a click belongs to.
        sb.Append("<tr class='dr' flowid='" + flowidStr + "'>");
        sb.Append("<td class='ico'>" + ico + "</td>");
        sb.Append("<td><a href='detail.aspx?tid=" + tid + "&rid=" + fid + "&mode=flow'" + cls + ">"
          + ProcessSubject(f.Subject) + "</a></td>");
        sb.Append("<td class='ell hide2'>");
        sb.Append(btnText);
        sb.Append("</td>");

        sb.Append("<td class='ell hide1'>");
        // Flows not yet started show their build time instead of a start time, and the "green"
        // class marks that case.
        DateTime build = f.StartTime ?? f.BuildTime;
        string startTT = Time.getTimeText(build, shortNormal);
        sb.Append("<span title='" + startTT + "'");
        if (!f.StartTime.HasValue)
          sb.Append(" class='green'");
        sb.Append(">" + Time.getShortTimeText(build, true));
        sb.Append("</span></td>");

        sb.Append("<td class='ell hide1'>");
        DateTime useUntil;
        // Elapsed time runs up to the finish time for flows that are not running and have one.
        // Otherwise it runs up to now.
        if (f.State != FlowState.Running && f.FinishTime.HasValue)
          useUntil = f.FinishTime.Value;
        else
          useUntil = DateTime.Now;

        // A progress figure is drawn only for flows with a state other than None that have
        // actually started, because it is measured from StartTime.
        bool canProgress = f.State != FlowState.None && f.StartTime.HasValue;

        // With a deadline, the row shows the deadline plus a time-used bar. Without one, the
        // deadline cell is blank and the next cell holds plain elapsed time.
        if (f.EndTime.HasValue)
        {
          sb.Append("<span title='" + f.EndTime.Value.ToString(shortNormal) + "'>");
          sb.Append(Time.getShortTimeText(f.EndTime.Value, true));
          sb.Append("</span></td>");

          sb.Append("<td class='opera hide1'>");
          if (canProgress)
          {
            // p is the percentage of allotted time used, from wf.getTimeUsed. For example, p = 150
            // gives a full-width bar with the "reject" class and a tooltip ending in "150%".
            // Values above 1000 display as ">1000".
            int p = wf.getTimeUsed(f.StartTime.Value, f.EndTime.Value, useUntil);
            TimeSpan ts = useUntil.Subtract(f.StartTime.Value);
            string caption = Time.getTimeSpanText(ts);
            string toolTip = caption + "，" + (p > 1000 ? ">1000" : p.ToString()) + "%";
            sb.Append("<div class='progressBar' title='" + toolTip + "'>");
            sb.Append("<div class='" + (p >= 100 ? "reject" : "finish") + "'");
            sb.Append(" style='width:" + Math.Min(p, 100) + "%'></div></div>");
            sb.Append("<div class='progresstxt'>" + caption + "</div>");
          }
          else
            sb.Append("&nbsp;");

        }
        else
        {
          sb.Append("&nbsp;</td>");
          sb.Append("<td class='hide1'>");
          if (canProgress)
          {
            TimeSpan ts = useUntil.Subtract(f.StartTime.Value);
            // Elapsed time text for flows without a deadline has its spaces removed.
            sb.Append(Time.getTimeSpanText(ts).Replace(" ", ""));
          }
          else
            sb.Append("&nbsp;");
        }
        sb.Append("</td>");

        sb.Append("<td class='opera'>");
        // The graphical progress icon is added for every flow. The remaining icons depend on state
        // and rights.
        sb.Append("<i class='f-huan orange' title='查看图示化进度' onclick='viewFlow(" + tid + "," + fid + ");'></i>");

        if (f.State != FlowState.Finished)
        {
          // FlowOperability returns bit flags, and each icon below is added only when its flag
          // survives the "&" test.
          FlowOperate operability = Power.FlowOperability(f, user);
          // Transfer is offered for running flows when the user is a user admin or holds full
          // (All) power over the flow's template.
          if (f.State == FlowState.Running && ((ui.My.RolePower.UserAdmin) || Power.getTempletPower(tid).MainPower == OperatePower.All))
            sb.Append("<i class='f-zhuanban blue' title='转办' onclick='operaTran(" + flowidStr + ",\"Transfer\");'></i>");
          if ((operability & FlowOperate.Resume) > 0)
            sb.Append("<i class='f-play greenish' title='继续运行流程' onclick='operaTran(" + flowidStr + ",\"Resume\");'></i>");
          if ((operability & FlowOperate.Pause) > 0)
            sb.Append("<i class='f-pause greenish' title='暂停' onclick='operaTran(" + flowidStr + ",\"Pause\");'></i>");
          if ((operability & FlowOperate.Edit) > 0)
            sb.Append("<i class='f-write green' title='修改' onclick='operaTran(" + flowidStr + ",\"Edit\");'></i>");
          if ((operability & FlowOperate.Delete) > 0)
            sb.Append("<i class='del' title='删除' onclick='operaTran(" + flowidStr + ",\"Delete\");'></i>");

        }
        else
        {
          // For finished flows, the creator may start the same template again when the template
          // still exists and wf.Startable allows it. The old form id travels as "src".
          if (f.Creator.UserName == user.UserName)
          {
            Templet templet = Templets.getTempletById(tid);
            if ((templet != null) && wf.Startable(templet.WorkFlow, user))
              sb.Append("<i class='f-reply fb1 greenish' title='再次发起' onclick='location=\"edit.aspx?mode=flow&tid=" + tid + "&src=" + fid + "\";'></i>");
          }
          if ((Power.FlowOperable(f, user, FlowOperate.Delete)))
            sb.Append("<i class='del' title='删除' onclick='operaTran(" + flowidStr + ",\"Delete\");'></i>");
        }
        sb.Append("</td></tr>");
      }

      // All rows go into the placeholder as one LiteralControl. The pager, the area visibility and
      // the type buttons are then updated, and the update panel is refreshed only on postbacks.
      ph_my.Controls.Add(new LiteralControl(sb.ToString()));
      UpdatePager(pageCount, pageIndex, total, sort);
      myArea.Visible = HasResult;
      SetTypeBtns();
      if (IsPostBack)
        _flows.Update();

    }

    /// <summary>
    /// 更新分页。
    /// </summary>
    /// <param name="pageCount"></param>
    /// <param name="pageIndex"></param>
    /// <param name="total"></param>
    /// <param name="sort"></param>
    private void UpdatePager(int pageCount, int pageIndex, int total,
      TransSort sort)
    {
      // Brings the index into the range from 0 to pageCount-1 and stores the corrected value. For
      // example, index 5 with 3 pages becomes 2. With 0 pages, Min gives -1 and Max lifts it back
      // to 0.
      if (pageIndex < 0 || pageIndex > pageCount - 1)
      {
        pageIndex = Math.Max(0, Math.Min(pageIndex, pageCount - 1));
        setCurPageIndex(pageIndex);
      }

      // The pager bar appears when there is more than one page or more than 15 items in total.
      bool showPager = (pageCount > 1 || total > 15);
      PagerBar.Visible = showPager;

      if (showPager)
      {
        // First/Previous are disabled on page 0 and Next/Last on the final page. The "disabled"
        // CSS class is set alongside Enabled so the look matches.
        btnFirst.Enabled = btnPrevious.Enabled = pageIndex != 0;
        btnFirst.CssClass = btnPrevious.CssClass = pageIndex != 0 ? null : "disabled";
        btnNext.Enabled = btnLast.Enabled = pageIndex < pageCount - 1;
        btnNext.CssClass = btnLast.CssClass = pageIndex < pageCount - 1 ? null : "disabled";
        // Builds a label such as "2/5, 共40项" from the 0-based index plus one, the page count and
        // the total.
        lblCount.Text = (pageIndex + 1) + "<span>/</span>"
                        + pageCount + "<span>,</span> 共<span>" + total + "</span>项";
        ui.GeneratePagerList(ddlPager, pageCount, pageIndex);
        Util.TrySetListValue(ddlPager, pageIndex.ToString());
        Util.TrySetListValue(ddlPagesize, Profile.CommProfile.TransView.PageSize.ToString());
      }

      TransType targetView = getCurTransView();

      upPager.Update();
      // Only the finder of the active view is saved. The record stores the "v" query value as its
      // version, which Page_Load compares before restoring.
      object finder = targetView == TransType.Flow ? this.ViewState["FlowFinder"] : this.ViewState["TaskFinder"];
      Session["PageState_Trans"] = new TransViewState(targetView, Request["v"],
        pageIndex, finder, sort, curUsers, this.ViewState["OnlyTid"],
        this.ViewState["InSearch"] != null);
    }

    /// <summary>
    /// 显示任务列表。
    /// </summary>
    protected void BindCurrentTasks(TransType transType)
    {
      TaskFinder finder = (TaskFinder)this.ViewState["TaskFinder"];
      TransView view = Profile.CommProfile.TransView;
      var sort = getCurrentSort(transType);
      int pageIndex = getCurPageIndex();
      int pageCount, total;

      // wf.getTasks filters by the view, so the same call serves both the pending and the finished
      // tab. It returns one page plus the page count and total.
      List<TaskInstance> tis = wf.getTasks(ui.My.UserInfo, ui.My.RolePower.SysAdmin, curUsers,
        finder, transType, view.PageSize, pageIndex, sort, out pageCount, out total);

      var HasResult = total > 0;

      StringBuilder sb = new StringBuilder();
      string shortNormal = Time.NormalShort;

      foreach (TaskInstance ti in tis)
      {
        FlowNode node = ti.Node;
        int tid = ti.TaskID;
        string taskid = tid.ToString();
        int temid = ti.TempletID;
        string templetid = temid.ToString();
        int fid = ti.FormID;
        string formid = fid.ToString();

        string ico;
        // Each node state picks an icon that opens the task popup through showTask. Completed,
        // passed and rejected titles use the node's own pass or reject text, and unknown states
        // throw.
        switch (ti.State)
        {
          case NodeState.Partially:
          case NodeState.Received:
            if (ti.IsExceed)
              ico = "<i class='doingx' title='已超期，未完成' onclick='showTask(" + taskid + ");'></i>";
            else
              ico = "<i class='doing' title='进行中' onclick='showTask(" + taskid + ");'></i>";
            break;
          case NodeState.Completed:
            if (ti.IsExceed)
              ico = "<i class='donex' title='" + node.PassText + "（超期）' onclick='showTask(" + taskid + ");'></i>";
            else
              ico = "<i class='done' title='" + node.PassText + "' onclick='showTask(" + taskid + ");'></i>";
            break;
          case NodeState.Passed:
            if (ti.IsExceed)
              ico = "<i class='passx' title='" + node.PassText + "（超期）' onclick='showTask(" + taskid + ");'></i>";
            else
              ico = "<i class='pass' title='" + node.PassText + "' onclick='showTask(" + taskid + ");'></i>";
            break;
          case NodeState.Rejected:
            if (ti.IsExceed)
              ico = "<i class='cancelx' title='" + node.RejectText + "（超期）' onclick='showTask(" + taskid + ");'></i>";
            else
              ico = "<i class='cancel' title='" + node.RejectText + "' onclick='showTask(" + taskid + ");'></i>";
            break;
          case NodeState.Abort:
            ico = "<i class='abort' title='中止' onclick='showTask(" + taskid + ");'></i>";
            break;
          default:
            throw new Exception("意外的NodeState枚举值：" + ti.State.ToString());
        }

        string cur, state;
        // The flow status column mirrors the flow-list states but says "已完成" without a finish
        // time. Unknown flow states throw.
        switch (ti.FlowState)
        {
          case FlowState.Running:
            cur = wf.getCurrentNodeNames(ti.FlowID);
            if (ti.FlowExceed)
            {
              if (string.IsNullOrEmpty(cur))
                state = "<span class='exceed'>已超期，未完成</span>";
              else
                state = "<a href='#' class='exceed sta'>" + cur + "</a>";
            }
            else
            {
              if (string.IsNullOrEmpty(cur))
                state = "进行中";
              else
                state = "<a href='#' class='sta'>" + cur + "</a>";
            }
            break;
          case FlowState.Finished:
            if (ti.FlowExceed)
              state = "<a href='#' class='exceed sta'>已完成</a>";
            else
              state = "<a href='#' class='sta'>已完成</a>";
            break;
          case FlowState.Paused:
            state = "<a href='#' class='sta'>暂停</a>";
            break;
          case FlowState.Vetoed:
            state = "<a href='#' class='vetoed sta'>已否决</a>";
            break;
          case FlowState.None:
          case FlowState.Inited:
            state = "尚未提交";
            break;
          default:
            throw new Exception("意外的FlowState枚举值：" + ti.FlowState.ToString());
        }

        sb.Append("<tr class='dr' flowid='" + ti.FlowID.ToString() + "'>");
        sb.Append("<td class='ico'>" + ico + "</td>");
        sb.Append("<td class='hide2'>");
        // When the flow creator is also the person who handed over the task, a single user link is
        // shown. Otherwise the cell shows "creator / handover" links.
        if (ti.FlowCreator == ti.Handover.Value.UserName)
          sb.Append("<a href='#' onclick='return user(\"" + ti.Handover.Value.UserName + "\");'>" + Users.getDisplayName(ti.Handover.Value) + "</a>");
        else
        {
          sb.Append("<a href='#' onclick='return user(\"" + ti.FlowCreator + "\");'>"
            + Users.getDisplayName(ti.FlowCreator) + "</a><span class='seper'>/</span>");
          sb.Append("<a href='#' onclick='return user(\"" + ti.Handover.Value.UserName + "\");'>"
            + Users.getDisplayName(ti.Handover.Value) + "</a>");
        }
        sb.Append("</td>");
        // Only the pending view adds "&task=" with the task id to the detail link.
        sb.Append("<td><a href='detail.aspx?tid=" + templetid + "&rid=" + formid + "&mode=flow");
        if (transType == TransType.Pending)
          sb.Append("&task=" + taskid);
        sb.Append("'");
        if (ti.IsExceed)
          sb.Append(" class='exceed'");
        // Communication tasks label the subject with the node name and a "沟通" suffix. Other tasks
        // join subject and node name with "｜".
        if (ti.IsCommTask)
          sb.Append(">" + ProcessSubject(ti.FlowSubject + "【" + ti.Node.Name + "】沟通") + "</a></td>");
        else
          sb.Append(">" + ProcessSubject(ti.FlowSubject + "｜" + ti.Node.Name) + "</a></td>");
        sb.Append("<td class='ell hide1'>" + state + "</td>");
        sb.Append("<td class='ell hide1'><span title='" + Time.getTimeText(ti.StartTime, shortNormal) + "'>");
        sb.Append(Time.getShortTimeText(ti.StartTime, true));
        sb.Append("</span></td>");

        sb.Append("<td class='ell hide1'>");
        DateTime useUntil;
        // Elapsed time for a task runs to now unless the task is completed and has a finish time.
        if (!wf.IsCompleted(ti.State) || !ti.FinishTime.HasValue)
          useUntil = DateTime.Now;
        else
          useUntil = ti.FinishTime.Value;

        if (ti.EndTime.HasValue)
        {
          sb.Append("<span title='" + ti.EndTime.Value.ToString(shortNormal) + "'>");
          sb.Append(Time.getShortTimeText(ti.EndTime.Value, true));
          sb.Append("</span>");

          sb.Append("</td><td class='opera hide2'>");
          int p = wf.getTimeUsed(ti.StartTime, ti.EndTime.Value, useUntil);
          TimeSpan ts = useUntil.Subtract(ti.StartTime);
          string caption = Time.getTimeSpanText(ts);
          string toolTip = caption + "，" + (p > 1000 ? ">1000" : p.ToString()) + "%";
          sb.Append("<div class='progressBar' title='" + toolTip + "'>");
          sb.Append("<div class='" + (p >= 100 ? "reject" : "finish") + "'");
          sb.Append(" style='width:" + Math.Min(p, 100) + "%'></div></div>");
          sb.Append("<div class='progresstxt'>" + caption + "</div>");
        }
        else
        {
          // Without a task deadline, the deadline cell is blank and the next cell shows elapsed
          // time as text.
          sb.Append("&nbsp;</td><td class='hide2'>");
          TimeSpan ts = useUntil.Subtract(ti.StartTime);
          sb.Append(Time.getTimeSpanText(ts));
        }
        // Completed tasks always show 100%. The block below computes a figure only for tasks still
        // open.
        int percent = 100;
        string tooltip = "";
        if (!wf.IsCompleted(ti.State))
        {
          double atLeast;
          // atLeast is how many executors must act. With UsePercent, 5 executors and AtLeast 60
          // give 3.0. Otherwise AtLeast is capped by the executor count, so AtLeast 4 with 3
          // executors gives 3.
          if (ti.Node.Coordinate.UsePercent)
            atLeast = (double)ti.ExerCount * (double)ti.Node.Coordinate.AtLeast / 100;
          else
            atLeast = Math.Min(ti.Node.Coordinate.AtLeast, ti.ExerCount);
          // A zero or negative requirement shows 99%, which keeps the division below from running
          // with a non-positive divisor.
          if (atLeast <= 0)
            percent = 99;
          else
          {
            // Transaction nodes count people who passed or rejected, so 2 of 3 required gives
            // 66.67, which rounds to 67. Other nodes divide TotalPercent by atLeast, so 150 over 3
            // gives 50.
            if (ti.Node.TaskType == TaskType.Transaction)
              percent = (int)Math.Round((ti.Passed + ti.Rejected) / atLeast * 100, MidpointRounding.AwayFromZero);
            else
              percent = (int)Math.Round(ti.TotalPercent / atLeast, MidpointRounding.AwayFromZero);
            // Open tasks are capped at 99%, so only completed tasks ever read 100%.
            if (percent > 99)
              percent = 99;
          }

          // The tooltip lists passed and rejected counts for transaction nodes, joined with "，",
          // and only the passed count for other nodes.
          if (ti.Node.TaskType == TaskType.Transaction)
          {
            if (ti.Passed > 0)
              tooltip = ti.Passed.ToString() + "人已通过";
            if (ti.Rejected > 0)
              tooltip += (tooltip.Length > 0 ? "，" : "") + ti.Rejected.ToString() + "人未通过";
          }
          else if (ti.Passed > 0)
            tooltip = ti.Passed.ToString() + "人已完成";
        }
        // The bar width stops at 97% for any value other than 100, while the text keeps the real
        // figure. For example, 99 draws a 97% bar labelled "99%".
        int p1 = (percent != 100 && percent > 97) ? 97 : percent;
        sb.Append("</td><td class='opera'><div class='progressBar'");
        if (!string.IsNullOrEmpty(tooltip))
          sb.Append(" title='" + tooltip + "'");
        sb.Append("><div class='finish' style='width:" + p1 + "%'></div></div>");
        sb.Append("<div class='progresstxt'>" + percent + "%</div>");
        sb.Append("</td></tr>");
      }
      ph.Controls.Add(new LiteralControl(sb.ToString()));

      UpdatePager(pageCount, pageIndex, total, sort);
      taskArea.Visible = HasResult;
      SetTypeBtns();
      if (IsPostBack)
        _tasks.Update();
    }

    /// <summary>
    /// Items["BySearch"] is set only by FindFlows and FindTasks in the same request. A search
    /// therefore resets the client type buttons to 0, while plain paging leaves them as they are.
    /// </summary>
    private void SetTypeBtns()
    {
      if (IsPostBack && Items["BySearch"] != null)
        ScriptManager.RegisterStartupScript(this, GetType(), Util.RanCode(3),
        "setTypeBtn(0);", true);
    }

    protected void FlowsPreRender(object sender, EventArgs e)
    {
      // The search flag reaches the client as a lowercase "true" or "false" literal in the
      // InitFlows call.
      bool inSearch = this.ViewState["InSearch"] != null;
      ScriptManager.RegisterStartupScript(sender as Control, GetType(), "InitFlows",
        "InitFlows(" + (inSearch.ToString().ToLower()) + ");", true);
    }

    protected void TasksPreRender(object sender, EventArgs e)
    {
      // Same as FlowsPreRender, but for the task list through InitTasks.
      bool inSearch = this.ViewState["InSearch"] != null;
      ScriptManager.RegisterStartupScript(sender as Control, GetType(), "InitTasks",
        "InitTasks(" + (inSearch.ToString().ToLower()) + ");", true);
    }

    protected void ShowTasks(int flowid)
    {
      // Renders each step of a flow as a dt/dd pair in dlSteps, with the executor details of the
      // first step expanded and the others hidden.
      List<TaskOverView> details = wf.getExecDetails(flowid, true);
      FlowInstance flow = wf.getFlowInstance(flowid);
      foreach (TaskOverView view in details)
      {
        // eleFirstStep is true only while dlSteps has no children yet, so only the first step
        // added in this call starts expanded.
        bool eleFirstStep = dlSteps.Controls.Count == 0;

        Task task = view.Task;
        // A node id starting with "_" sets draftApproved, which shortens the completed text to
        // "已完成" without time or pass text.
        bool draftApproved = task.NodeID.StartsWith("_");
        // A node missing from the flow definition is replaced by a blank FlowNode, so the pass and
        // reject texts below can still be read.
        FlowNode node = flow.FlowDefine.FindNode(task.NodeID) ?? new FlowNode();

        HtmlGenericControl nameDom = new HtmlGenericControl("dt");
        int total = task.ExerCount;
        int finished = task.Finished;
        // The executor count is shown only for more than 3 executors. For example, 5 gives the
        // prefix "5人。", and 3 or fewer give nothing.
        string person = total > 3 ? total.ToString() + "人。" : "";
        string st;
        switch (task.State)
        {
          case NodeState.Partially:
            if (flow.State == FlowState.Paused)
              st = "<i class='pause'></i>" + person + "暂停";
            else if (task.IsExceed)
              st = "<i class='doingx'></i>" + person + "进行中，已超期";
            else
              st = "<i class='doing'></i>" + person + "进行中";
            break;
          case NodeState.Received:
            if (flow.State == FlowState.Paused)
              st = "<i class='pause'></i>" + person + "暂停";
            else if (finished > 0 && finished < total)
              if (task.IsExceed)
                st = "<i class='doingx'></i>进行中（" + finished.ToString() + "人完成，共" + total.ToString() + "人），已超期";
              else
                st = "<i class='doing'></i>进行中（" + finished.ToString() + "人完成，共" + total.ToString() + "人）";
            else if (task.IsExceed)
              st = "<i class='doingx'></i>" + person + "进行中，已超期";
            else
              st = "<i class='doing'></i>" + person + "进行中";
            break;
          case NodeState.Completed:
            if (task.IsExceed)
              st = "<i class='donex'></i>" + person + Time.getTimeText(task.FinishTime, Time.CN_Short) + " - " + node.PassText + "(超期)";
            else
              st = (draftApproved ? "<i class='done'></i>已完成" :
                "<i class='done'></i>" + person + Time.getTimeText(task.FinishTime, Time.CN_Short) + " - " + node.PassText);
            break;
          case NodeState.Passed:
            if (task.IsExceed)
              st = "<i class='passx'></i>" + person + Time.getTimeText(task.FinishTime, Time.CN_Short) + " - " + node.PassText + "(超期)";
            else
              st = "<i class='pass'></i>" + person + Time.getTimeText(task.FinishTime, Time.CN_Short) + " - " + node.PassText;
            break;
          case NodeState.Rejected:
            if (task.IsExceed)
              st = "<i class='cancelx'></i>" + person + Time.getTimeText(task.FinishTime, Time.CN_Short) + " - " + node.RejectText + "(超期)";
            else
              st = "<i class='cancel'></i>" + person + Time.getTimeText(task.FinishTime, Time.CN_Short) + " - " + node.RejectText;
            // A rejected step also says it vetoed the flow when the flow is vetoed and the step's
            // node has RejectToVeto set.
            if (flow.State == FlowState.Vetoed
              && flow.FlowDefine.FindNode(task.NodeID).RejectToVeto)
              st += "，否决了流程";
            break;
          case NodeState.Abort:
            st = "<i class='abort'></i>" + person + Time.getTimeText(task.FinishTime, Time.CN_Short) + "中止";
            break;
          default:
            throw new Exception("意外的NodeState枚举值：" + task.State.ToString());
        }

        // The toggle shows a minus sign only on the expanded first step that has executor details,
        // and a plus sign everywhere else.
        bool showExecs = view.FirstPart.Count > 0 || view.LastPart.Count > 0;
        string mark = eleFirstStep && showExecs
          ? "<i class='collapse pointer f-minus black' title='显示/隐藏处理者'></i>"
          : "<i class='collapse pointer f-plusfs black' title='显示/隐藏处理者'></i>";
        nameDom.InnerHtml = mark + "<a href='#' onclick='return showTask(" + task.ID.ToString()
          + ");' title='点击查看任务详情'>" + Util.ToHtml(task.NodeName) + "</a>"
          + "<span class='state'>" + st + "</span>";
        dlSteps.Controls.Add(nameDom);

        if (showExecs)
        {
          HtmlGenericControl detailDom = new HtmlGenericControl("dd");
          if (!eleFirstStep)
            detailDom.Style["display"] = "none";
          HtmlGenericControl ul = new HtmlGenericControl("ul");

          bool completed = wf.IsCompleted(task.State);
          addDetails(ul, view.FirstPart, completed, node);
          // An ellipsis item goes between the first and last parts when they hold fewer people
          // than ExerCount. For example, 3 plus 3 out of 10 executors gets one.
          if (view.FirstPart.Count + view.LastPart.Count < task.ExerCount)
            ul.Controls.Add(new LiteralControl("<li>……</li>"));
          addDetails(ul, view.LastPart, completed, node);
          detailDom.Controls.Add(ul);
          dlSteps.Controls.Add(detailDom);
        }
        else if (task.ExerCount > 0)
        {
          HtmlGenericControl detailDom = new HtmlGenericControl("dd");
          detailDom.Style["display"] = "none";
          detailDom.Controls.Add(new LiteralControl("<ul><li>……</li></ul>"));
          dlSteps.Controls.Add(detailDom);
        }
      }

      // The dialog title is the flow subject. The dialog is shown only after all steps have been
      // added.
      steps.Title = flow.Subject;
      steps.Show();
    }
    private void addDetails(HtmlGenericControl ul, List<UserExecStatus> status,
      bool taskCompleted, FlowNode node)
    {
      // Entries with an empty UserName are skipped, so they produce no list item.
      foreach (UserExecStatus status1 in status)
      if (!string.IsNullOrEmpty(status1.UserName))
      {
        HtmlGenericControl li = new HtmlGenericControl("li");
        string statusText;
        switch (status1.ExecStatus)
        {
          case NodeState.Partially:
            // An executor who has not acted shows "未处理" once the task is completed, and "待办" while
            // it is still open.
            if (status1.IsExceed)
              statusText = "<i class='doingx'></i>" + (taskCompleted ? "未处理" : "待办");
            else
              statusText = "<i class='doing'></i>" + (taskCompleted ? "未处理" : "待办");
            break;
          case NodeState.Received:
            // A received executor status shows the executor's own completion percentage.
            if (status1.IsExceed)
              statusText = "<i class='partx'></i>已完成 " + status1.Percent + "%";
            else
              statusText = "<i class='part'></i>已完成 " + status1.Percent + "%";
            break;
          case NodeState.Completed:
            if (status1.IsExceed)
              statusText = "<i class='donex'></i>" + (status1.ExecTime == null ? "" : 
                Time.getShortTimeText(status1.ExecTime.Value, false))
                  + " - " + node.PassText + "(超期)";
            else if (status1.IsCommTask)
              statusText = status1.ExecTime == null ? "" : Time.getShortTimeText(status1.ExecTime.Value, false);
            else
              statusText = "<i class='done'></i>" + (status1.ExecTime == null ? "" :
                Time.getShortTimeText(status1.ExecTime.Value, false))
                  + " - " + node.PassText;
            break;
          case NodeState.Passed:
            if (status1.IsExceed)
              statusText = "<i class='passx'></i>" + (status1.ExecTime == null ? "" :
                Time.getShortTimeText(status1.ExecTime.Value, false))
                  + " - " + node.PassText + "(超期)";
            else
              statusText = "<i class='pass'></i>" + (status1.ExecTime == null ? "" :
                Time.getShortTimeText(status1.ExecTime.Value, false))
                  + " - " + node.PassText;
            break;
          case NodeState.Rejected:
            if (status1.IsExceed)
              statusText = "<i class='cancelx'></i>" + (status1.ExecTime == null ? "" :
                Time.getShortTimeText(status1.ExecTime.Value, false))
                  + " - " + node.RejectText + "(超期)";
            else
              statusText = "<i class='cancel'></i>" + (status1.ExecTime == null ? "" :
                Time.getShortTimeText(status1.ExecTime.Value, false))
                  + " - " + node.RejectText;
            break;
          case NodeState.Abort:
            statusText = "<i class='abort'></i>已终止";
            break;
          default:
            throw new Exception("意外的NodeState枚举值：" + status1.ExecStatus.ToString());
        }
        // Each executor is a user link plus the status text. An opinion, when present, follows in
        // a hidden span next to an icon that reveals it.
        string exerDisp = "<a href='#' onclick='return user(\"" + status1.UserName + "\");'>"
          + Users.getDisplayName(status1.UserName) + "</a><span class='state'>" + statusText + "</span>";
        if (!string.IsNullOrEmpty(status1.Opinion))
          exerDisp += " &nbsp;<i title='点击查看处理意见' class='pointer f-msg orange fb2'></i><span class='hide'>" + status1.Opinion + "</span>";
        li.InnerHtml = exerDisp;
        ul.Controls.Add(li);
      }
    }


    protected void ShowTask(int taskid)
    {
      // Builds the task popup in three parts: an overview list in ulOv, the processing logs in
      // taskdetail, and an optional transfer log. It ends by showing the dialog.
      TaskDetail d = wf.getTaskDetails(taskid);
      Task ad = d.Task;
      bool draftApproved = ad.NodeID.StartsWith("_");
      FlowInstance f = wf.getFlowInstance(ad.FlowID);
      // The task's flow must still exist. Otherwise the call throws instead of rendering a partial
      // popup.
      if (f == null)
        throw new Exception("意外错误：流程已被删除！");
      FlowNode node = f.FlowDefine.FindNode(ad.NodeID);
      // The finish time is formatted once with Time.CN_Date and reused by each state branch.
      string finishedTime = Time.getTimeText(ad.FinishTime, Time.CN_Date);
      StringBuilder sb = new StringBuilder("<li>");
      sb.Append("任务状态：");
      switch (ad.State)
      {
        case NodeState.Received:
        case NodeState.Partially:
          if (ad.IsExceed)
            sb.Append("<i class='doingx'></i>进行中，已超期");
          else
            sb.Append("<i class='doing'></i>进行中");
          break;
        case NodeState.Completed:
          if (ad.IsExceed)
            sb.Append("<i class='donex'></i>" + finishedTime + " - " + node.PassText + "(超期)");
          else if (draftApproved)
            sb.Append("<i class='done'></i>已完成，" + finishedTime);
          else
            sb.Append("<i class='done'></i>" + finishedTime + " - " + node.PassText);
          break;
        case NodeState.Passed:
          if (ad.IsExceed)
            sb.Append("<i class='passx'></i>" + finishedTime + " - " + node.PassText + "(超期)");
          else
            sb.Append("<i class='pass'></i>" + finishedTime + " - " + node.PassText);
          break;
        case NodeState.Rejected:
          if (ad.IsExceed)
            sb.Append("<i class='cancelx'></i>" + finishedTime + " - " + node.RejectText + "(超期)");
          else
            sb.Append("<i class='cancel'></i>" + finishedTime + " - " + node.RejectText);
          break;
        case NodeState.Abort:
          sb.Append("<i class='abort'></i>" + finishedTime + "中止");
          break;
        default:
          throw new Exception("意外的NodeState枚举值：" + ad.State.ToString());
      }
      sb.AppendLine("</li>");

      //执行人数
      int exc = ad.ExerCount;
      sb.AppendLine("<li>执行人数： " + exc.ToString() + "人");
      // The count of people who have already handled the task is added only for received tasks.
      if (ad.Finished > 0 && ad.State == NodeState.Received)
        sb.Append("（" + ad.Finished.ToString() + "人已处理）");
      sb.Append("</li>");
      //显示发起人

      bool isdoneBySponsor = false;
      // Outside the Flow view the sponsor is listed. When the handover user is the flow creator
      // and the task started when the flow did, the sponsor line is dropped and the handover line
      // is labelled "发起人/交办人".
      if (getCurTransView() != TransType.Flow)
      {
        string sponsor = f.Creator.UserName;
        isdoneBySponsor = ad.Handover.Value.UserName == sponsor && f.StartTime == ad.StartTime;
        if (!isdoneBySponsor)
          sb.AppendLine("<li>发起人： <a href='#' onclick='return user(\"" + sponsor + "\");'>"
            + Users.getDisplayName(sponsor) + "</a>，" + Time.getTimeText(f.StartTime) + "</li>");
      }

      //显示交办人和办理日期
      sb.AppendLine("<li>" + (isdoneBySponsor ? "发起人/交办人" : "交办人") + "： <a href='#' onclick='return user(\""
        + ad.Handover.Value.UserName + "\");'>"
        + Users.getDisplayName(ad.Handover.Value.UserName) + "</a>，" + Time.getTimeText(ad.StartTime) + "</li>");
      //显示可能的办理时限
      if (ad.EndTime.HasValue)
        sb.AppendLine("<li>计划完成时间： " + Time.getTimeText(ad.EndTime) + "</li>");

      // The agree/reject bar is drawn only for tasks with more than one executor.
      if (ad.ExerCount > 1)
      {
        sb.AppendLine("<li class='mtop_s'>处理情况： <div class='progressBar' title='共" + exc + "名执行人'>");
        if (node.TaskType == TaskType.Transaction)
        {
          // y counts executors who agreed and n those who rejected. When everyone has acted, np is
          // 100 - yp so the two bars fill exactly 100%. The label shows one number when either
          // part is 0, and "yp+np" otherwise.
          int y = ad.Finished - ad.Rejected;
          int n = ad.Rejected;
          int yp = Util.Percent(y, exc), np = y + n == exc ? 100 - yp : Util.Percent(n, exc);
          string p = yp == 0 || np == 0 ? (yp + np).ToString() : yp.ToString() + "+" + np.ToString();
          sb.Append("<div class='agree' style='width:" + yp + "%' title='" + y + "人" + node.PassText + "'></div>" +
            "<div class='reject' style='width:" + np + "%' title='" + n + "人" + node.RejectText + "'></div></div>" + p + "%");
        }
        else
        {
          // Non-transaction nodes get one bar for the share of executors who finished.
          int p = Util.Percent(ad.Finished, exc);
          sb.Append("<div class='finish' style='width:" + p + "%' title='" + ad.Finished + "人" + node.PassText + "'></div></div>" + p + "%");
        }
        sb.AppendLine("</li>");
      }

      // The time-used bar appears for tasks that are not Completed and have a deadline. It
      // measures up to the finish time, or up to now when there is none.
      if (ad.State != NodeState.Completed && ad.EndTime.HasValue)
      {
        int p = wf.getTimeUsed(ad.StartTime, ad.EndTime.Value, ad.FinishTime ?? DateTime.Now);
        sb.Append("<li class='mtop_s'>已用时间： <div class='progressBar'><div class='" + (p >= 100 ? "reject" : "finish") + "'");
        sb.Append(" style='width:" + Math.Min(p, 100) + "%'></div></div>" + (p > 1000 ? ">1000" : p.ToString()) + "%</li>");
      }

      ulOv.InnerHtml = sb.ToString();

      //任务详情
      StringBuilder sb1 = new StringBuilder();
      // Each process log becomes a row with user, time and an action label from getBtnText,
      // followed by the opinion. For draft-approved nodes the action label is left empty.
      foreach (FlowLog log in d.ProcessLogs)
      {
        sb1.AppendLine("<div class='divcols'>" +
          "<div class='freecol'>" +
          "<a href='#' onclick='return user(\"" + log.UserName + "\");'>" + Users.getDisplayName(log.UserName) + "</a>" +
          "<span class='dotime'>" + Time.getShortTimeText(log.ExecTime, false) + "</span></div>" +
          "<div class='dotxt'>" + (draftApproved ? "" : getBtnText(node, log.ExecStatus, log.Percent)) + "</div></div>");
        sb1.AppendLine("<div class='con'>");
        sb1.AppendLine(log.Opinion);
        sb1.AppendLine("</div>");
      }
      taskdetail.InnerHtml = sb1.ToString();

      // The transfer log section is shown only when wf.getTransferLog returns text.
      string transLog = wf.getTransferLog(node.TransferLogs, taskid);
      if (!string.IsNullOrEmpty(transLog))
      {
        translog.Visible = true;
        translog.InnerHtml = transLog;
      }
      else
        translog.Visible = false;

      // Because && binds before ||, full (All) template power enables transfer on its own.
      // Otherwise it needs a running flow, no active communication on the task, and a node that
      // allows transfer.
      bool okToTran = f.State == FlowState.Running
        && !wf.InCommunicate(taskid)
        && node.Power.AllowTransfer
        || Power.getTempletPower(f.TempletID).MainPower == OperatePower.All;

      step.Title = ad.NodeName;
      step.ShowOkButton = okToTran;
      if (okToTran)
        step.OnOkClientClick = "$(\"#__EVENTARGUMENT\").val(" + taskid + ");";
      step.Show();
    }
    #region 任务转办

    /// <summary>
    /// 转办当前任务。
    /// </summary>
    protected void ToTransfer(object sender, EventArgs e)
    {
      // int.Parse throws when the posted argument is missing or not a number.
      string taskParam = Request.Form[postEventArgumentID];
      int taskid = int.Parse(taskParam);
      Task? ret = wf.getTask(taskid);
      if (!ret.HasValue)
        throw new Exception("未找到指定的任务！请尝试重新进入该页面操作");

      Task task = ret.Value;
      // Only the task's own node is offered. The flow id rides along in the drop-down's CssClass,
      // because TaskTransfer reads it from there.
      ddlNodes.Items.Clear();
      ddlNodes.Items.Add(new ListItem(task.NodeName, task.NodeID));
      ddlNodes.CssClass = task.FlowID.ToString();
      // The source box carries the flow id as an attribute so client lookups can use it.
      tbSrc.Attributes["flowid"] = task.FlowID.ToString();

      // The steps dialog is closed before the transfer dialog opens.
      steps.Hide();
      zb.Show();
    }

    private void InitTransfer(int flowid)
    {
      FlowInstance f = wf.getFlowInstance(flowid);
      if (f == null)
        throw new Exception("该流程不存在，可能已被删除。");

      // Only nodes of type Normal can be transfer targets. A flow without any throws instead of
      // opening an empty dialog.
      List<FlowNode> nodes = f.FlowDefine.FlowNodes.FindAll(n => n.Type == NodeType.Normal);
      if (nodes.Count == 0)
        throw new Exception("该流程没有可以转办的步骤！");

      ddlNodes.DataSource = nodes;
      ddlNodes.DataTextField = "Name";
      ddlNodes.DataValueField = "ID";
      ddlNodes.DataBind();
      // As in ToTransfer, the flow id is stored in CssClass for TaskTransfer to read.
      ddlNodes.CssClass = flowid.ToString();
    }
    /// <summary>
    /// 转办任务。
    /// </summary>
    protected void TaskTransfer(object sender, EventArgs e)
    {
      // The target node comes from the selection and the flow id from CssClass. A CssClass that
      // does not parse as an int throws.
      string taskNodeId = ddlNodes.SelectedValue;
      string flowidStr = ddlNodes.CssClass;
      int flowId;
      if (!int.TryParse(flowidStr, out flowId))
        throw new Exception("意外错误：找不到当前流程ID。");

      FlowInstance f = wf.getFlowInstance(flowId);
      if (f == null)
        throw new Exception("该流程不存在，可能已被删除。");

      string src = tbSrc.Text.Trim();
      string to = tbTo.Text.Trim();
      // The source and target user texts are trimmed and passed to wf.Transfer together with the
      // acting user.
      wf.Transfer(f, taskNodeId, src, to, ui.My.UserInfo);

      // The success message is registered on the transfer dialog before it is hidden.
      zb.RegisterScript("ShowMsgPop('操作成功！');");
      zb.Hide();
    }
    #endregion

    #endregion
    #region 工具方法

    private static string getBtnText(FlowNode node, NodeState state, int percent)
    {
      // Starts from the pass text. Rejected transaction nodes use the reject text. A received
      // status shows "完成 n%" unless n is 100, in which case it is styled as Completed. For
      // example, 40 gives "<i class='ns Received'>完成 40%</i>".
      string btnText = node.PassText;
      if (node.TaskType == TaskType.Transaction && state == NodeState.Rejected)
        btnText = node.RejectText;
      else if (state == NodeState.Received)
      {
        if (percent == 100)
          state = NodeState.Completed;
        else
          btnText = "完成 " + percent + "%";
      }
      return "<i class='ns " + state.ToString() + "'>" + btnText + "</i>";
    }

    #endregion
    #region 工作计划

    protected void BindPlans()
    {
      // The placeholder is cleared first because this runs on postbacks, after add, delete and
      // dialog open, and rows would otherwise pile up.
      phPlans.Controls.Clear();

      string me = ui.My.UserInfo.UserName;
      bool isAdmin = ui.My.RolePower.SysAdmin;
      // The builder column is shown only to system admins, matching the cell added to each row
      // below.
      tdBuilder.Visible = isAdmin;

      List<Plan> plans = wf.getPlans(me, isAdmin);
      // The plan list element is hidden when no plans are returned.
      ps.Visible = plans.Count > 0;
      if (plans.Count > 0)
      {
        StringBuilder sb = new StringBuilder();
        string s;
        foreach (Plan p in plans)
        {
          sb.Append("<tr>");
          if (isAdmin)
            sb.Append("<td>" + Users.getDisplayName(p.Builder) + "</td>");

          s = "detail.aspx?tid=" + p.FlowForm.TempletID + "&rid=" + p.FlowForm.RecordID + "&mode=flow";
          sb.Append("<td class=\"ell\"><a href=\"" + s + "\" onclick=\"return toPopup(this.href);\">" + Util.ToHtml(p.Subject) + "</a></td>");
          sb.Append("<td>" + p.Times + "次</td><td>");
          s = p.ID.ToString();
          // The edit icon appears only on plans the user built. The delete icon is added to every
          // listed row.
          if (p.Builder == me)
            sb.Append("<i class=\"f-write fat f0 green pointer\" title=\"编辑\" onclick=\"editPlan(" + s + ");\"></i> ");
          sb.Append("<i class=\"del f0\" title=\"删除\" onclick=\"delPlan(" + s + ");\"></i>");
          sb.Append("</td></tr>");
        }
        phPlans.Controls.Add(new LiteralControl(sb.ToString()));
      }
      // The plan panel is updated even when the list is empty, so a deleted last plan disappears.
      jhs.Update();
    }
    protected void AddPlan(object sender, EventArgs e)
    {
      string subject = tbFlow.Text;
      string me = ui.My.UserInfo.UserName;
      // The flow is looked up by its exact subject text for the current user. No match throws.
      FlowInstance flow = wf.getFlowBySubject(subject, me);
      if (flow == null)
        throw new Exception("未找到指定的流程！");

      Plan p = new Plan();
      p.ID = 0;
      p.FlowID = flow.ID;
      p.Subject = flow.Subject;
      p.FlowForm = new ObjIndex(flow.TempletID, flow.FormID);
      p.Builder = me;
      p.Times = 0;
      // A new plan starts 10 minutes from now, repeats every month, has run 0 times and has no run
      // limit, int.MaxValue serving as "unlimited".
      p.MaxTimes = int.MaxValue;
      var period = new LoopPeriod();
      period.StartTime = DateTime.Now.AddMinutes(10);
      period.Quantity = 1;
      period.Period = TimeSpanUnit.Month;
      p.Period = period;
      wf.SavePlan(p);
      BindPlans();
    }
    protected void SavePlan(object sender, EventArgs e)
    {
      // planid is stored by the EditPlan command, so SavePlan expects that command to have run in
      // an earlier request of this page.
      int id = (int)this.ViewState["planid"];
      Plan p = wf.getPlan(id, ui.My.UserInfo.UserName, ui.My.RolePower.SysAdmin);
      if (p == null)
        throw new Exception("未找到该计划！可能已删除或没有权限。");

      DateTime startTime;
      if (!DateTime.TryParse(tbStart.Text, out startTime))
        throw new Exception("请输入有效的开始检查时间！");
      int qty;
      if (!int.TryParse(tbFqcy.Text, out qty) || qty < 1)
        throw new Exception("必须输入有效的时间周期数字！");
      // The time unit comes from the drop-down built by InitPlan, whose values are enum names.
      TimeSpanUnit unit = (TimeSpanUnit)Enum.Parse(typeof(TimeSpanUnit), ddlTimeUnit.SelectedValue);
      // Periods shorter than 10 minutes are rejected: fewer than 600 seconds or fewer than 10
      // minutes. For example, 5 minutes fails, while 600 seconds passes.
      if ((unit == TimeSpanUnit.Second && qty < 600) ||
        (unit == TimeSpanUnit.Minute && qty < 10))
        throw new Exception("计划周期不能低于10分钟！");

      // An unchecked limit box keeps int.MaxValue, the value EditPlan reads back as "no limit".
      int times = int.MaxValue;
      if (cbMax.Checked)
        if (!int.TryParse(tbTimes.Text.Trim(), out times) || times < 1)
          throw new Exception("请输入有效的执行次数！");

      // The period is read, its start, unit and quantity are changed, and it is written back with
      // p.Period = period before saving.
      LoopPeriod period = p.Period;
      period.StartTime = startTime;
      period.Period = unit;
      period.Quantity = qty;
      p.Period = period;
      p.MaxTimes = times;
      wf.SavePlan(p);

      // Only the edit dialog closes. The plan list is not rebound here.
      jh.Hide();
    }

    #endregion

    /// <summary>
    /// 执行列表中客户端触发的操作，参数格式为“命令|参数”。
    /// </summary>
    protected void ExeOpera(object sender, EventArgs e)
    {
      string arg = Request.Form[postEventArgumentID];
      // The argument must split into exactly two parts, a command and a parameter, or the call
      // throws.
      string[] parts = arg.Split('|');
      if (parts.Length != 2)
        throw new Exception("意外错误：参数丢失。");

      string cmd = parts[0];
      string param = parts[1];
      int id;
      switch (cmd)
      {
        case "ShowCurrent":
          if (!int.TryParse(param, out id))
            throw new Exception("意外错误：参数丢失。");
          // ShowCurrent and ShowTask both need a numeric id and open the steps view or the task
          // popup.
          ShowTasks(id);
          return;
        case "ShowTask":
          if (!int.TryParse(param, out id))
            throw new Exception("意外错误：参数丢失。");
          ShowTask(id);
          return;
        case "Transfer":
          if (!int.TryParse(param, out id))
            throw new Exception("意外错误：参数丢失。");
          InitTransfer(id);
          // The Transfer command stores the flow id on the source box, as ToTransfer does.
          tbSrc.Attributes["flowid"] = param;
          zb.Show();
          return;
        case "ChangeTab":
          ChangeTab(param);
          return;
        // FindType filters by template id, where 0 or less clears the filter. It drops the search
        // flag and any custom Filter on the existing finder but keeps the finder's other
        // conditions.
        case "FindType":
          {
            int tid;
            if (!int.TryParse(param, out tid))
              throw new Exception("意外错误：参数无效。");
            if (tid > 0)
              this.ViewState["OnlyTid"] = tid;
            else
              this.ViewState["OnlyTid"] = null;
            this.ViewState["InSearch"] = null;
            TransType view = getCurTransView();
            if (view == TransType.Flow)
            {
              FlowFinder finder = (FlowFinder)this.ViewState["FlowFinder"];
              if (finder == null)
                finder = new FlowFinder();
              else
                finder.Filter = null;
              // The finder's template id is set only for a positive id. Otherwise it becomes null,
              // meaning all types.
              finder.TempletID = tid > 0 ? (int?)tid : null;
              this.ViewState["FlowFinder"] = finder;
              setCurPageIndex(0);
              BindCurrentFlows();
            }
            else
            {
              TaskFinder finder = this.ViewState["TaskFinder"] as TaskFinder;
              if (finder == null)
                finder = new TaskFinder();
              else
                finder.Filter = null;
              finder.TempletID = tid > 0 ? (int?)tid : null;
              this.ViewState["TaskFinder"] = finder;
              setCurPageIndex(0);
              BindCurrentTasks(view);
            }
            // The parameter is passed straight to setTypeBtn so the client highlights the chosen
            // type.
            ScriptManager.RegisterStartupScript(this, GetType(), "SetTypeBtn",
              "setTypeBtn(" + param + ");", true);
            return;
          }
        case "InitPlan":
          {
            // The unit list is rebuilt from the TimeSpanUnit values, and Week is then moved to sit
            // right after Day. Month is preselected.
            ListItemCollection units = ddlTimeUnit.Items;
            units.Clear();
            foreach (TimeSpanUnit unit in Enum.GetValues(typeof(TimeSpanUnit)))
              units.Add(new ListItem(ui.getTimeUnitName(unit), unit.ToString()));
            ListItem day = units.FindByValue(TimeSpanUnit.Day.ToString());
            ListItem week = units.FindByValue(TimeSpanUnit.Week.ToString());
            if (day != null && week != null)
            {
              units.Remove(week);
              units.Insert(units.IndexOf(day) + 1, week);
            }
            Util.TrySetListValue(ddlTimeUnit, TimeSpanUnit.Month.ToString());
            BindPlans();
            // Removing the class attribute from the plan list element clears whatever CSS class
            // the markup gave it before the dialog shows.
            ps.Attributes.Remove("class");
            jhs.Show();
            return;
          }
        case "EditPlan":
          {
            // int.Parse throws on a non-numeric id. A plan that is not found or not visible to the
            // user also throws.
            Plan plan = wf.getPlan(int.Parse(param), ui.My.UserInfo.UserName, ui.My.RolePower.SysAdmin);
            if (plan == null)
              throw new Exception("未找到该计划！可能已删除或没有权限。");
            tbStart.Text = plan.Period.StartTime.ToString(Time.Normal);
            tbFqcy.Text = plan.Period.Quantity.ToString();
            ddlTimeUnit.SelectedValue = plan.Period.Period.ToString();
            // A MaxTimes of int.MaxValue means unlimited. It leaves the limit box unchecked and
            // the count empty.
            cbMax.Checked = plan.MaxTimes < int.MaxValue;
            tbTimes.Text = plan.MaxTimes >= int.MaxValue ? "" : plan.MaxTimes.ToString();
            jh.Title = plan.Subject;
            // The id is kept in ViewState for SavePlan on the next postback.
            this.ViewState["planid"] = plan.ID;
            jh.Show();
            return;
          }
        case "DelPlan":
          // Deletion passes the user name and the admin flag so wf.DelPlan can check ownership.
          // The list is then rebound.
          wf.DelPlan(int.Parse(param), ui.My.UserInfo.UserName, ui.My.RolePower.SysAdmin);
          BindPlans();
          return;
        // Sorting again by the current field flips the direction. A new field whose name contains
        // "Time" starts descending, except ReceiveTime, and any other field starts ascending. For
        // example, clicking a time column twice gives descending, then ascending.
        case "Sort":
          {
            TransType curView = getCurTransView();
            TransSortField field = (TransSortField)Enum.Parse(typeof(TransSortField), param);
            TransSort sort = getCurrentSort(curView);
            if (sort.SortField == field)
              sort.SortDirection = sort.SortDirection == SortDirection.Ascending
                ? SortDirection.Descending : SortDirection.Ascending;
            else
            {
              sort.SortField = field;
              sort.SortDirection = param.Contains("Time") && field != TransSortField.ReceiveTime
                ? SortDirection.Descending : SortDirection.Ascending;
            }
            this.ViewState["Sort"] = sort;
            // A new sort always returns to page 0 of the current view.
            setCurPageIndex(0);
            BindList();
            return;
          }
        default:
          {
            // Any other command must be a FlowOperate name, or the call throws.
            if (!Enum.IsDefined(typeof(FlowOperate), cmd))
              throw new Exception("意外的参数。");
            FlowOperate opera = (FlowOperate)Enum.Parse(typeof(FlowOperate), cmd);
            if (!int.TryParse(param, out id))
              throw new Exception("意外错误：参数丢失。");
            // Edit leaves the page, redirecting to the flow's form editor. Other operations run
            // through wf.OperaFlow and the list is rebound.
            if (opera == FlowOperate.Edit)
            {
              ObjIndex index = wf.getFormIndex(id);
              Response.Redirect("edit.aspx?mode=flow&tid=" + index.TempletID.ToString() + "&rid=" + index.RecordID.ToString());
              return;
            }
            wf.OperaFlow(id, opera, ui.My.UserInfo, ui.My.RolePower.SysAdmin);
            BindList();
            return;
          }
      }
    }

    /// <summary>
    /// Page method for client calls. It returns candidate executors for a flow node, filtered by
    /// term and by the exclude text.
    /// </summary>
    [WebMethod]
    public static string[] getExerList(int flowid, string nodeid, string term, string exclude)
    {
      return wf.getExersList(flowid, nodeid, term, exclude);
    }

    /// <summary>
    /// Page method that returns the user's participation data for a tab as JSON. Unknown tab ids
    /// throw in getTransType.
    /// </summary>
    [WebMethod]
    public static string getTags(string tabId)
    {
      return Util.ToJson(wf.getPartin(getTransType(tabId), ui.My.UserInfo), false);
    }

    /// <summary>
    /// 查看其他用户的事务。
    /// </summary>
    protected void ViewUserTrans(object sender, EventArgs e)
    {
      // "All" redirects without any per-user check. Named users are checked one by one unless the
      // viewer has an adminable flow, and the first one that may not be viewed throws.
      if (rbAll.Checked)
      {
        Response.Redirect("trans.aspx?user=All&tab=" + rblTypes.SelectedValue);
        return;
      }
      string users = tbUser.Value.Trim();
      if (string.IsNullOrEmpty(users))
        throw new Exception("请输入有效的用户名！");
      string[] names = users.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
      if (!ui.HasAdminableFlow())
      {
        foreach (string name in names)
        {
          UserInfo u = Users.getUserInfo(name, true);
          if (!Power.TaskViewable(ui.My.UserInfo, ui.My.RolePower.SysAdmin, u))
            throw new Exception("您无权查看“" + name + "”的事务！");
        }
      }
      // The user list is URL-encoded before it goes back into the query string.
      Response.Redirect("trans.aspx?user=" + Server.UrlEncode(users) + "&tab=" + rblTypes.SelectedValue);
    }

    /// <summary>
    /// 按条件查找流程。
    /// </summary>
    protected void FindFlows(object sender, EventArgs e)
    {
      // Each checked condition adds a field to a fresh finder, so any condition left unchecked is
      // absent.
      FlowFinder finder = new FlowFinder();
      int tid;
      if (cbType.Checked && int.TryParse(ddlType.SelectedValue, out tid))
      {
        finder.TempletID = tid;
        if (cbCond.Checked)
        {
          // A custom filter is read from the session under a key built from the template id, and
          // it must belong to that same template.
          Filter filter = (Filter)Session["FlowFilter_" + tid.ToString()];
          if (filter == null || filter.TempletID != tid)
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
          string t1 = tbTime1.Text.Trim();
          string t2 = tbTime2.Text.Trim();
          // An empty bound opens the range at Time.MinTime or Time.MaxTime.
          if (t1 == "")
            finder.StartTime = Time.MinTime;
          else
          {
            DateTime start;
            if (!DateTime.TryParse(t1, out start))
              throw new Exception("条件中输入的日期值无效！");
            finder.StartTime = start;
          }
          if (t2 == "")
            finder.EndTime = Time.MaxTime;
          else
          {
            DateTime end;
            if (!DateTime.TryParse(t2, out end))
              throw new Exception("条件中输入的日期无效！");
            finder.EndTime = end;
          }
        }
        else
        {
          // Without typed dates, the year, month and day choices form a range ending one second
          // before the next period. For example, 2024 with month 2 and no day gives 2024-02-01
          // 00:00:00 to 2024-02-29 23:59:59.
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
              // The day is clamped to the month's length, so 31 with month 4 searches 30 April.
              int day = Math.Min(int.Parse(ddld.SelectedValue), DateTime.DaysInMonth(year, month));
              finder.StartTime = new DateTime(year, month, day);
              finder.EndTime = new DateTime(year, month, day).AddDays(1).AddSeconds(-1);
            }
          }
        }
      }
      // A finder with no condition at all is replaced by null, so an empty search lists
      // everything. A Filter can only exist together with a TempletID.
      if (!finder.TempletID.HasValue && !finder.State.HasValue && !finder.IsExceed.HasValue
        && !finder.TimeCondition.HasValue && string.IsNullOrEmpty(finder.SubjectKey))
        finder = null;
      this.ViewState["FlowFinder"] = finder;
      this.ViewState["InSearch"] = true;
      this.ViewState["OnlyTid"] = null;
      // Marks this request as a search so SetTypeBtns resets the client type buttons.
      Items["BySearch"] = true;
      setCurPageIndex(0);
      BindCurrentFlows();
      findFlows.Hide();
    }

    /// <summary>
    /// 按条件查找任务。
    /// </summary>
    protected void FindTasks(object sender, EventArgs e)
    {
      // Works like FindFlows, but builds a TaskFinder for the active task view and adds a user
      // condition.
      TransType view = getCurTransView();
      TaskFinder finder = new TaskFinder();
      int tid;
      if (cbType_Tasks.Checked && int.TryParse(ddlType_Tasks.SelectedValue, out tid))
      {
        finder.TempletID = tid;
        if (cbCond_Tasks.Checked)
        {
          Filter filter = (Filter)Session["TaskFilter_" + tid.ToString()];
          if (filter == null || filter.TempletID != tid)
            throw new Exception("勾选了筛选条件，但尚未设置条件（或会话已过期）！");
          finder.Filter = filter;
        }
      }
      // The node-state condition applies only in the Finished view. It is ignored in the Pending
      // view even when checked.
      if (cbState_Tasks.Checked && view == TransType.Finished)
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
          string t1 = tbTime1_Tasks.Text.Trim();
          string t2 = tbTime2_Tasks.Text.Trim();
          if (t1 == "")
            finder.StartTime = Time.MinTime;
          else
          {
            DateTime start;
            if (!DateTime.TryParse(t1, out start))
              throw new Exception("条件中输入的日期值无效！");
            finder.StartTime = start;
          }
          if (t2 == "")
            finder.EndTime = Time.MaxTime;
          else
          {
            DateTime end;
            if (!DateTime.TryParse(t2, out end))
              throw new Exception("条件中输入的日期无效！");
            finder.EndTime = end;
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
      // The user condition needs a non-empty user text. The WorkFlowUser value chosen in the
      // drop-down says which role the names refer to.
      if (cbUsers.Checked)
      {
        string users = tbUsers.Text.Trim();
        if (users == "")
          throw new Exception("请输入用户名作为查找条件！");
        finder.UserCondition = (WorkFlowUser)Enum.Parse(typeof(WorkFlowUser), ddlUsers.SelectedValue);
        finder.Users = users;
      }
      // Without any condition, the user one included, the finder becomes null.
      if (!finder.TempletID.HasValue && !finder.State.HasValue && !finder.IsExceed.HasValue
        && !finder.TimeCondition.HasValue && string.IsNullOrEmpty(finder.SubjectKey)
        && !finder.UserCondition.HasValue)
        finder = null;
      this.ViewState["TaskFinder"] = finder;
      this.ViewState["InSearch"] = true;
      this.ViewState["OnlyTid"] = null;
      Items["BySearch"] = true;
      setCurPageIndex(0);
      // The view read at the start is passed on, so the search rebinds the tab it was started
      // from.
      BindCurrentTasks(view);
      findTasks.Hide();
    }
  }
}
