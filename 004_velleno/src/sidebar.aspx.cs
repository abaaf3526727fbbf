/*
 * Builds the page's sidebar and, in layout mode, the editor that designs it. A request is in
 * layout mode whenever a "layout" value is sent. Otherwise Page_Load walks the resolved layout's
 * BlockIds: it shows the built-in panels declared in markup and adds custom, search, tree and
 * calendar blocks built by the Make* methods. In layout mode every block goes into the candidate
 * area, and the client gets the placed and unused ID lists. Postback handlers edit the `layout`
 * field, then call doSave, which writes to the user's profile or to the shared named layouts
 * depending on `isMine`. ViewState keys curLayout, BlockEditing and RuleID carry editing state
 * between postbacks, and the static getTree web method serves tree blocks' content separately.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Text.RegularExpressions;
using System.Xml.Serialization;
using System.IO;
using System.Web.Services;

using velleno.Model;
namespace velleno
{
  /// <summary>
  /// Page class whose markup-declared controls are the protected fields below; the three private
  /// fields are recomputed on every request by Page_Load before any event handler runs.
  /// </summary>
  public class sidebar : MyPage
  {
    protected ScriptManager sm;
    protected HtmlAnchor aLogin;
    protected HtmlAnchor aProfile;
    protected HtmlAnchor aLogout;
    protected HtmlGenericControl uinfo;
    protected HtmlGenericControl b1;
    protected HtmlGenericControl liAdd;
    protected HtmlGenericControl liFav;
    protected HtmlGenericControl liSc;
    protected HtmlGenericControl spanAdd;
    protected HtmlGenericControl templets;
    protected HtmlGenericControl addInfo;
    protected HtmlGenericControl liInfo;
    protected HtmlGenericControl spanMsg;
    protected HtmlGenericControl spanMail;
    protected HtmlGenericControl spanSms;
    protected HtmlGenericControl spanWx;
    protected HtmlGenericControl liSend;
    protected HtmlGenericControl lastData;
    protected HtmlGenericControl myTools;
    protected TreeView d1;
    protected HtmlGenericControl msg1;
    protected HtmlGenericControl add;
    protected TreeView d2;
    protected HtmlGenericControl msg2;
    protected TreeView d3;
    protected HtmlGenericControl msg3;
    protected HtmlGenericControl divFavs;
    protected HtmlGenericControl msg4;
    protected HtmlGenericControl fav;
    protected HtmlGenericControl divShortcuts;
    protected HtmlGenericControl msg5;
    protected HtmlGenericControl shortcut;
    protected UpdatePanel Starts;
    protected HtmlGenericControl Views;
    protected HtmlGenericControl Online;
    protected HtmlGenericControl ulInfoTree;
    protected HtmlGenericControl InfoTree;
    protected HtmlGenericControl sendMsg;
    protected HtmlGenericControl MsgCenter;
    protected HtmlGenericControl Worktable;
    protected TreeView d;
    protected UpdatePanel Dirs;
    protected HtmlGenericControl CurrentInfo;
    protected HtmlGenericControl inMain;
    protected HtmlGenericControl muViews;
    protected HtmlInputButton btnSave;
    protected HtmlInputButton btnSaveas;
    protected HtmlInputButton btnSelect;
    protected HtmlInputButton btnManage;
    protected UpdatePanel btns;
    protected HtmlInputButton btnExe;
    protected UpdatePanel main;
    protected HtmlGenericControl b2;
    protected HtmlGenericControl inOther;
    protected UpdatePanel newBlks;
    protected HtmlGenericControl other;
    protected pop addb;
    protected TextBox tbTitle;
    protected TextBox htmlContent;
    protected HtmlInputButton btnHelper;
    protected pop ab;
    protected TextBox tbNewTitle;
    protected HtmlGenericControl ulTree;
    protected pop atb;
    protected pop addNode;
    protected PlaceHolder phLayouts;
    protected HtmlGenericControl olRules;
    protected HtmlAnchor aAddRule;
    protected HtmlGenericControl dftrules;
    protected CheckBox cbDisChange;
    protected Button btnOpera;
    protected pop manage;
    protected DropDownList ddlAll;
    protected CheckBox cbRoles;
    protected TextBox tbRoles;
    protected RadioButtonList rblOpera;
    protected CheckBox cbDevice;
    protected DropDownList ddlDevice;
    protected pop rule;
    protected RadioButton rbMy;
    protected RadioButton rbDefault;
    protected RadioButton rbRole;
    protected DropDownList ddlUsable;
    protected pop src;
    protected TextBox asbTitle;
    protected DropDownList ddlts;
    protected DropDownList sls;
    protected pop asb;
    protected TextBox cldTitle;
    protected DropDownList ddlCldts;
    protected DropDownList cldFilter;
    protected DropDownList ddlDate;
    protected DropDownList ddlText;
    protected DropDownList ddlFun;
    protected CheckBox cbShowData;
    protected DropDownList ddlTheme;
    protected TextBox tbBaseTime;
    protected DropDownList ddlCldView;
    protected HtmlGenericControl cldBlock;
    protected pop cld;
    protected TextBox treeTitle;
    protected DropDownList ddlTreeSrc;
    protected DropDownList ddlTreeFilter;
    protected DropDownList ddlReport;
    protected DropDownList ddlDeep;
    protected DropDownList ddlVs;
    protected DropDownList ddlVsLayouts;
    protected pop dnb;
    protected DropDownList ddlBlks;
    protected CheckBoxList cblBlks;
    protected HtmlGenericControl divMsg;
    protected pop im;
    protected HtmlGenericControl diy;
    protected HtmlForm form1;
    protected HtmlGenericControl body;

    /// <summary>
    /// Working layout for this request: getLayout's result, or in layout mode a FullClone of it or
    /// the named layout being edited; every handler mutates this instance and then persists it
    /// through doSave.
    /// </summary>
    private SidebarLayout layout;
    /// <summary>
    /// True whenever a "layout" value is present in the request, even an empty one; it switches the
    /// page from showing the sidebar to editing it.
    /// </summary>
    private bool isLayoutMode;
    /// <summary>
    /// True only for an empty "layout" value with no curLayout in ViewState, i.e. the user is
    /// editing their own profile layout; doSave uses it to choose profile storage over the shared
    /// Sidebars store.
    /// </summary>
    private bool isMine;

    /// <summary>
    /// Typed view of the request profile; CommProfile on it holds the user's personal layout and
    /// the name of the chosen source layout.
    /// </summary>
    protected ProfileCommon Profile { get { return (ProfileCommon)this.Context.Profile; } }
    protected global::ASP.global_asax ApplicationInstance { get { return (global::ASP.global_asax)this.Context.ApplicationInstance; } }
    /// <summary>
    /// Runs on every request, including postbacks, because layout, isLayoutMode and isMine must be
    /// set before any event handler reads them; dynamic calendar blocks are re-added on postbacks
    /// for the same reason.
    /// </summary>
    protected void Page_Load(object sender, EventArgs e)
    {
      // Request's default indexer searches query string, form, cookies and server variables, so
      // null here means the key is absent everywhere.
      string layoutName = Request["layout"];
      isLayoutMode = layoutName != null;
      // Example: "sidebar.aspx?layout=" gives isLayoutMode true and isMine true; "?layout=Sales"
      // gives a named edit; after a save-as, ViewState curLayout is set, so later postbacks of the
      // same page edit the named layout even though the query value is empty.
      isMine = layoutName == "" && ViewState["curLayout"] == null;

      RolePower rp = ui.My.RolePower;
      bool SysAdm = rp.SysAdmin;

      // getLayout reads isLayoutMode, so that flag has to be assigned first.
      layout = getLayout();
      if (isLayoutMode)
      {
        // Only system administrators may edit a named layout; the check uses the flag computed
        // above from RolePower.SysAdmin.
        if (!isMine && !SysAdm) ToShowMsg("非管理员用户不允许编辑命名版式！", PromptType.Error);
        // Editing the personal layout works on the FullClone result rather than the object
        // getLayout returned, so edits are made on that copy until doSave stores it.
        if (isMine) layout = layout.FullClone();
        else
        {
          // The ViewState name, set by save-as and by rename, is passed first to Util.NoneAs with
          // the query name as the second argument, so a layout renamed during this editing session
          // keeps being found.
          string curName = Util.NoneAs(ViewState["curLayout"] as string, layoutName);
          // Exact, case-sensitive match on Name; a null result is reported as an error with the
          // requested name.
          layout = ui.Sidebars.Layouts.Find(item => item.Name == curName);
          if (layout == null) ToShowMsg("不存在名为“" + layoutName + "”的版式！", PromptType.Error);
        }

        // Labels the preview and candidate headings with the named layout's name; for the personal
        // layout the prefix is empty.
        string prefix = isMine ? "" : layout.Name + " ";//编辑命名版式时，prefix告诉人们正在修改的对象是谁。
        b1.InnerText = prefix + "预览区：";
        b2.InnerText = prefix + "候选区：";
      }

      bool auth = Request.IsAuthenticated;
      // BlockIds is the ordered list of blocks placed in the sidebar. ViewState is enabled only in
      // layout mode or when at least one calendar block of the layout is actually placed, since
      // the calendar user controls need it across postbacks.
      List<string> blocks = layout.BlockIds;
      //只有选中了自定义日历，才应当启用ViewState：
      this.Page.EnableViewState = isLayoutMode || (layout.CalendarBlocks != null && layout.CalendarBlocks.Exists(cb => blocks.Contains(cb.ID)));

      // Built-in panels are configured only when placed, or in layout mode where every block is
      // shown as a candidate.
      if (isLayoutMode || blocks.Contains("Starts"))
      {
        templets.Visible = ui.My.TempletAdmin;
        liInfo.Visible = rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
        addInfo.Visible = rp.InfoPower.AllowPublish;
        // The worktable needs workflow enabled plus either a signed-in user or a user allowed to
        // start flows anonymously.
        Worktable.Visible = Sys.WorkFlow.Enabled && (auth || ui.My.FlowStartable);
        MsgCenter.Visible = auth && Sys.EnableMessage;
        // The send-message link inside the message center is decided only when the center itself
        // is visible.
        if (MsgCenter.Visible) sendMsg.Visible = rp.MsgPower.AllowSend;
        spanMsg.Visible = Sys.EnableMessage && rp.MsgPower.AllowSend;
        spanMail.Visible = rp.MailPower.AllowSend;
        spanWx.Visible = Sys.Weixin.Enabled && rp.WeixinPower.AllowSend;
        // SMS also needs a non-empty configured UserID besides the enable flag and the send
        // permission.
        spanSms.Visible = Sys.SmsSetting.Enabled && rp.SmsPower.AllowSend && !string.IsNullOrEmpty(Sys.SmsSetting.UserID);
        // The "send" entry is shown when at least one of the four channels above is available.
        liSend.Visible = spanMsg.Visible || spanMail.Visible || spanWx.Visible || spanSms.Visible;
      }
      if (isLayoutMode || blocks.Contains("Online"))
        Online.Visible = auth;
      if (isLayoutMode || blocks.Contains("InfoTree"))
      {
        InfoTree.Visible = rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish;
        if (InfoTree.Visible)
          ulInfoTree.Attributes["treedata"] = ui.getInfoTree(); 
      }

      // Set to true when a search block is placed on first load; it later registers the
      // LoadDatePicker startup script.
      bool calendarLoaded = false;
      // First request in display mode: place blocks in inMain in BlockIds order.
      if (!isLayoutMode && !IsPostBack)
      {//添加版块到页面上。
        HashSet<string> exists = new HashSet<string>();//已经被添加到页面上的元素的ID值
        // Controls declared in markup inside inMain are the built-in blocks; each is shown only if
        // its ID is in BlockIds, and its ID is recorded so the loop below does not try to build it
        // again.
        foreach (Control ctrl in inMain.Controls)
        {
          ctrl.Visible = blocks.Contains(ctrl.ID);
          exists.Add(ctrl.ID);
        }
        foreach (string item in blocks)
        {
          // Each remaining ID is looked up as a custom, search, tree, then calendar block; the
          // first kind that has it wins, and an ID that matches none is ignored.
          if (exists.Contains(item)) continue;

          {//加入自定义块：
            // CustomBlocks is treated as always present here, while the other three block lists
            // may be null and are checked first.
            CustomBlock block = layout.CustomBlocks.Find(block2 => block2.ID == item);
            if (block != null) { inMain.Controls.Add(MakeCustomBlock(block, false)); continue; }
          }
          if (layout.SearchBlocks != null)
          {//加入搜索块
            SearchBlock block = layout.SearchBlocks.Find(block2 => block2.ID == item);
            if (block != null) { calendarLoaded = true; inMain.Controls.Add(MakeSearchBlock(block)); continue; }
          }
          if (layout.TreeBlocks != null)
          {//加入树形导航
            TreeBlock block = layout.TreeBlocks.Find(block2 => block2.ID == item);
            if (block != null)
            {
              Control ctrl = MakeTreeBlock(block);
              // MakeTreeBlock returns null when the user may not read the template, so such a
              // block simply does not appear.
              if (ctrl != null) inMain.Controls.Add(ctrl);
              continue;
            }
          }
          if (layout.CalendarBlocks != null)
          {//加入日历
            CalendarBlock block = layout.CalendarBlocks.Find(block2 => block2.ID == item);
            if (block != null) inMain.Controls.Add(MakeCalendarBlock(block));
          }
        }//end foreach
      }
      else if (!isLayoutMode && layout.CalendarBlocks != null)
      {//即使用户偶然回退回来，日历控件依然应该正确呈现（版式模式下日历都在候选区，见下）：
        // On display-mode postbacks the calendar user controls must be recreated with the same
        // IDs, or their posted state and events would be lost; other dynamic blocks are not
        // rebuilt on postback.
        foreach (CalendarBlock cb in layout.CalendarBlocks)
          if (blocks.Contains(cb.ID))
            inMain.Controls.Add(MakeCalendarBlock(cb));
      }
      // The client receives the placed ID list in the "blocks" attribute of the main area.
      inMain.Attributes["blocks"] = Util.ToJson(blocks, false);

      if (!IsPostBack)
      {
        // Customising the sidebar is allowed to system administrators, or to everyone when the
        // system-wide SidebarChangable switch is on.
        bool diyable = SysAdm || Sys.SidebarChangable;
        //至此，栏目显示的内容已经计算出：
        if (isLayoutMode && !diyable) ToShowMsg("非管理员用户不允许自定义左侧栏！", PromptType.Error);

        bool IsMob = IsMobile;
        // The user info strip with login/profile/logout appears only on mobile devices and never
        // in layout mode.
        uinfo.Visible = isLayoutMode ? false : IsMob;
        if (uinfo.Visible)
        {
          aLogin.Visible = !auth;
          ui.SetVisible(auth, aLogout, aProfile);
        }
        diy.Visible = isLayoutMode ? false : diyable;
        // The add-node, layout-source and add-tree dialogs exist only in layout mode; the manage
        // and rule dialogs additionally require a system administrator.
        ui.SetVisible(isLayoutMode, addNode, src, atb);
        ui.SetVisible(isLayoutMode ? SysAdm : false,manage, rule);//自定义侧栏版式的切换功能只对系统管理员开放，与权限系统无关。
        // The directory tree is shown only if the user has some power on the root directory (ID
        // 0).
        Dirs.Visible = Dirs.Visible && Power.getDirPower(0) > 0;
        if (!isLayoutMode)
        {
          if (calendarLoaded) ClientScript.RegisterStartupScript(this.GetType(), "loadPicker", "LoadDatePicker();", true);
        }

        if (isLayoutMode)
        {//只有在【自定义侧栏】模式，版式切换功能才对系统管理员开放
          if (SysAdm)
          {
            // Administrators get the named-layout list for the rule dialog; BindLayouts itself
            // also runs InitImport to fill the block-import source list.
            BindLayouts();
            im.Visible = true;

            // Caps the import source dropdown's width at 200 so long layout names don't stretch
            // the dialog.
            Util.LimitDdlWidth(ddlBlks, 200);
            InitImport();
          }
        }
        //树形目录
        if (Dirs.Visible) ReloadDirs();
        //开始任务
        if (Starts.Visible) ReloadStarts();
        //初始化每页的风格：
        string css = Sys.SideStyle == SideStyle.Light ? "" : Sys.SideStyle.ToString();
        // In layout mode the body additionally gets the "layout" class, appended to the style
        // class chosen from Sys.SideStyle (Light adds none, other values add their enum name).
        if (isLayoutMode)
        {
          Page.Title = "自定义左侧栏";
          css += " layout";
          ui.SetVisible(true, addb, ab, asb, cld, dnb, b1, btns, other);
          btnSaveas.Visible = SysAdm;
          btnManage.Visible = SysAdm;
          // Non-administrators can pick a named layout as their source only when at least one
          // named layout exists.
          btnSelect.Visible = !SysAdm && ui.Sidebars.Layouts.Count > 0;
          //根据用户的权限，准备可添加的项目：
          PreProcessForAddElement();
          //加入候选区域的版块：
          Control ctrl;
          // Every block of the layout is rendered into the candidate area, placed or not; the JSON
          // sent below tells the client script which IDs belong in the preview and which are
          // unused.
          foreach (CustomBlock block in layout.CustomBlocks)
          {
            ctrl = MakeCustomBlock(block, true);
            inOther.Controls.Add(ctrl);
          }
          if (layout.SearchBlocks != null)
          {
            foreach (SearchBlock block in layout.SearchBlocks)
            {
              ctrl = MakeSearchBlock(block);
              inOther.Controls.Add(ctrl);
            }
          }
          if (layout.TreeBlocks != null)
          {
            foreach (TreeBlock block in layout.TreeBlocks)
            {
              ctrl = MakeTreeBlock(block);
              if (ctrl != null) inOther.Controls.Add(ctrl);
            }
          }
          if (layout.CalendarBlocks != null)
          {
            foreach (CalendarBlock block in layout.CalendarBlocks)
              inOther.Controls.Add(MakeCalendarBlock(block));
          }
          //将不在layout和layout.UnusedBlockIds内的项目，补充到候选区域上：
          List<string> Unuseds = new List<string>(layout.UnusedBlockIds);
          // Online, InfoTree and Views are added to the unused list whenever they appear in
          // neither list, so they always show up somewhere. Example: blocks [Starts, Dirs] with no
          // unused IDs yields unused [Online, InfoTree, Views]; the two lists are then sent
          // together as one JSON array to InitForLayout.
          foreach (string repBlk in new string[] { "Online", "InfoTree", "Views" })
            if (!blocks.Contains(repBlk) && !Unuseds.Contains(repBlk))
              Unuseds.Add(repBlk);
          // 将布局信息发到客户端：
          string json = Util.ToJson(new List<string>[] { blocks, Unuseds }, false);
          //初始化操作界面：
          ClientScript.RegisterStartupScript(this.GetType(), "InitForLayout", "InitForLayout(" + json + ");", true);//用ClientScript.RegisterStartupScript(..., false)的话ViewState不返回!!
          // Registers the page's pop-up help for the "sidebar" key in layout mode.
          ui.ProcessPopHelp("sidebar");
        }
        else
        {
          //处理历史记录的显示情况：
          ui.SetVisible((!layout.BlockIds.Contains("Views")), lastData, muViews);
          //对于呼叫中心，需要获取电话并查询数据库：
          if (Sys.Hotline.Enabled && ui.My.IsCaller && !IsMob)
          {
            // The hotline script needs to know whether call history can be recorded: that requires
            // a configured history field that still exists on the configured history template. The
            // lastData/muViews history panels just above are shown only when Views is not a placed
            // block.
            bool needRec = !string.IsNullOrEmpty(Sys.Hotline.HistoryRecord);
            if (needRec)
            {
              Templet tp = Templets.getTemplet(Sys.Hotline.HistoryTemplet);
              if (tp == null || Fields.getField(tp.ID, Sys.Hotline.HistoryRecord) == null) needRec = false;
            }
            // needRec is declared as a global before hotline.js is fetched, so the script can read
            // it on load.
            ScriptManager.RegisterStartupScript(this, this.GetType(), "hotline", "var needRec=" + needRec.ToString().ToLower() + ";$.getScript('js/hotline.js');", true);
          }
        }

        // An empty class string leaves the body without a class attribute; nothing else follows in
        // this branch.
        if (string.IsNullOrEmpty(css)) return;
        body.Attributes["class"] = css.Trim();
      }
      else if (isLayoutMode && layout.CalendarBlocks != null)//加回刚刚添加的日历:
        foreach (CalendarBlock cb in layout.CalendarBlocks)
          inOther.Controls.Add(MakeCalendarBlock(cb));
    }
    /// <summary>
    /// 根据当前的状态信息，获取对应的版式信息
    /// </summary>
    private SidebarLayout getLayout()
    {
      // Resolves the layout in order of precedence: in layout mode the ViewState curLayout;
      // otherwise the profile's SidebarSource, then the layout chosen by the default rules; after
      // that a personal layout saved later than the chosen one overrides it, and Sidebars' default
      // layout is the last fallback.
      Sidebars ss = ui.Sidebars;
      SidebarLayout layout = null;
      //优先使用编辑状态下明确指定的版式
      if (isLayoutMode)
      {
        string curLayout = ViewState["curLayout"] as string;
        if (!string.IsNullOrEmpty(curLayout))
        {
          layout = ss.GetLayout(curLayout);
          if (layout != null) return layout;
        }
      }
      //再考虑自定义左侧栏
      CommProfile cp = Profile.CommProfile;
      // SidebarSource holds the name of a named layout the user picked in SetLayoutSource.
      if (!string.IsNullOrEmpty(cp.SidebarSource))
        layout = ss.GetLayout(cp.SidebarSource);
      if (layout == null)
      {
        // ui.GetDefaultLayout picks a name from the rules list and the default layout name; a name
        // with no matching layout leaves layout null.
        string name = ui.GetDefaultLayout(ss.DefaultLayoutRules, ss.DefaultLayout);
        layout = ss.GetLayout(name);
      }
      // The personal layout can only be returned when canCustom holds; the outer test on
      // authentication alone never reaches the return.
      bool canCustom = ui.My.RolePower.SysAdmin || Sys.SidebarChangable;
      //再尝试自定义版式
      if (canCustom || Request.IsAuthenticated)
      {
        SidebarLayout mySavedLayout = cp.SidebarLayout;
        // SavedAt works as a switch: MinValue (set by SetLayoutSource when another source is
        // picked) means the personal layout is ignored, while MaxValue or a save time newer than
        // the chosen layout's makes it win. Example: named layout saved yesterday, personal saved
        // today, so the personal one is returned.
        if (canCustom && mySavedLayout.SavedAt > DateTime.MinValue)
          if (layout == null || layout.SavedAt < mySavedLayout.SavedAt)
            return mySavedLayout;
      }
      // If no source yielded a layout, the default layout defined by Sidebars is used.
      return layout ?? ss.GetDefaultLayout();
    }

    /// <summary>
    /// 命名版式和自定义版式的域值是不一样的，来源也不同，因此在布局编辑前最好有一个“克隆”操作。
    /// 而该过程，将调用该方法根据已有的权限，指定可添加的内容列表。
    /// </summary>
    private void PreProcessForAddElement()
    {
      // Fills the template dropdowns of the search, calendar and tree dialogs with templates the
      // user can read, then runs the three change handlers so each dialog's dependent lists match
      // the first template.
      RolePower rp = ui.My.RolePower;
      List<Templet> ts = Templets.getTemplets(OperatePower.Read, false);
      foreach (DropDownList ddl in new DropDownList[] { ddlts, ddlCldts, ddlTreeSrc })
      {
        ddl.DataSource = ts;
        ddl.DataTextField = "Name";
        ddl.DataValueField = "ID";
        ddl.DataBind();
        // An empty placeholder value makes the later int.TryParse in the add handlers fail, so
        // adding without a template is rejected.
        if (ddl.Items.Count == 0) ddl.Items.Add(new ListItem("- 无 -", ""));
      }
      FillSearchLayouts(null, null); // the search, tree and calendar boxes' second lists: the entries of the form they show
      FillTreeFilter(null, null);
      CldBindChanged(null, null);
    }


    /// <summary>
    /// 这是针对[自定义左侧栏]功能特殊定制的对话框。由于日历绑定的设置相对复杂，涉及的字段较多，因此有这个代码。
    /// </summary>
    protected void AddCldBlock(object sender, EventArgs e)
    {
      // Validates the calendar dialog, then creates a calendar block or updates the one named in
      // ViewState BlockEditing, saves the layout and sends the rendered block to the client
      // through the newBlks panel.
      string title = cldTitle.Text.Trim();
      if (string.IsNullOrEmpty(title)) throw new Exception("必须输入版块标题！");
      // The title limit is 25 as measured by Util.CountCharsAsCHS.
      if (Util.CountCharsAsCHS(title) > 25) throw new Exception("版块标题太长！请删减。");

      int tid;
      if (!int.TryParse(ddlCldts.SelectedValue, out tid)) throw new Exception("必须指定一个有效的数据源！");
      string filter = cldFilter.SelectedValue;
      string bindFiled = ddlDate.SelectedValue;
      string valueField = ddlText.SelectedValue;
      string compute = ddlFun.SelectedValue;
      string view = ddlCldView.SelectedValue;
      string theme = ddlTheme.SelectedValue;
      Field fBind = Fields.getField(tid, bindFiled);
      // The bind field must exist on the template and map to DbType.DateTime.
      if (fBind == null || Fields.getDbtype(fBind) != System.Data.DbType.DateTime) throw new Exception("必须指定一个有效的日期字段作为绑定字段！");
      ComputeFunction? cf = null;
      // Statistics are configured only when both a value field and a function are chosen; the
      // value field must then be Decimal, and Enum.Parse throws for any function name outside
      // ComputeFunction.
      if (!string.IsNullOrEmpty(valueField) && !string.IsNullOrEmpty(compute))
      {
        cf = (ComputeFunction)Enum.Parse(typeof(ComputeFunction), compute);
        Field fValue = Fields.getField(tid, valueField);
        if (fValue == null) throw new Exception("所选的展现字段已不存在！");
        if (Fields.getDbtype(fValue) != System.Data.DbType.Decimal) throw new Exception("所选的展现字段非数值类型，不能用于统计！");
      }
      string baseTime = tbBaseTime.Text.Trim();
      // The start date may be empty, a parseable date, a Regs.Now match, or a date function
      // expression; the last is accepted only if Data.getDefaultValue can evaluate it, the same
      // call MakeCalendarControl uses later.
      if (baseTime != "" && !Util.IsDateTime(baseTime) && !Regs.Now.IsMatch(baseTime))
      {
        if (baseTime.Contains("("))
        {
          try { Data.getDefaultValue(new Field { DataType = velleno.Model.DataType.DateTime, DefaultVal = baseTime }); }
          catch (Exception ex) { throw new Exception("您似乎使用了日期函数作为默认值，但是：" + ex.Message); }
        }
        else throw new Exception("初始日期设置无效！");
      }

      CalendarView cv = (CalendarView)Enum.Parse(typeof(CalendarView), view);
      // BlockEditing holds an ID only when OperaBlock opened the dialog for editing; a null ID
      // matches no block, so a new block is created.
      string bid = ViewState["BlockEditing"] as string;
      CalendarBlock cb = null;
      if (layout.CalendarBlocks != null)
        cb = layout.CalendarBlocks.Find(x => x.ID == bid);
      else layout.CalendarBlocks = new List<CalendarBlock>();
      bool newBlk = cb == null;
      if (newBlk)
      {
        cb = new CalendarBlock()
        {
          Title = title,
          TempletID = tid,
          Filter = filter,
          BindField = bindFiled,
          ValueField = valueField,
          Compute = cf,
          ShowData = cbShowData.Checked,
          DefaultView = cv,
          InitDate = baseTime,
          Theme = theme,
        };
        layout.CalendarBlocks.Add(cb);
        // New blocks go to UnusedBlockIds, i.e. the candidate area, which is why the sidebar
        // itself needs no reload.
        layout.UnusedBlockIds.Add(cb.ID);
      }
      else
      {
        cb.Title = title;
        cb.TempletID = tid;
        cb.Filter = filter;
        cb.BindField = bindFiled;
        cb.ValueField = valueField;
        cb.Compute = cf;
        cb.ShowData = cbShowData.Checked;
        cb.DefaultView = cv;
        cb.InitDate = baseTime;
        cb.Theme = theme;
      }
      doSave(false);//添加版块时是在候选区域，不需要更新左侧栏的。

      // Cleared so the next time the dialog opens it creates a block instead of editing this one.
      ViewState["BlockEditing"] = null;

      Control ctrl = MakeCalendarBlock(cb);
      // newBlks carries only the block just saved; the client moves it into place after BlockAdded
      // runs.
      newBlks.ContentTemplateContainer.Controls.Clear();
      newBlks.ContentTemplateContainer.Controls.Add(ctrl);
      newBlks.Update();

      // The wrapper's ID equals the block ID, as MakeCalendarBlock sets it; the flag tells the
      // client whether to insert a new block or replace an existing one.
      cld.RegisterScript("BlockAdded('" + ctrl.ID + "', " + newBlk.ToString().ToLower() + ");");//顺便刷新一次版块区
      cld.Hide();
    }
    /// <summary>
    /// 数据源变化时，根据新数据源重新绑定过滤器、日期字段与展现字段。
    /// </summary>
    protected void CldBindChanged(object sender, EventArgs e)
    {
      // Rebinds the calendar dialog's filter, date and value lists for the selected template; with
      // no valid template only the filter list is hidden and the other lists keep their current
      // items.
      string tid = ddlCldts.SelectedValue;
      int itid = 0;
      int.TryParse(tid, out itid);
      Templet t = itid > 0 ? Templets.getTempletById(itid) : null;
      if (t != null)
      {
        //绑定过滤器:
        Util.BindList(cldFilter, t.Filters, "Name", "Name");
        Util.LimitDdlWidth(cldFilter, 175);
        bool hasFilters = cldFilter.Items.Count > 0;
        cldFilter.Visible = hasFilters;
        // The empty placeholder is added only when the template has filters, since the list is
        // hidden otherwise.
        if (hasFilters) cldFilter.Items.Insert(0, new ListItem("- 选择过滤器 -", ""));

        //绑定“绑定字段”：
        List<Field> fs = Fields.getFields(t.ID, true, false);
        // One field is added for each BaseAttribute value except ID, so base attributes can also
        // serve as date or value fields.
        foreach (BaseAttribute ba in Enum.GetValues(typeof(BaseAttribute)))
          if (ba != BaseAttribute.ID)
            fs.Add(Fields.getField(itid, ba.ToString()));
        List<Field> drivers = fs.FindAll(f => Fields.getDbtype(f) == System.Data.DbType.DateTime);
        Util.BindList(ddlDate, drivers, "Name", "FieldName");
        if (ddlDate.Items.Count == 0) ddlDate.Items.Add(new ListItem("- 无 -", ""));
        else
        {
          // The first real date field is selected before the placeholder is inserted; the
          // selection stays on that item, now at index 1, so the dialog defaults to a usable date
          // field.
          ddlDate.SelectedIndex = 0;
          ddlDate.Items.Insert(0, new ListItem("- 选择 -", ""));
        }
        //绑定展现字段：
        fs.RemoveAll(f =>
        {
          Field fReal = Fields.getRealField(f);
          velleno.Model.DataType dt = fReal.DataType;
          if (dt == velleno.Model.DataType.Text)
          {
            if (fReal.ContentLen > 0) return fReal.ContentLen > 255;
            else return true;
          }
          return false;
        });
        Util.BindList(ddlText, fs, "Name", "FieldName");
        ddlText.Items.Insert(0, new ListItem("- 选择 -", ""));
        // Pre-selects the template's first identifying field when it is in the list.
        Util.TrySetListValue(ddlText, t.FirstIdenField);
        cbShowData.Checked = false;
      }
      else cldFilter.Visible = false;
    }
    /// <summary>重建目录树；回发期间请求客户端重新初始化</summary>
    protected void ReloadDirs()
    {
      // Rebuilds the children of the root node declared in markup, which must exist, and renames
      // that root to the configured root directory name.
      BuildTree(null, null);
      d.Nodes[0].Text = Sys.RootDirName;
      if (IsPostBack)
      {
        // During a partial postback the tree is replaced, so the client is asked to rerun InitDirs
        // after the Dirs panel updates.
        ScriptManager.RegisterStartupScript(this.Dirs, this.GetType(), "initDirs", "InitDirs();", true);//回调过程中控件内容已刷新，请求重新初始化
        this.Dirs.Update();
      }
    }
    /// <summary>
    /// Rebinds the "start" panel; during a partial postback it also asks the client to rerun
    /// InitStarts and refreshes the panel.
    /// </summary>
    protected void ReloadStarts()
    {
      SetStartTasks(null, null);
      if (IsPostBack)
      {
        ScriptManager.RegisterStartupScript(Starts, this.GetType(), "initStarts", "InitStarts();", true);//回调过程中控件内容已刷新，请求重新初始化
        Starts.Update();
      }
    }

    /// <summary>当前位置统一对外分配的出口</summary>
    protected void ExecAction(object sender, EventArgs e)
    {
      // The argument must have exactly two '|'-separated parts: a command or search block ID, then
      // a payload. Example: "reloadDirs|" splits into 2 parts; a payload containing '|' is
      // rejected.
      string args = Request.Form[postEventArgumentID];
      string[] pts = args.Split("|".ToCharArray());
      if (pts.Length != 2) throw new Exception("参数错误！");

      string blockType = pts[0];

      switch (blockType)
      {
        case "reloadDirs"://更新dir树的ajax回调、刷新操作：
          ReloadDirs(); break;
        case "reloadStarts": ReloadStarts(); break;
        default://剩余情况都是搜索块
          // Any other first part is taken as a search block ID, and the payload is the JSON of its
          // inputs.
          doSearch(blockType, pts[1]); break;
      }
    }
    /// <summary>搜索块的异步回调的响应方法</summary>
    protected void doSearch(string blockid, string arg)
    {
      try
      {
        // ps has one entry per placeholder condition, in PlaceHolders order; each entry holds the
        // first value and, for range conditions, the second.
        object[][] ps = Util.ParseJson<object[][]>(arg, false);
        // A missing block is reported through the same winalert script as every other error in
        // this method.
        if (layout.SearchBlocks == null) throw new Exception("找不到该搜索版块！");
        SearchBlock sb = layout.SearchBlocks.Find(item => item.ID == blockid);
        if (sb == null) throw new Exception("找不到该搜索版块！");
        SearchLayout sl = sb.SearchLayout;
        Templet t = Templets.getTempletById(sb.TempletID);
        if (t == null) throw new Exception("该搜索版块所在的模板已不存在！");

        // Input values are written into the FullClone result, not into the filter stored on the
        // search layout.
        Filter filter = sl.Filter.FullClone();

        // With a single placeholder an empty input is an error; with several, empty ones are
        // dropped from the filter below.
        bool onlyOne = sl.PlaceHolders.Count == 1;
        List<int> noInputs = new List<int>();
        for (int i = 0; i < sl.PlaceHolders.Count; i++)
        {
          int cid = sl.PlaceHolders[i];//占位序号
          FilterCondition fc = filter.Filters[cid];
          object[] input = ps[i];
          // A condition counts as empty when its first value is empty, unless it is
          // CondOperator.介于 and its second value is filled, so a range with only one end still
          // counts as input.
          if (string.IsNullOrEmpty(input[0] as string) &&
            (fc.Operator != CondOperator.介于 || string.IsNullOrEmpty(input[1] as string)))
          {
            if (onlyOne) throw new Exception("必须输入搜索条件！");
            //由于有“忽略占位条件”的功能，单个占位条件为空属于正常情况：
            noInputs.Add(cid);
            continue;//跳过这一趟循环即可。
          }

          // The "[Null]" value comes from the blank option MakeSearchControl adds for nullable
          // fields; it becomes an empty search value.
          if (input[0] as string == "[Null]") input[0] = "";
          if (fc.DataType == velleno.Model.DataType.YesNo)
          {
            //对“是/否”字段不需要考虑操作符：
            if (!Util.TryParseBool(input[0] as string, out fc.BoolValue))
              throw new Exception(onlyOne ? "条件值超出预期。" : "第" + (i + 1) + "个条件的值超出预期。");
          }
          else
          {
            CondOperator op = fc.Operator;
            fc.Value1 = input[0] as string;
            if (op == CondOperator.介于) fc.Value2 = input[1] as string;
            //特殊列“保密级别”要确保存的是数字：
            if (fc.FieldName == BaseAttribute.SecLevel.ToString())
            {
              // The security level is posted as an enum name and stored as its byte value; an
              // unknown name makes Enum.Parse throw, which the catch turns into an alert.
              fc.Value1 = ((byte)(SecLevels)Enum.Parse(typeof(SecLevels), fc.Value1)).ToString();
              if (op == CondOperator.介于) fc.Value2 = ((byte)(SecLevels)Enum.Parse(typeof(SecLevels), fc.Value2)).ToString();
            }
            //检查条件设置：
            if (op == CondOperator.最大的 || op == CondOperator.最小的)
            {
              //整数设置项，对“前多少条”或“后多少条”的处理：
              int mr;
              // For CondOperator.最大的 and CondOperator.最小的 the value is a row count and must be an
              // integer from 1 to 10000: "50" passes, "0", "20000" or "abc" are rejected.
              if (string.IsNullOrEmpty(fc.Value1) || !int.TryParse(fc.Value1, out mr) || mr < 1 || mr > 10000)
                throw new Exception((onlyOne ? "" : "条件" + (i + 1) + "中") + "必须输入介于1到10000之间的数字！");
            }
            else if (Util.Is(op, CondOperator.包含于, CondOperator.不包含于, CondOperator.包含, CondOperator.不包含) &&
              string.IsNullOrEmpty(fc.Value1))
              throw new Exception(onlyOne ? "必须输入搜索关键字。" : "第" + (i + 1) + "个条件未输入！");
            // Numeric conditions need parseable decimals; an empty value passes this check.
            if (fc.DataType == velleno.Model.DataType.Numeric)
            {
              decimal tmpValue;
              if (!string.IsNullOrEmpty(fc.Value1) && !decimal.TryParse(fc.Value1, out tmpValue))
                throw new Exception(onlyOne ? "只能输入数字！" : "第" + (i + 1) + "个条件只能输入数字！");
              if (op == CondOperator.介于 && !string.IsNullOrEmpty(fc.Value2) && !decimal.TryParse(fc.Value2, out tmpValue))
                throw new Exception(onlyOne ? "只能输入数字！" : "第" + (i + 1) + "个条件只能输入数字！");
            }
            // Outside numeric and date fields, a 介于 condition needs both ends.
            if (fc.DataType != velleno.Model.DataType.Numeric && fc.DataType != velleno.Model.DataType.DateTime && op == CondOperator.介于)
              if (fc.Value1 == "" || fc.Value2 == "") throw new Exception(onlyOne ? "请完整输入条件！" : "第" + (i + 1) + "个条件输入不完整！");
          }

          // Puts the edited condition back at its index so the filter reflects the inputs.
          filter.Filters[cid] = fc;
        }
        if (noInputs.Count > 0)
        {
          // LogicOperators[k] sits between conditions k and k+1. Dropping condition cid also drops
          // the operator before it, or operator 0 when cid is 0. Example: [A,B,C] with operators
          // [And, Or] and B empty gives [A,C] with [Or].
          for (int i = noInputs.Count - 1; i >= 0; i--)
          {
            int cid = noInputs[i];
            filter.Filters.RemoveAt(cid);
            if (cid > 0)
            {
              if (filter.LogicOperators.Count > cid - 1)
                filter.LogicOperators.RemoveAt(cid - 1);
            }
            else if (filter.LogicOperators.Count > 0)
              filter.LogicOperators.RemoveAt(0);
          }
          if (filter.Filters.Count == 0)
            throw new Exception("必须输入搜索条件！");
        }

        // The search settings are stored in application state under a random "S" key and handed to
        // view.aspx through the transfer parameter; the client opens that URL with toLoad.
        getData_setting gds = new getData_setting(GettingDataWay.Filter, filter);
        gds.SortSetting = t.ViewSetting.DefaultSort;
        gds.Description = t.Name + " > 搜索结果";
        string applyArgument = "S" + Util.RanCode(5);
        Application[applyArgument] = gds;
        string url = "view.aspx?tid=" + t.ID + "&transfer=" + applyArgument;
        ScriptManager.RegisterStartupScript(this, this.GetType(), "searched", "toLoad('" + url + "');", true);
      }
      catch (Exception ex) { ScriptManager.RegisterStartupScript(this, this.GetType(), "searched", "winalert('错误：" + ui.ProcessMsgForJs(ex.Message) + "');", true); }
    }


    /// <summary>递归构建模板树</summary>
    protected void initTempletTree(List<Templet> templets, TreeNodeCollection Nds, int ParentID, string baseUrl, bool sysAdmin)
    {
      // Fills Nds with folder nodes first, then the templates of folder ParentID, recursing into
      // folders. At the root it also decides which folders start expanded and folds surplus
      // templates into a dropdown.
      Nds.Clear();
      SortSetting ss = Templets.getTempletSort(ParentID, Profile.TempletOrders, sysAdmin);
      List<TempletFolder> fds = Templets.getSubFolders(ParentID, ss);//fds和templets分开方便考察孩子节点
      List<Templet> embs = templets.FindAll(item => item.FolderID == ParentID);
      int embCounts = 0;//级次1的模板数量：
      int nds = embs.Count;//第一级的普通节点加入后的控件数量
      int fdsCount = fds.Count;
      foreach (TempletFolder tf in fds)
      {
        int fid = tf.ID;
        List<Templet> current = templets.FindAll(item => item.FolderID == fid);
        int count = current.Count;
        // A folder appears only if it holds templates from the list directly or has some deeper
        // down, so empty branches are hidden.
        if (count != 0 || Templets.ExistChildren(fid, templets))
        {
          TreeNode trn = new TreeNode(tf.Name);
          trn.SelectAction = TreeNodeSelectAction.Expand;
          if (ParentID == 0)
          {
            bool isExpand;
            // Expansion at the root: with no root templates and at most one folder it always
            // expands. Otherwise the first folder expands if root templates plus folders plus its
            // own templates total under 10 (3+2+4=9 expands). Later folders expand only if there
            // are no root templates, fewer than 3 folders and fewer than 5 templates inside.
            if (nds == 0 && fdsCount <= 1) isExpand = true;
            else if (Nds.Count == 0) isExpand = (nds + fdsCount + count < 10);//防止项目数量太多
            else isExpand = nds == 0 && fdsCount < 3 && count < 5;//不要隐藏得太过了。
            trn.Expanded = isExpand;
            // embCounts counts visible top-level rows: one per folder, plus its templates when it
            // starts expanded.
            embCounts++;//计算顶层的项目个数，以决定后面的模板是否要折叠
            if (isExpand) embCounts += count;
          }
          trn.NavigateUrl = "templets.aspx?mode=data&folder=" + fid;
          initTempletTree(templets, trn.ChildNodes, fid, baseUrl, sysAdmin);
          Nds.Add(trn);
        }
      }
      //枚举模板以访问过滤器
      bool showFilters = baseUrl.StartsWith("view.aspx");
      for (int i = 0; i < nds; i++)
      {
        // Once 12 rows are visible at the root and more than two templates remain, the rest go
        // into a "-更多-" dropdown rendered as one node's text. Example: 8 collapsed folders and 10
        // templates; at i=4 embCounts is 12, so templates 4 to 9 go into the dropdown.
        if (ParentID == 0 && embCounts >= 12 && i < nds - 2)
        {
          List<Templet> ss2 = embs.GetRange(i, nds - i);
          DropDownList ddl = makeDropDownList(ss2, baseUrl);
          TreeNode trn = new TreeNode(Util.RenderControlHTML(ddl));
          trn.SelectAction = TreeNodeSelectAction.Expand;
          Nds.Add(trn);
          return;//离开
        }
        Templet t = embs[i];
        TreeNode node = new TreeNode(t.Name);
        if (showFilters && Util.Have(t.Filters))
          foreach (Filter f in t.Filters)
            if (f.Visible)
            {
              TreeNode newNode = new TreeNode(f.Name);
              newNode.NavigateUrl = "advSearch.aspx?tid=" + t.ID + "&mode=applyFilter&filterName=" + Server.UrlEncode(f.Name);
              node.ChildNodes.Add(newNode);
            }
        //添加节点:
        node.NavigateUrl = baseUrl + t.ID;
        Nds.Add(node);
        // Only root templates count toward the fold-away threshold.
        if (ParentID == 0) embCounts++;//计算顶层的项目个数，以决定后面的模板是否要折叠
      }//foreach
    }
    /// <summary>绑定“开始任务”及其子列表的数据；该方法可以在doPostBack过程中被调用以刷新该区域数据</summary>
    protected void SetStartTasks(object sender, EventArgs e)
    {
      // At most 15 links are shown per list before the rest move into a dropdown.
      int newCount = 15;
      bool sysAdmin = ui.My.RolePower.SysAdmin;
      myTools.Visible = Request.IsAuthenticated;
      // The returned set is compared against template table names; templates in it are hidden
      // unless they have relations or a default directory.
      HashSet<string> children = Templets.getSubTemplets();
      //新建，有权限才可见
      ui.SetVisible(ui.My.DataAdmin, add, liAdd, spanAdd);
      if (add.Visible)
      {
        List<Templet> tsn = Templets.getTemplets(OperatePower.Write, true);//有新建权限，自然就可浏览
        // Templates for "new" need write power, visibility unless the user is a system
        // administrator, and either relations, a default directory (DefaultDir > -1) or a table
        // name outside the set.
        List<Templet> tsn2 = tsn.FindAll(t => (sysAdmin || Power.getTempletPower(t.ID).Visible) && (t.Relations != null && t.Relations.Count > 0 || t.DefaultDir > -1 || !children.Contains(t.TableName)));
        initTempletTree(tsn2, d1.Nodes, 0, "edit.aspx?tid=", sysAdmin);
      }
      //浏览
      List<Templet> ts = Templets.getTemplets(OperatePower.Read, true);
      // Browse and search trees share the same list: readable templates, minus those excluded by
      // the same set test, and minus invisible ones for non-administrators.
      ts.RemoveAll(t => {
        bool rm = t.DefaultDir < 0 && (t.Relations == null || t.Relations.Count == 0) && children.Contains(t.TableName);
        if (!rm)rm = !sysAdmin && !Power.getTempletPower(t.ID).Visible;
        return rm;
      });
      initTempletTree(ts, d2.Nodes, 0, "view.aspx?tid=", sysAdmin);
      //搜索：
      initTempletTree(ts, d3.Nodes, 0, "advSearch.aspx?tid=", sysAdmin);
      //收藏夹
      Dictionary<ObjIndex, string> favs = Profile.Favorites;
      ui.SetVisible(Sys.EnFavorites && favs != null && favs.Count > 0, fav, liFav);
      if (fav.Visible)
      {
        int i = 0;
        DropDownList ddl = null;
        foreach (KeyValuePair<ObjIndex, string> kvp in favs)
        {
          // Links are added while fewer than 15 exist; the last favourite also becomes a link when
          // no dropdown has been started, so a dropdown never holds a single entry. Example: 16
          // favourites give 16 links; 17 give 15 links plus a two-item dropdown.
          if (divFavs.Controls.Count < newCount || (i == favs.Count - 1 && ddl == null))
          {
            // A positive TempletID points to a record's detail page; otherwise the key's RecordID
            // is used with info.aspx.
            if (kvp.Key.TempletID > 0)
              addLink(divFavs, "detail.aspx?tid=" + kvp.Key.TempletID + "&rid=" + kvp.Key.RecordID, kvp.Value);
            else
              addLink(divFavs, "info.aspx?id=" + kvp.Key.RecordID, kvp.Value);
          }
          else
          {
            if (ddl == null) ddl = new DropDownList();
            // Dropdown values are "TempletID|RecordID"; the empty base URL is passed to the client
            // ddlChanged handler.
            ddl.Items.Add(new ListItem(kvp.Value, kvp.Key.TempletID + "|" + kvp.Key.RecordID));
          }
          i++;
        }
        if (ddl != null) addDropdownlist(ddl, divFavs, null, "");//放入可选取的下拉列表，点击任何一项就开启链接到详细页
      }
      //侧边栏快捷方式
      List<Shortcut> shortcuts = Profile.MyShortcuts;
      ui.SetVisible(shortcuts != null && shortcuts.Count > 0, shortcut, liSc);
      if (shortcut.Visible)
      {
        int j = shortcuts.Count;
        for (int k = 0; k < j; k++)
        {
          Shortcut sc = shortcuts[k];
          addLink(divShortcuts, "view.aspx?shortcut=" + sc.ID, sc.Name);
          // After the 15th link the loop stops, if at least two shortcuts remain, and puts them in
          // a dropdown. Example: 16 shortcuts give 16 links; 17 give 15 links and a dropdown with
          // the last two.
          if (divShortcuts.Controls.Count >= newCount && k < j - 2)
          {
            DropDownList ddl = new DropDownList();
            foreach (Shortcut sc2 in shortcuts.GetRange(k + 1, j - k - 1))
              ddl.Items.Add(new ListItem(sc2.Name, sc2.ID));
            addDropdownlist(ddl, divShortcuts, null, "view.aspx?shortcut=");
            break;
          }
        }
      }

      // Each section shows its "empty" message when nothing was added to it.
      msg1.Visible = d1.Nodes.Count == 0;
      msg2.Visible = d2.Nodes.Count == 0;
      msg3.Visible = d3.Nodes.Count == 0;
      msg4.Visible = divFavs.Controls.Count == 0;
      msg5.Visible = divShortcuts.Controls.Count == 0;
    }
    /// <summary>
    /// Wraps a dropdown in an li appended to container; when ddl is null it is first built from
    /// list. The leading empty "-更多-" item stays selected, so choosing any real entry fires
    /// onchange.
    /// </summary>
    private void addDropdownlist(DropDownList ddl, HtmlGenericControl container, List<Templet> list, string baseUrl)
    {
      if (ddl == null)
      {
        ddl = new DropDownList();
        ddl.DataSource = list;
        ddl.DataTextField = "Name";
        ddl.DataValueField = "ID";
        ddl.DataBind();
      }
      ddl.Items.Insert(0, new ListItem("-更多-", ""));
      ddl.SelectedIndex = 0;
      ddl.Attributes["onchange"] = "ddlChanged(this,'" + baseUrl + "');";
      Util.LimitDdlWidth(ddl, 182);
      HtmlGenericControl v = new HtmlGenericControl("li");
      v.Controls.Add(ddl);
      container.Controls.Add(v);
    }
    /// <summary>
    /// Same dropdown as addDropdownlist builds, but returned unwrapped so initTempletTree can
    /// render it as a tree node's HTML text.
    /// </summary>
    private DropDownList makeDropDownList(List<Templet> list, string baseUrl)
    {
      DropDownList ddl = new DropDownList();
      ddl.DataSource = list;
      ddl.DataTextField = "Name";
      ddl.DataValueField = "ID";
      ddl.DataBind();
      ddl.Items.Insert(0, new ListItem("-更多-", ""));
      ddl.SelectedIndex = 0;
      ddl.Attributes["onchange"] = "ddlChanged(this,'" + baseUrl + "');";
      Util.LimitDdlWidth(ddl, 182);
      return ddl;
    }
    /// <summary>
    /// Appends one li with a link; the visible text is cut by Util.TrimStr at 17.
    /// </summary>
    private void addLink(HtmlGenericControl container, string href, string text)
    {
      HtmlAnchor a = new HtmlAnchor();
      a.HRef = href;
      a.InnerText = Util.TrimStr(text, 17);
      HtmlGenericControl v = new HtmlGenericControl("li");
      v.Controls.Add(a);
      container.Controls.Add(v);
    }

    /// <summary>动态构建【文件树形】</summary>
    protected void BuildTree(object sender, EventArgs e)
    {
      // Rebuilds the directory tree under the root node; it must run before the restore step
      // below, which searches the nodes it creates.
      initTree(d.Nodes[0].ChildNodes, 0);
      //滚动到位的过程，应当在树形菜单真正构建之后。
      int right;//恢复树的展开效果：
      // On a postback whose event argument is a plain integer such as "12", the node with that
      // Value is selected and its ancestors are expanded.
      if (IsPostBack && int.TryParse(Request.Form[postEventArgumentID], out right))
      {//先展开，以证明该节点存在
        TreeNode tn = FindByValue(right.ToString());
        if (tn != null)
        {
          tn.Expanded = true;
          ExpandParent(tn);
        }
      }
    }
    /// <summary>构建文件树的递归方法</summary>
    /// <param name="nds">控件树</param>
    /// <param name="ParentID">内存树的根</param>
    protected void initTree(TreeNodeCollection nds, int ParentID)
    {
      // Adds the child directories of ParentID that the user can at least read, each with a
      // dir.aspx link, and recurses into each added node. Directories the user cannot read are
      // skipped along with everything beneath them.
      nds.Clear();
      SortSetting ss = velleno.Dirs.getDirSort(ParentID, Profile.DirOrders);
      DataView dv = new DataView(velleno.Dirs.Table, "ParentID=" + ParentID, "ID", DataViewRowState.CurrentRows);
      // Without a custom expression, or with SortNumber/DirName ordering, rows sort by DirName for
      // the DirName and Name modes and by ID otherwise, descending when requested.
      if (ss.According == SortAccording.SortNumber || ss.According == SortAccording.DirName || string.IsNullOrEmpty(ss.SortExpression))
      {
        string sort = ss.According == SortAccording.DirName || ss.According == SortAccording.Name ? "DirName" : "ID";
        if (ss.SortDirection == SortDirection.Descending) sort += " desc";
        dv.Sort = sort;
        foreach (DataRowView drv in dv)
        {
          int id = (int)drv["ID"];
          if (Power.getDirPower(id) >= OperatePower.Read)
          {
            TreeNode newNode = new TreeNode((string)drv["DirName"]);
            newNode.Value = id.ToString();
            newNode.NavigateUrl = "dir.aspx?id=" + id;
            initTree(newNode.ChildNodes, id);
            nds.Add(newNode);
          }
        }
      }
      else
      {//如果用户自定义过排序方式，按自定义的顺序罗列，未出现在顺序中的节点排在最后
        List<KeyValuePair<int, string>> items = new List<KeyValuePair<int, string>>();
        foreach (DataRowView drv in dv)
        {
          int id = (int)drv["ID"];
          if (Power.getDirPower(id) >= OperatePower.Read)
            items.Add(new KeyValuePair<int, string>(id, (string)drv["DirName"]));
        }
        // The custom order is a comma-separated ID list; wrapping it in commas lets ",id," match
        // whole IDs only.
        string orders = "," + ss.SortExpression + ",";//将序列两端包裹起来，便于查找：
        // Listed IDs come first in list order, then unlisted ones by ascending ID. Example: order
        // "5,2" and children 2, 5, 7 sort as 5, 2, 7.
        items.Sort((x, y) =>
        {
          int xIndex = orders.IndexOf("," + x.Key + ",");
          int yIndex = orders.IndexOf("," + y.Key + ",");
          if (xIndex > -1) return yIndex > -1 ? xIndex.CompareTo(yIndex) : -1;
          if (yIndex > -1) return 1;
          return x.Key.CompareTo(y.Key);
        });
        foreach (KeyValuePair<int, string> item in items)
        {
          // Value carries the directory ID so FindByValue can locate the node later.
          TreeNode newNode = new TreeNode(item.Value, item.Key.ToString());
          newNode.NavigateUrl = "dir.aspx?id=" + item.Key;
          initTree(newNode.ChildNodes, item.Key);
          nds.Add(newNode);
        }
      }
    }
    /// <summary>通过Value属性在目录树中查找匹配的 TreeNode 对象</summary>
    public TreeNode FindByValue(string id)
    {
      // Depth-first search over all root nodes for the first node whose Value equals id; null when
      // none matches.
      TreeNode ret = null;
      foreach (TreeNode tn in d.Nodes)
      {
        ret = RuleFindNode(tn, id);
        if (ret != null) break;
      }
      return ret;
    }
    /// <summary>
    /// Besides returning the match, RuleFindNode marks it Selected, which the restore step in
    /// BuildTree relies on.
    /// </summary>
    private TreeNode RuleFindNode(TreeNode tnParent, string strValue)
    {
      if (tnParent == null) return null;
      if (tnParent.Value == strValue)
      {
        tnParent.Selected = true;
        return tnParent;
      }
      TreeNode tn = null;
      foreach (TreeNode tnc in tnParent.ChildNodes)
      {
        tn = RuleFindNode(tnc, strValue);
        if (tn != null) break;
      }
      return tn;
    }
    /// <summary>递归展开节点的各级父节点</summary>
    protected void ExpandParent(TreeNode node)
    {
      // Walks up through each ancestor, expanding every level so the selected node is reachable
      // without clicks.
      if (node.Parent != null)
      {
        node.Parent.Expanded = true;
        node.Parent.Expand();//保证选定的节点可见
        ExpandParent(node.Parent);
      }
    }

    /// <summary>添加/编辑文本块</summary>
    protected void SaveBlock(object sender, EventArgs e)
    {
      // Saves the HTML block dialog: validates the title, creates a custom block or updates the
      // one in BlockEditing, saves, and sends the rendered block to the client.
      string title = tbTitle.Text.Trim();
      if (string.IsNullOrEmpty(title)) throw new Exception("必须输入版块标题！");
      // HTML block titles have a lower limit (14 by Util.CountCharsAsCHS) than calendar titles.
      if (Util.CountCharsAsCHS(title) > 14) throw new Exception("标题太长！请删减。");
      string content = htmlContent.Text.Trim();

      string bid = ViewState["BlockEditing"] as string;
      CustomBlock cb = null;
      if (layout.CustomBlocks != null) cb = layout.CustomBlocks.Find(x => x.ID == bid);
      else layout.CustomBlocks = new List<CustomBlock>();
      bool newBlk = cb == null;
      if (newBlk)
      {
        cb = new CustomBlock()
        {
          Title = title,
          ContentHtml = content,
        };
        layout.CustomBlocks.Add(cb);
        // New blocks start in the candidate area, as with calendar blocks.
        layout.UnusedBlockIds.Add(cb.ID);
      }
      else
      {
        cb.Title = title;
        cb.ContentHtml = content;
      }
      doSave(false);//添加版块时是在候选区域，不需要更新左侧栏的。

      ViewState["BlockEditing"] = null;

      Control ctrl = MakeCustomBlock(cb, true);
      newBlks.ContentTemplateContainer.Controls.Clear();
      newBlks.ContentTemplateContainer.Controls.Add(ctrl);
      newBlks.Update();

      ab.RegisterScript("BlockAdded('" + cb.ID + "', " + newBlk.ToString().ToLower() + ");");//顺便刷新一次版块区
      ab.Hide();
    }
    /// <summary>
    /// Adds a search block built from the selected template and search layout; only layouts in
    /// SearchMode.Normal are accepted.
    /// </summary>
    protected void AddSearchBlock(object sender, EventArgs e)
    {
      int tid;
      if (!int.TryParse(ddlts.SelectedValue, out tid))
        throw new Exception("请指定一个有效的搜索目标！");
      Templet t = Templets.getTempletById(tid);
      if (t == null) throw new Exception("指定的搜索目标已不存在！");

      if (t.Search == null)
        throw new Exception("没有有效的搜索版式！");
      string searchLayoutName = sls.SelectedValue;
      SearchLayout sl = t.Search.FindLayout(searchLayoutName);
      if (sl == null) throw new Exception("指定的搜索版式不存在！");
      if (sl.Mode != SearchMode.Normal)
        throw new Exception("只有紧凑型搜索版式可添加到左侧栏！");

      SearchBlock sb = new SearchBlock();
      sb.TempletID = tid;
      // An empty title falls back to the search layout's name.
      sb.Title = Util.NoneAs(asbTitle.Text.Trim(), sl.Name);
      sb.SearchLayout = sl;
      if (layout.SearchBlocks == null) layout.SearchBlocks = new List<SearchBlock>();
      layout.UnusedBlockIds.Add(sb.ID);
      layout.SearchBlocks.Add(sb);
      // The block is saved before rendering, so it stays in the layout even when rendering fails
      // below.
      doSave(false);

      try
      {
        Control ctrl = MakeSearchBlock(sb);
        // The rendered HTML is Base64-encoded to pass it as a single-quoted JavaScript string to
        // SearchBlockAdded.
        string htmlCode = Util.RenderControlHTML(ctrl);
        htmlCode = Util.EncodeBase64(htmlCode);
        asb.RegisterScript("SearchBlockAdded('" + htmlCode + "');");
      }
      catch (Exception ex)
      {
        asb.RegisterScript("winalert('" + ui.ProcessMsgForJs(ex.Message) + "');");
      }

      asb.Hide();
    }
    /// <summary>添加数据树到侧边栏；数据树通过添加“树形版块”解释执行</summary>
    protected void AddDataTreeBlock(object sender, EventArgs e)
    {
      // Adds a tree block that groups a template's data by a report's groups; the tree itself is
      // built later by getTree.
      int tid;
      if (!int.TryParse(ddlTreeSrc.SelectedValue, out tid))
        throw new Exception("找不到指定的模板！");
      Templet t = Templets.getTempletById(tid);
      if (t == null) throw new Exception("找不到指定的模板！");
      string filter = ddlTreeFilter.SelectedValue;
      string report = ddlReport.SelectedValue;
      // The report is required because its groups define the tree levels.
      if (string.IsNullOrEmpty(report)) throw new Exception("必须指定一个报表，作为树形导航的数据分组方式！");
      string title = treeTitle.Text.Trim();
      TreeBlock tb = new TreeBlock();
      tb.TempletID = tid;
      tb.Filter = filter;
      // Without a title the template name is used, with " - filter" appended when a filter is
      // chosen.
      if (string.IsNullOrEmpty(title))
      {
        tb.Title = t.Name;
        if (!string.IsNullOrEmpty(filter)) tb.Title += " - " + filter;
      }
      else
        tb.Title = title;

      tb.GroupBy = report;
      tb.ExpandDeep = int.Parse(ddlDeep.SelectedValue);
      DataViews dv;
      // The default view is optional; the view layout is stored only when its list was shown by
      // FillVsLayouts.
      if (Enum.TryParse(ddlVs.SelectedValue, out dv))
      {
        tb.View = dv;
        if (ddlVsLayouts.Visible)
          tb.Layout = ddlVsLayouts.SelectedValue;
      }

      layout.UnusedBlockIds.Add(tb.ID);
      if (layout.TreeBlocks == null) layout.TreeBlocks = new List<TreeBlock>();
      layout.TreeBlocks.Add(tb);
      doSave(false);

      try
      {
        Control ctrl = MakeTreeBlock(tb);
        // MakeTreeBlock yields null without read permission; the block is still saved but cannot
        // be shown.
        if (ctrl != null)
        {
          string htmlCode = Util.RenderControlHTML(ctrl);
          htmlCode = Util.EncodeBase64(htmlCode);
          dnb.RegisterScript("TreeBlockAdded('" + htmlCode + "');");
        }
        else
          dnb.RegisterScript("alert('版块已添加，但由于您没有浏览权限，未能显示。');");
      }
      catch (Exception ex)
      {
        dnb.RegisterScript("winalert('" + ui.ProcessMsgForJs(ex.Message) + "');");
      }

      dnb.Hide();
    }
    /// <summary>
    /// Rebinds the tree dialog's filter and report lists for the chosen template, then refreshes
    /// the view layout list.
    /// </summary>
    protected void FillTreeFilter(object sender, EventArgs e)
    {
      List<Report> reports = null; List<Filter> filters = null;
      int tid;
      if (int.TryParse(ddlTreeSrc.SelectedValue, out tid)) {
        Templet t = Templets.getTempletById(tid);
        if (t != null)
        {
          filters = t.Filters ;
          reports = t.ViewSetting.ReportSetting.Reports ;
        }
      }
      Util.BindList(ddlTreeFilter, filters, "Name", "Name");
      Util.BindList(ddlReport, reports, "Name", "Name");
      // An empty filter value means the whole template; getTree then queries it without a filter.
      if (ddlTreeFilter.Items.Count == 0)
        ddlTreeFilter.Items.Add(new ListItem("-无过滤器-", ""));
      else ddlTreeFilter.Items.Insert(0, new ListItem("-过滤器-", ""));
      // An empty report value makes AddDataTreeBlock reject the dialog.
      if (ddlReport.Items.Count == 0)
        ddlReport.Items.Add(new ListItem("-无报表-", ""));
      FillVsLayouts(null, null);
    }
    protected void FillVsLayouts(object sender, EventArgs e)
    {
      // The layout list is shown only when the chosen view lets users switch layouts, or the user
      // has full power on the template; otherwise it stays hidden and empty.
      bool visible = false;
      ddlVsLayouts.Items.Clear();
      int tid;
      if (int.TryParse(ddlTreeSrc.SelectedValue, out tid))
      {
        Templet t = Templets.getTempletById(tid);
        DataViews dv;
        if (t != null && Enum.TryParse(ddlVs.SelectedValue, out dv))
        {
          switch (dv)
          {
            case DataViews.Table:
              visible = t.ViewSetting.TableSetting.LayoutChangable || Power.getTempletPower(tid).MainPower == OperatePower.All;
              if (visible)
              {
                Util.BindList(ddlVsLayouts, t.ViewSetting.TableSetting.Layouts, "Name", "Name");
                ddlVsLayouts.Items.Insert(0, new ListItem("-版式-", ""));
              }
              break;
            case DataViews.Detail:
              visible = t.ViewSetting.DetailSetting.LayoutChangable || Power.getTempletPower(tid).MainPower == OperatePower.All;
              if (visible)
              {
                // Detail view offers the free HTML layouts plus a "Table" entry, with the empty
                // placeholder inserted last so it ends up first.
                List<FreeLayout> layouts = t.ViewSetting.DetailSetting.HtmlTemplets;
                if (layouts != null)
                {
                  foreach (FreeLayout layout in layouts)
                    ddlVsLayouts.Items.Add(new ListItem(layout.Name, layout.Name));
                }
                ddlVsLayouts.Items.Insert(0, new ListItem("表格版式", "Table"));
                ddlVsLayouts.Items.Insert(0, new ListItem("-版式-", ""));
              }
              break;
            case DataViews.Chart:
              visible = t.ViewSetting.ChartSetting.ChartChangable || Power.getTempletPower(tid).MainPower == OperatePower.All;
              if (visible)
              {
                Util.BindList(ddlVsLayouts, t.ViewSetting.ChartSetting.Charts, "Name", "Name");
                ddlVsLayouts.Items.Insert(0, new ListItem("-图表-", ""));
              }
              break;
            case DataViews.Report:
              visible = t.ViewSetting.ReportSetting.ReportChangable || Power.getTempletPower(tid).MainPower == OperatePower.All;
              if (visible)
              {
                Util.BindList(ddlVsLayouts, t.ViewSetting.ReportSetting.Reports, "Name", "Name");
                ddlVsLayouts.Items.Insert(0, new ListItem("-报表-", ""));
              }
              break;
          }
        }
      }
      ddlVsLayouts.Visible = visible;
    }

    private Control MakeSearchBlock(SearchBlock b)
    {//搜索块
      // Blocks the user may not use render as an empty literal rather than null, so callers can
      // add the result without checking; MakeTreeBlock returns null instead.
      if (Power.getTempletPower(b.TempletID).MainPower == OperatePower.None) return new LiteralControl("");
      Templet t = Templets.getTempletById(b.TempletID);
      if (t == null || Power.Protected(t, Operate.Read)) return new LiteralControl("");
      if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Disable) return new LiteralControl("");
      HtmlGenericControl s = new HtmlGenericControl("div"); s.ID = b.ID;
      s.Attributes["class"] = "item";
      HtmlGenericControl s1 = new HtmlGenericControl("div");
      s1.Attributes["class"] = "title bgu";
      string delButton = "<span>" + b.Title + "</span>";
      // The delete link appears only in layout mode and calls the client delBlock with the block
      // ID.
      if (isLayoutMode)
        delButton += " <a href='#' title='删除版块' class='operaIcon del' onclick=\"return delBlock('" + b.ID + "');\"></a>";
      s1.InnerHtml = delButton + "<i></i>";
      s.Controls.Add(s1);

      HtmlGenericControl s2 = new HtmlGenericControl("div");
      // The outer block's ID is the block ID, which the client uses; the inputs come from
      // MakeSearchControl.
      s2.Attributes["class"] = "taskArea find clear nodrop";
      Control ssFind = MakeSearchControl(t, b.SearchLayout, b.ID);
      s2.Controls.Add(ssFind);
      s.Controls.Add(s2);
      return s;
    }
    private Control MakeCalendarControl(CalendarBlock cb)
    {
      // The calendar control gets the block ID plus "_" so its ID differs from the wrapper div,
      // which already uses the block ID.
      calendar c = (calendar)this.LoadControl("~/UserControls/calendar.ascx");
      c.ID = cb.ID + "_";
      c.TempletID = cb.TempletID;
      c.BindFilter = cb.Filter;
      c.BindField = cb.BindField;
      c.ValueField = cb.ValueField;
      c.Compute = cb.Compute;
      c.ShowData = cb.ShowData;
      c.View = cb.DefaultView;
      c.Theme = cb.Theme;
      // The start date is resolved through Data.getDefaultValue, so date functions are evaluated
      // on each render; an unparseable result leaves Base unset.
      if (!string.IsNullOrEmpty(cb.InitDate))
      {
        string value = Data.getDefaultValue(new Field() { DataType = velleno.Model.DataType.DateTime, DefaultVal = cb.InitDate });
        DateTime init;
        if (DateTime.TryParse(value, out init)) c.Base = init;
      }
      return c;
    }
    private Control MakeCalendarBlock(CalendarBlock cb)
    {
      HtmlGenericControl s = new HtmlGenericControl("div"); s.ID = cb.ID;
      s.Attributes["class"] = "item cldBlock";
      HtmlGenericControl s1 = new HtmlGenericControl("div");
      s1.Attributes["class"] = "title bgu";

      string html = "<span>" + cb.Title + "</span>";
      // Calendar blocks get both edit and delete links in layout mode; edit goes through
      // OperaBlock with an "edit_" prefix.
      if (isLayoutMode)
        html += " <a href='#' title='编辑版块' class='operaIcon f-edit2 green' onclick=\"return editBlock('" + cb.ID + "');\"></a>"
          + "<a href='#' title='删除版块' class='operaIcon del' onclick=\"return delBlock('" + cb.ID + "');\"></a>";
      s1.InnerHtml = html + "<i></i>";
      s.Controls.Add(s1);

      HtmlGenericControl s2 = new HtmlGenericControl("div");
      s2.Attributes["class"] = "taskArea";
      Control ctrl = MakeCalendarControl(cb);
      s2.Controls.Add(ctrl);
      s.Controls.Add(s2);
      return s;
    }
    /// <summary>树形版块：内容由客户端根据版块设置异步加载。</summary>
    private Control MakeTreeBlock(TreeBlock b)
    {
      // Returns null when the user has no power on the template, it is read-protected, or its
      // workflow disables data operations.
      if (Power.getTempletPower(b.TempletID).MainPower == OperatePower.None) return null;
      Templet t = Templets.getTempletById(b.TempletID);
      if (t == null || Power.Protected(t, Operate.Read)) return null;
      if (t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Disable) return null;
      HtmlGenericControl s = new HtmlGenericControl("div"); s.ID = b.ID;
      s.Attributes["class"] = "item";
      HtmlGenericControl s1 = new HtmlGenericControl("div");
      s1.Attributes["class"] = "title bgu";
      string delButton = "<span>" + b.Title + "</span>";
      if (isLayoutMode)
        delButton += " <a href='#' title='删除版块' class='operaIcon del' onclick=\"return delBlock('" + b.ID + "');\"></a>";
      s1.InnerHtml = delButton + "<i></i>";
      s.Controls.Add(s1);

      //传递到客户端的JSON：
      HtmlGenericControl s2 = new HtmlGenericControl("div");
      s2.Attributes["class"] = "taskArea";
      // The block's settings are serialized into the "tree" attribute; the client sends them to
      // getTree and replaces the loading bar with the result.
      s2.Attributes["tree"] = Util.ToJson(b, false);
      if (b.View.HasValue)
      {
        s2.Attributes["view"] = b.View.Value.ToString().ToLower();
        if (!string.IsNullOrEmpty(b.Layout))
          s2.Attributes["layout"] = b.Layout;
      }
      s2.InnerHtml = "<div class=\"loading mtop_m mbottom_m\"><div class=\"loadbar\"><div></div><div></div><div></div><div></div><div></div></div></div>";
      s.Controls.Add(s2);
      return s;
    }
    /// <summary>
    /// Static page method, so no page state is available and permissions are checked again here. It
    /// returns either the tree as JSON or a plain message string, and any exception's message is
    /// returned as text.
    /// </summary>
    [WebMethod]
    public static string getTree(TreeBlock b)
    {
      try
      {//去查询后台数据，以动态生成树形导航结构
        int tid = b.TempletID;
        Templet t = Templets.getTempletById(tid);
        if (t == null) return "模板不存在";
        if (Power.getTempletPower(tid).MainPower == OperatePower.None || Power.Protected(t, Operate.Read)) return "没有权限！";
        //步骤1：过滤器
        getData_setting gds;
        // Without a filter the whole template is queried; a filter that was deleted since the
        // block was saved yields a message instead.
        if (string.IsNullOrEmpty(b.Filter))
          gds = new getData_setting(GettingDataWay.Templet, tid);
        else
        {//要获取过滤器，如果过滤器已被删除，操作就失败了！
          Filter f = t.Filters.Find(x => x.Name == b.Filter);
          if (f == null) return "未找到过滤器\"" + b.Filter + "\"";
          gds = new getData_setting(GettingDataWay.Filter, f);
        }
        //步骤2：获取报表内容
        Report rp = t.ViewSetting.ReportSetting.FindReport(b.GroupBy);
        if(rp == null) return "未找到报表\"" + b.GroupBy + "\"";
        // The report is cloned and reduced to its group structure: no details, counts, layouts,
        // and only the groups' OrderBy fields as view fields, so only grouping data is queried.
        rp = rp.FullClone();
        rp.ShowDetail = false;//树形只需要报表的分组结构
        rp.ShowCount = false;
        rp.FieldLayouts = null;
        rp.ViewFields = new System.Collections.Specialized.StringCollection();
        List<Field> gbF = new List<Field>();
        foreach (ReportGroup rg in rp.Groups)
        {
          // gbF[i] is the field of group i; getTreeNodes indexes it by tree level, so its order
          // must match rp.Groups.
          Field f = Fields.getUnionField(tid, rg.GroupBy);
          if (f == null) return "设置已失效";
          gbF.Add(f);
          //orderby位置的字段也必须要读取，因为groupby的计算需要它们参与：
          rp.ViewFields.Add(rg.OrderBy);
        }
        //获取报表：
        ReportData r = Analysis.BuildReport(rp, gds);

        // 如果出了错或者标准的报表无法显示数据，则直接向客户端返回消息
        if (r.ReportItems == null || r.ReportItems.Count == 0) return "无数据";

        //构建树形菜单：
        string baseUrl = tid.ToString();
        // The root node is named after the filter or template; a filter adds its hash ID to the
        // base URL that all child URLs extend.
        string currentName;
        if (string.IsNullOrEmpty(b.Filter)) currentName = t.Name; else
        {
          currentName = b.Filter;
          baseUrl += "&filter=" + Filter.GetHashID(b.Filter) ;
        }
        zTreeNode ztn = new zTreeNode(currentName, baseUrl)
        {
          open = b.ExpandDeep > 0,
          children = getTreeNodes(r.ReportItems, 0, b.ExpandDeep, gbF, baseUrl)
        };
        // Jil's ExcludeNulls drops null children, so leaf nodes carry no empty children array.
        return Jil.JSON.Serialize<zTreeNode>(ztn, Jil.Options.ExcludeNulls);
      }
      catch (Exception ex) { return ex.Message; }
    }
    /// <summary>将报表转为树形结构</summary>
    /// <param name="items">当前既有的数据</param>
    /// <param name="level">当前级次</param>
    /// <param name="expDeep">默认展开的级数</param>
    /// <param name="groupFields">分组字段</param>
    /// <param name="baseUrl">基准链接网址</param>
    private static List<zTreeNode> getTreeNodes(List<ReportItem> items, int level, int expDeep, List<Field> groupFields, string baseUrl)
    {
      // Turns report items of one grouping level into nodes; items whose group text is empty are
      // skipped together with their subtrees.
      List<zTreeNode> nodes = new List<zTreeNode>();
      Field fReal = groupFields[level];
      foreach (ReportItem item in items)
      {
        zTreeNode Node = new zTreeNode();
        object gv = item.GroupValue;
        string txt = Analyst.GetGroupText(fReal, gv);
        if (!string.IsNullOrEmpty(txt))
        {
          Node.name = txt;
          if (gv is GroupInfo)
          {
            GroupInfo gInfo = (GroupInfo)gv;
            // A range group value becomes "start{-}end", or "start{=}end" when it is the last
            // range; other values use Util.AsText.
            string spt = gInfo.Location == ItemLocation.Last ? "{=}" : "{-}";
            txt = Util.AsText(gInfo.StartValue) + spt + Util.AsText(gInfo.EndValue);
          }
          else txt = Util.AsText(gv);
          // Each level appends "&f<fieldID>=value", or "&f_<FieldName>" for base attributes.
          // Example: base "7", field 12, value "A" gives "7&f12=A", and its children extend that
          // URL.
          Node.url = baseUrl + "&f" + (fReal.DataType == velleno.Model.DataType.Attribute ? "_" + fReal.FieldName : fReal.ID.ToString()) + "=" + HttpUtility.UrlEncode(txt);//基本属性（ID为0）以名称指定
          // A node starts open while level+1 is below expDeep. Example: expDeep 2 opens the root
          // and the first level, not the second.
          Node.open = expDeep > level + 1;
          if (item.Details is List<ReportItem>)
          {
            List<zTreeNode> ss = getTreeNodes(item.Details as List<ReportItem>, level + 1, expDeep, groupFields, Node.url);
            // An empty child list becomes null so the serializer omits it.
            if (ss.Count == 0) ss = null;
            Node.children = ss;//下一级报表，递归：
          }

          nodes.Add(Node);
        }
      }//foreach item
      return nodes;
    }

    private Control MakeSearchControl(Templet t, SearchLayout sl, string blockid)
    {//生成搜索块的控件。
      // Builds a list with one li per filter condition; placeholder conditions get inputs, the
      // others show their fixed value. Any exception yields a grey message div instead.
      try
      {
        HtmlGenericControl ul = new HtmlGenericControl("ul"); ul.Attributes["class"] = "conds";
        ul.Attributes["rel"] = blockid;
        Filter filter = sl.Filter;
        // The layout is unusable when its filter is missing or has fewer conditions than
        // placeholders.
        if (filter == null || filter.Filters == null || sl.PlaceHolders == null || filter.Filters.Count < sl.PlaceHolders.Count)
          throw new Exception("搜索版式已失效");
        TextBox cb = null;
        DateTimeType dtt = DateTimeType.Date;
        // donot marks a single placeholder; actived becomes true when that placeholder uses an
        // option control, which then triggers the search itself, so no search link is added.
        bool donot = sl.PlaceHolders.Count == 1; bool actived = false;
        string dateFmt = ""; string value2 = "";
        int count = filter.Filters.Count;
        for (int i = 0; i < count; i++)
        {
          FilterCondition fc = filter.Filters[i];
          Field f = Fields.getField(t.ID, fc.FieldName);
          if (f == null) throw new Exception("搜索版式已失效");
          CondOperator op = fc.Operator;
          bool bt = op == CondOperator.介于;
          velleno.Model.DataType dtype = Fields.getDataType(f);
          string fname = f.Name;
          if (dtype == velleno.Model.DataType.AutoNumber)
            fname = fname.Trim("[]".ToCharArray());
          bool input = sl.PlaceHolders.Contains(i);
          HtmlGenericControl li = new HtmlGenericControl("li");
          if (input) li.Attributes["class"] = "actived";
          ul.Controls.Add(li);
          DbType ddt = Fields.getDbtype(f);
          string value1;
          if (ddt == DbType.DateTime)
          {
            dtt = Fields.getDateTimeType(f);
            // Quarter and half-year fields are entered as plain dates.
            if (dtt == DateTimeType.Quarter || dtt == DateTimeType.HalfYear) dtt = DateTimeType.Date;//季度、半年按日期显示即可。
            dateFmt = Time.getFormat(dtt, false);
            // A value starting with "{" is a DateSpan JSON; it is resolved to two concrete dates
            // that prefill both inputs.
            if (fc.Value1.StartsWith("{"))//说明指定的是动态的时段
            {
              DateSpan ds = Util.ParseJson<DateSpan>(fc.Value1, false);
              KeyValuePair<DateTime, DateTime> spans = Data.getDatePoints(ds);
              value1 = Time.getTimeText(spans.Key, dateFmt);
              value2 = Time.getTimeText(spans.Value, dateFmt);
            }
            else
            {
              // Values matching Regs.Now are replaced by the current time in the field's format.
              if (Regs.Now.IsMatch(fc.Value1))
                value1 = Time.getTimeText(DateTime.Now, dateFmt);
              else value1 = fc.Value1;
              if (bt && Regs.Now.IsMatch(fc.Value2)) value2 = Time.getTimeText(DateTime.Now, dateFmt);
              else value2 = fc.Value2;
            }
          }
          else
          {
            // Non-date values go through Data.ReplaceVarValue before being shown.
            value1 = Data.ReplaceVarValue(fc.Value1);
            if (bt) value2 = Data.ReplaceVarValue(fc.Value2);
          }

          //绑定控件1
          bool byOptions = dtype == velleno.Model.DataType.SpecialText || dtype == velleno.Model.DataType.Variable || dtype == velleno.Model.DataType.YesNo
            || dtype == velleno.Model.DataType.AutoNumber && (BaseAttribute)f.Argument == BaseAttribute.SecLevel;
          // Option fields (SpecialText, Variable, YesNo, or the security-level base attribute) get
          // buttons or a dropdown instead of a text box.
          if (byOptions)
          {
            li.Controls.Add(new LiteralControl("<span title='" + fname + op.ToString() + "' class='fname'>" + fname + "</span>"));
            if (input)
            {
              ICollection<string> options = f.Options;
              if (dtype == velleno.Model.DataType.YesNo)
                options = new string[] { "是", "否" };
              else if (dtype == velleno.Model.DataType.AutoNumber)
                options = Enum.GetNames(typeof(SecLevels));
              if (donot) actived = true;//只有一个占位块时强制按钮、文本框渲染
              // A single placeholder with at most 8 options becomes a row of buttons, each calling
              // doSearch directly.
              if (donot && options.Count <= 8)
              {//按钮组形式的短备选项
                HtmlGenericControl div = new HtmlGenericControl("div");
                div.Attributes["class"] = "mtop_s"; li.Controls.Add(div);
                foreach (string option in options)
                {
                  HtmlInputButton bt2 = new HtmlInputButton();
                  bt2.Attributes["class"] = "btn rd small"; bt2.Value = option;
                  bt2.Attributes["onclick"] = "doSearch('" + blockid + "',this)";
                  div.Controls.Add(bt2);
                }
              }
              else
              {//或者普通的下拉列表
                DropDownList ddl = new DropDownList();
                ddl.DataSource = options;
                ddl.DataBind();
                // Nullable fields get a blank option whose value "[Null]" doSearch turns into an
                // empty search value.
                if (f.AllowNull) ddl.Items.Add(new ListItem("", "[Null]"));
                ddl.Items.Insert(0, new ListItem("- 选择 -", ""));
                if (donot)
                {
                  ddl.SelectedIndex = 0;
                  ddl.Attributes["onchange"] = "doSearch('" + blockid + "');";
                }
                else
                {
                  // With several placeholders a change searches only when the client CondFull
                  // check on the block's .conds list returns true; a previous value is
                  // pre-selected.
                  ddl.Attributes["onchange"] = "if(CondFull($(this).closest('.conds'),this))doSearch('" + blockid + "');";
                  if (!string.IsNullOrEmpty(value1))
                    Util.TrySetListValue(ddl, value1);
                }
                li.Controls.Add(ddl);
              }
            }
          }
          else
          {//普通文本型的处理：
              // For the 最大的/最小的 operators the input is a row count: the label gets a max/min
              // suffix and the box is narrow, with " 行" after it.
              bool isb1 = op == CondOperator.最大的 || op == CondOperator.最小的;
              string opTxt = fname;
              if (isb1) opTxt += (op == CondOperator.最大的 ? "最大" : "最小");
              li.Controls.Add(new LiteralControl("<span title='" + fname + op.ToString() + "' class='fname"
                + (ddt == DbType.DateTime && bt ? " dateTrigger" : "") + "'>" + opTxt + "</span>"));
              if (input)
              {
                TextBox tb = new TextBox() { Text = value1 };
                li.Controls.Add(tb);
                // Range conditions get a second text box after a separator; cb here is that second
                // box.
                if (bt)
                {
                  li.Controls.Add(new LiteralControl("<span class='sepchr'>～</span>"));
                  cb = new TextBox();
                  tb.CssClass = "tb2";
                  cb.CssClass = "tb2";
                  cb.Text = value2;
                  if (ddt == DbType.Decimal)
                    cb.Width = 60;
                  li.Controls.Add(cb);
                }
                else tb.CssClass = ddt == DbType.Decimal ? "tb2" : "tb";

                // Date inputs open WdatePicker on focus, except row-count inputs.
                if (ddt == DbType.DateTime && !isb1)
                {
                  string onfocus = "WdatePicker({el:this,dateFmt:'" + dateFmt + "',onpicked:focusNext})";
                  tb.Attributes.Add("onfocus", onfocus);
                  tb.Attributes["autocomplete"] = "off";//禁止浏览器缓存值
                  if (bt) {
                    cb.Attributes.Add("onfocus", onfocus);
                    cb.Attributes["autocomplete"] = "off";
                  }
                }
                if (isb1)
                {
                  tb.Width = new Unit(44);
                  li.Controls.Add(new LiteralControl(" 行"));
                }
                else if (ddt != DbType.DateTime)
                {//短文本或非文本字段启用自动完成：
                  Field refF = Fields.getRealField(f);
                  // Autocomplete is enabled for non-text fields and for text fields without an
                  // editor and at most 50 long; acfid is "templateID|field", where AutoNumber
                  // fields use FieldName and others their ID.
                  if (refF.DataType != velleno.Model.DataType.Text || !refF.EnEditor && refF.ContentLen <= 50)
                  {
                    string acfid = t.ID + "|" + (f.DataType == velleno.Model.DataType.AutoNumber ? f.FieldName : f.ID.ToString());
                    tb.Attributes["acfid"] = acfid;
                    tb.Attributes["count"] = "20";
                    if (bt) cb.Attributes["acfid"] = acfid;
                  }
                }
              }
          }
          //用户不能修改的条件，仅显示条件值
          if (!input)
          {
            // Fixed conditions show their value, with field codes shown as field names; a blank
            // value is shown as "空" in grey.
            Label fcValue = new Label();
            if (dtype == velleno.Model.DataType.YesNo)
              fcValue.Text = fc.BoolValue ? "是" : "否";
            else
              fcValue.Text = tryGetFieldName(value1, t.ID) + (bt ? " ～ " + tryGetFieldName(value2, t.ID) : "");
            if (string.IsNullOrWhiteSpace(fcValue.Text))
            {
              fcValue.Text = "空";
              fcValue.CssClass = "gray";
            }
            li.Controls.Add(fcValue);
          }
          
          if (i < count - 1)
          {
            // An Or between conditions is shown as text; And is shown with no separator.
            // LogicOperators needs one entry per gap between conditions.
            if (filter.LogicOperators[i] == LogicOperator.Or)
              li.Controls.Add(new LiteralControl("<span class='logicTxt'>或</span>"));
          }
          else if (!actived)
          {
            // The last condition gets the search link unless an option control searches by itself;
            // findBlk is added when that li does not end in a text box or holds a range.
            if (bt || !(li.Controls[li.Controls.Count - 1] is TextBox))
              ul.Attributes["class"] = "conds findBlk";
            string afind = "<a onclick='doSearch(\"" + blockid + "\");' class='afind'>搜索</a>";
            li.Controls.Add(new LiteralControl(afind));
          }
        }
        return ul;
      }
      catch (Exception e)
      {
        HtmlGenericControl div = new HtmlGenericControl("div") { InnerText = e.Message };
        div.Attributes["class"] = "padscenter gray";
        return div;
      }
    }
    private string tryGetFieldName(string str, int tid)
    {
      // A value matching Regs.FieldCode is looked up as a field name with the brackets stripped;
      // unknown fields and other values are returned unchanged.
      if (Regs.FieldCode.IsMatch(str))
      {
        Field f = Fields.getField(tid, str.Trim(new char[] { '[', ']' }));
        if (f == null) return str;
        return f.Name;
      }
      return str;
    }

    private Control MakeCustomBlock(CustomBlock b, bool addDelControl)
    {
      // addDelControl adds edit and delete links for the editor; display mode passes false.
      HtmlGenericControl s = new HtmlGenericControl("div"); s.ID = b.ID;
      HtmlGenericControl s1 = new HtmlGenericControl("div");
      s1.Attributes["class"] = "title bgu";
      string delButton = "<span>" + b.Title + "</span>";
      if (addDelControl)
        delButton += " <a href='#' title='编辑版块' class='operaIcon f-edit2 green' onclick=\"return editBlock('" + b.ID + "');\"></a>"
          + "<a href='#' title='删除版块' class='operaIcon del' onclick=\"return delBlock('" + b.ID + "');\"></a>";
      s1.InnerHtml = delButton + "<i></i>";
      s.Controls.Add(s1);
      //内容区
      HtmlGenericControl s2 = new HtmlGenericControl("div");
      s2.Attributes["class"] = "taskArea";
      // ContentHtml starting with "[{" is the JSON saved by SaveTreeBlock and is rendered as a
      // ztree list with a random ID. Anything else is written as raw HTML.
      if (b.ContentHtml.StartsWith("[{"))
      {//树形
        s.Attributes["class"] = "item";//正常情况
        HtmlGenericControl tree = new HtmlGenericControl("ul") { ID = "ul_" + Util.RanCode(4) };
        tree.Attributes["class"] = "ztree";
        tree.Attributes["treedata"] = b.ContentHtml;
        s2.Controls.Add(tree);
      }
      else
      {//HTML内容
        s.Attributes["class"] = "item freehtml";
        s2.InnerHtml = b.ContentHtml;
      }
      s.Controls.Add(s2);
      return s;
    }

    #region 栏目内容编辑
    /// <summary>
    /// Resets the HTML block dialog and clears BlockEditing so saving creates a new block.
    /// </summary>
    protected void toAddBlock(object sender, EventArgs e)
    {
      ab.Title = "添加版块";
      tbTitle.Text = ""; htmlContent.Text = "";
      ViewState["BlockEditing"] = null; addb.Hide(); ab.Show();
    }
    /// <summary>
    /// Removing treedata keeps the previous tree from appearing in the empty tree editor.
    /// </summary>
    protected void toAddTreeBlock(object sender, EventArgs e)
    {
      atb.Title = "添加树形版块";
      tbNewTitle.Text = "";
      ulTree.Attributes.Remove("treedata");
      ViewState["BlockEditing"] = null; addb.Hide(); atb.Show();
    }
    protected void OperaBlock(object sender, EventArgs e)
    {
      // "edit_<id>" opens the editor for that block; any other value is taken as the ID of a block
      // to delete.
      string blockid = Request.Form[postEventArgumentID];
      if (string.IsNullOrEmpty(blockid)) throw new Exception("未指定版块ID参数！");
      if (blockid.StartsWith("edit_"))
      {
        string bid = Util.TrimStart(blockid, "edit_");
        // Custom blocks are checked first; JSON content opens the tree dialog, HTML the HTML
        // dialog.
        CustomBlock cb = layout.CustomBlocks.Find(block => block.ID == bid);
        if (cb != null)
        {
          ViewState["BlockEditing"] = bid;
          if (cb.ContentHtml.StartsWith("[{"))
          {
            atb.Title = "编辑树形版块";
            tbNewTitle.Text = cb.Title;
            ulTree.Attributes["class"] = "ztree";
            ulTree.Attributes["treedata"] = cb.ContentHtml;
            atb.Show();
          }
          else
          {
            ab.Title = "编辑版块";
            tbTitle.Text = cb.Title;
            htmlContent.Text = cb.ContentHtml;
            ab.Show();
          }
        }
        else
        {//编辑数据日历
          // An edit ID that is no custom block returns silently when the layout has no calendars.
          if (layout.CalendarBlocks == null) return;
          CalendarBlock cb2 = layout.CalendarBlocks.Find(block => block.ID == bid);
          if (cb2 == null) throw new Exception("该版块已被删除！");
          ViewState["BlockEditing"] = bid;
          cldTitle.Text = cb2.Title;//标题
          Util.TrySetListValue(ddlCldts, cb2.TempletID.ToString());
          // CldBindChanged rebinds the dependent lists for the template, so it must run before
          // their saved values are selected.
          CldBindChanged(null, null);
          Util.TrySetListValue(cldFilter, cb2.Filter);
          Util.TrySetListValue(ddlDate, cb2.BindField);
          Util.TrySetListValue(ddlText, cb2.ValueField);
          if (cb2.Compute.HasValue) Util.TrySetListValue(ddlFun, cb2.Compute.Value.ToString());
          else Util.TrySetListValue(ddlFun, "");
          cbShowData.Checked = cb2.ShowData;
          Util.TrySetListValue(ddlCldView, cb2.DefaultView.ToString());
          Util.TrySetListValue(ddlTheme, cb2.Theme.ToString());
          tbBaseTime.Text = cb2.InitDate;
          cld.Title = "修改数据日历";
          cld.Show();
        }
      }
      else
      {//删除版块
        // Deleting removes the ID from both lists and from the first block list that contains it;
        // the left frame reloads only if the block was placed.
        bool needRefresh = layout.BlockIds.Contains(blockid);
        layout.BlockIds.Remove(blockid);
        layout.UnusedBlockIds.Remove(blockid);
        bool removed = layout.CustomBlocks.RemoveAll(b => b.ID == blockid) > 0;
        if (!removed && layout.SearchBlocks != null)
          removed = layout.SearchBlocks.RemoveAll(b => b.ID == blockid) > 0;
        if (!removed && layout.TreeBlocks != null)
          removed = layout.TreeBlocks.RemoveAll(b => b.ID == blockid) > 0;
        if (!removed && layout.CalendarBlocks != null)
          layout.CalendarBlocks.RemoveAll(b => b.ID == blockid);
        doSave(needRefresh);
      }
    }
    protected void SaveTreeBlock(object sender, EventArgs e)
    {
      string title = tbNewTitle.Text.Trim();
      // The tree JSON comes in the event argument; an empty value means no tree was built.
      string json = Request[postEventArgumentID];
      string bid = ViewState["BlockEditing"] as string;
      if (string.IsNullOrEmpty(title)) throw new Exception("必须输入版块标题！");
      if (string.IsNullOrEmpty(json)) throw new Exception("请先添加树形结构！");

      CustomBlock cb = null;
      if (layout.CustomBlocks != null) cb = layout.CustomBlocks.Find(x => x.ID == bid);
      else layout.CustomBlocks = new List<CustomBlock>();
      bool newBlk = cb == null;
      if (newBlk)
      {
        cb = new CustomBlock() { Title = title, ContentHtml = json };
        layout.CustomBlocks.Add(cb);
        layout.UnusedBlockIds.Add(cb.ID);
      }
      else
      {
        cb.Title = title;
        cb.ContentHtml = json;
      }
      // The left frame reloads only when the edited block is already placed; a new block's null ID
      // is never in BlockIds.
      doSave(layout.BlockIds.Contains(bid));
      Control ctrl = MakeCustomBlock(cb, true);
      newBlks.ContentTemplateContainer.Controls.Clear();
      newBlks.ContentTemplateContainer.Controls.Add(ctrl);
      newBlks.Update();
      //处理客户端脚本：
      ViewState["BlockEditing"] = null;
      // The dialog panel is updated so its script and closing reach the client.
      atb.Update();
      atb.RegisterScript("BlockAdded('" + cb.ID + "', " + newBlk.ToString().ToLower() + ");");//顺便刷新一次版块区
      atb.Hide();
    }
    #endregion

    #region 添加二级操作——首选左
    /// <summary>保存当前布局，或另存为命名版式</summary>
    protected void SaveLayout(object sender, EventArgs e)
    {
      // The argument is "name}lists" for save-as or just "placed|unused" for a save; the name is
      // everything before the last '}'.
      string newName = null;
      string str = Request.Form[postEventArgumentID];
      int splitor = str.LastIndexOf("}");
      if (splitor > -1)
      {//另存为：分隔符前面是新版式名
        newName = str.Substring(0, splitor);
        str = str.Substring(splitor + 1);
      }
      // A plain save replaces both ID lists from the two '|'-separated parts, then reloads the
      // left frame.
      if (string.IsNullOrEmpty(newName))
      {
        string[] pts = str.Split(new char[] { '|' });
        layout.BlockIds = Util.SplitToList(pts[0]);
        layout.UnusedBlockIds = Util.SplitToList(pts[1]);
        doSave(true);
      }
      else
      {
        // Save-as stores the layout as it already is, under the name Sidebars.Add returns, with
        // the shortcuts it links to; the text after the brace is not parsed.
        newName = ui.Sidebars.Add(layout, newName, findShortcuts(layout));
        // The first named layout becomes the default.
        if (ui.Sidebars.Layouts.Count == 1) ui.Sidebars.DefaultLayout = newName;
        Comm.setSidebars(ui.Sidebars);
        BindLayoutsTable();
        BindLayouts();
        btnManage.Visible = true;
        // Later postbacks edit the new named layout, since curLayout makes isMine false.
        ViewState["curLayout"] = newName;
        ScriptManager.RegisterStartupScript(btns, this.GetType(), "SaveOK", "savedAs('" + Util.EncodeBase64(newName) + "');", true);
      }
    }
    /// <summary>保存当前栏目布局</summary>
    private void doSave(bool updateLeft)
    {//在进入本过程之前已经更新过layout
      // SavedAt is stamped on every save; getLayout compares it to decide whether the personal
      // layout wins.
      layout.SavedAt = DateTime.Now;
      if (isMine)
      {
        // Personal layouts go to the profile; the left frame is reloaded only when the placed
        // blocks changed.
        Profile.CommProfile.SidebarLayout = layout;
        Profile.Save();
        //不考虑其他用户对基准版式的操作，此外在下次登录时自动载入：
        if (updateLeft) ScriptManager.RegisterStartupScript(this, this.GetType(), "updateLeft", "parent.leftFrame.location.reload(true);", true);
      }
      else
      {
        // Named layouts are updated in the shared store together with the shortcuts they link to,
        // then persisted with Comm.setSidebars.
        ui.Sidebars.UpdateLayout(layout, findShortcuts(layout));
        Comm.setSidebars(ui.Sidebars);
      }
    }
    private List<Shortcut> findShortcuts(SidebarLayout sl)
    {
      // Serializes the layout to XML and collects every ID after "shortcut=". Example: a block
      // linking "view.aspx?shortcut=ab12" yields "ab12". It returns the user's shortcuts with
      // those IDs, or an empty list when the user has none.
      string dataXml = Util.XmlSerialiaze(sl);
      Regex reg = new Regex(@"\bshortcut\=\b(?<sc>\w+)\b");
      MatchCollection mc = reg.Matches(dataXml);
      List<string> ids = new List<string>();
      foreach (Match m in mc) ids.Add(m.Groups["sc"].Value);
      if (Profile.MyShortcuts == null) return new List<Shortcut>();
      return Profile.MyShortcuts.FindAll(item => ids.Contains(item.ID));
    }

    /// <summary>【左侧栏版式管理】</summary>
    protected void toManage(object sender, EventArgs e)
    {
      BindLayoutsTable();
      // The checkbox is worded as disabling changes, so it shows the inverse of SidebarChangable.
      cbDisChange.Checked =!Sys.SidebarChangable;//这是用Disable设置的：要反一下
      manage.Show();
    }
    /// <summary>绑定命名版式列表</summary>
    protected void BindLayoutsTable()
    {//phLayouts里面添加的是HTML文档：
      // Each row carries the Base64 layout name in its layoutid attribute for the client handlers
      // named in the markup; the default layout's radio is checked.
      phLayouts.Controls.Clear();
      if (ui.Sidebars.Layouts != null)
      {
        StringBuilder sb = new StringBuilder();
        foreach (SidebarLayout sl in ui.Sidebars.Layouts)
          sb.AppendLine("<tr layoutid='" + Util.EncodeBase64(sl.Name) + "'><td class='left'>" + sl.Name + "</td>"
            + "<td><input type='radio'" + (sl.Name == ui.Sidebars.DefaultLayout ? "checked='checked'" : "")
            + " name='layouts' onclick='setDefault(this);' /></td>"
            + "<td><a class='base' onclick='rename(this);'>更名</a></td>"
            + "<td onclick='edit(this);' title='编辑版式' class='f-write green fb1 pointer'></td>"
            + "<td onclick='delLayout(this);' title='删除版式' class='del pointer'></td></tr>");
        phLayouts.Controls.Add(new LiteralControl(sb.ToString()));
      }
      BindDefaultRules();
      // Re-enables client sorting of rows after each rebuild, then refreshes the dialog.
      manage.RegisterScript("SortableLayouts();");
      manage.Update();
    }
    private void BindDefaultRules()
    {
      // Each rule is summarised as roles (HTML-encoded, cut at 13), optionally joined with a
      // device by its operator, then ": " and the layout name or "自动版式" when it is empty.
      List<DefaultLayoutRule> rules = ui.Sidebars.DefaultLayoutRules;
      StringBuilder sb = new StringBuilder();
      if (rules != null && rules.Count > 0)
      {
        foreach (DefaultLayoutRule rule in rules)
        {
          string line = "<li><a href='#' class='base' title='点击编辑' onclick='return editRule(\"" + rule.ID + "\");'>";
          if (rule.Roles != null && rule.Roles.Length > 0)
          {
            line += "角色\"" + Server.HtmlEncode(Util.TrimStr(Util.ListToString(rule.Roles, "、", false), 13)) + "\"";
            if (rule.ForMobile != null)
            {
              line += rule.MobOperator == LogicOperator.And ? "，且" : "，或";
              line += "使用" + (rule.ForMobile.Value ? "移动设备" : "电脑");
            }
          }
          else
          {
            // A rule with neither roles nor device is not listed; SaveRule does not accept such
            // rules.
            if (rule.ForMobile == null) continue;
            line += "使用" + (rule.ForMobile.Value ? "移动设备" : "电脑");
          }
          line += "：";
          if (string.IsNullOrEmpty(rule.DefaultLayout))
            line += "自动版式";
          else
            line += rule.DefaultLayout;
          sb.Append(line + "</a><a href='#' onclick='return delRule(\"" + rule.ID + "\");' title='删除' class='del'></a></li>");
        }
      }
      olRules.InnerHtml = sb.ToString();
      // The rules section appears only when named layouts exist.
      dftrules.Visible = ui.Sidebars.Layouts.Count > 0;
    }
    protected void ToAddRule(object sender, EventArgs e)
    {
      // A null RuleID makes SaveRule create a new rule.
      ViewState["RuleID"] = null;
      cbRoles.Checked = false;
      cbDevice.Checked = false;
      tbRoles.Text = "";
      rblOpera.SelectedValue = LogicOperator.Or.ToString();
      ddlDevice.SelectedValue = "Mobile";
      BindLayoutsTable();//顺手绑定左侧栏版式列表
      rule.Show();
    }
    /// <summary>添加/编辑默认版式规则</summary>
    protected void SaveRule(object sender, EventArgs e)
    {
      // Only system administrators may save rules; new rules are refused once there are 100.
      if (!ui.My.RolePower.SysAdmin) throw new Exception("没有权限！");
      string ruleid = ViewState["RuleID"] as string;
      bool isnew = string.IsNullOrEmpty(ruleid);
      if (ui.Sidebars.DefaultLayoutRules == null)
        ui.Sidebars.DefaultLayoutRules = new List<DefaultLayoutRule>();
      else if (isnew && ui.Sidebars.DefaultLayoutRules.Count >= 100)
        throw new Exception("不允许添加更多的规则！");
      DefaultLayoutRule rule;
      if (isnew) rule = new DefaultLayoutRule();
      else
      {
        rule = ui.Sidebars.DefaultLayoutRules.Find(item => item.ID == ruleid);
        if (rule == null) throw new Exception("找不到正在编辑的规则！");
      }
      if (cbRoles.Checked)
      {
        string str = tbRoles.Text.Trim();

        // Roles are split on Comm.SplitChrs; each must exist, except the literal "匿名用户".
        string[] roles = str.Split(Comm.SplitChrs, System.StringSplitOptions.RemoveEmptyEntries);
        foreach (string role in roles)
          if (role != "匿名用户" && !Roles.RoleExists(role))
            throw new Exception("角色\"" + role + "\"不存在！");
        rule.Roles = roles;
      }
      else rule.Roles = null;
      if (cbDevice.Checked)
        rule.ForMobile = ddlDevice.SelectedValue == "Mobile";
      else rule.ForMobile = null;
      // A rule needs at least a role or a device.
      if (rule.ForMobile == null && (rule.Roles == null || rule.Roles.Length == 0))
        throw new Exception("请指定角色或/和设备！");
      rule.MobOperator = (LogicOperator)Enum.Parse(typeof(LogicOperator), rblOpera.SelectedValue);
      string layoutName = ddlAll.SelectedValue;
      rule.DefaultLayout = layoutName;
      // Edited rules were changed in place, so only new ones are appended.
      if (isnew) ui.Sidebars.DefaultLayoutRules.Add(rule);

      Comm.setSidebars(ui.Sidebars);
      BindLayoutsTable();
      this.rule.Hide();
    }
    private void ShowRule(List<DefaultLayoutRule> rules, string ruleid)
    {
      // Stores the rule ID so SaveRule edits this rule; an unknown ID is an error.
      ViewState["RuleID"] = ruleid;
      DefaultLayoutRule rule = null;
      if (rules != null && rules.Count > 0)
        rule = rules.Find(item => item.ID == ruleid);
      if (rule == null) throw new Exception("找不到指定的规则！");
      Util.TrySetListValue(ddlAll, rule.DefaultLayout);

      if (rule.Roles != null && rule.Roles.Length > 0)
      {
        cbRoles.Checked = true;
        tbRoles.Text = Util.ListToString(rule.Roles, "、", false);
      }
      else
      {
        cbRoles.Checked = false;
        tbRoles.Text = "";
      }
      if (rule.ForMobile != null)
      {
        cbDevice.Checked = true;
        ddlDevice.SelectedValue = rule.ForMobile.Value ? "Mobile" : "PC";
      }
      else
      {
        cbDevice.Checked = false;
        ddlDevice.SelectedValue = "Mobile";
      }
      rblOpera.SelectedValue = rule.MobOperator.ToString();
      BindLayoutsTable();//顺手绑定左侧栏版式列表
      this.rule.Show();
    }

    private void DelRule(string ruleid)
    {
      if (ui.Sidebars.DefaultLayoutRules != null)
      {
        // "[All]" clears every rule; any other value removes rules with that ID.
        if (ruleid == "[All]") ui.Sidebars.DefaultLayoutRules.Clear();
        else ui.Sidebars.DefaultLayoutRules.RemoveAll(item => item.ID == ruleid);
        Comm.setSidebars(ui.Sidebars);
      }
      BindLayoutsTable();
      BindLayouts();
    }
    /// <summary>绑定版式下拉列表，并初始化版块导入</summary>
    protected void BindLayouts()
    {
      ddlAll.DataSource = ui.Sidebars.Layouts;
      ddlAll.DataTextField = "Name";
      ddlAll.DataValueField = "Name";
      ddlAll.DataBind();
      // The rule dialog is refreshed on postbacks so it shows the new list.
      if (IsPostBack) rule.Update();
      InitImport();
    }
    protected void OperaLayout(object sender, EventArgs e)
    {
      string str = Request.Form[postEventArgumentID];
      // The argument is "action_value"; the value is Base64-decoded except for sort, editRule and
      // delRule, and any other action is the Base64 new name of a rename.
      string[] pts = str.Split(new char[] { '_' });
      string action = pts[0];
      string layoutName = pts.Length > 1 ? pts[1] : "";
      if (!string.IsNullOrEmpty(layoutName))
        if (!Util.Is(action, new string[] { "sort", "editRule", "delRule" }))
          layoutName = Util.DecodeBase64(layoutName);
      switch (action)
      {
        case "default":
          ui.Sidebars.DefaultLayout = layoutName;
          Comm.setSidebars(ui.Sidebars);
          manage.RegisterScript("ShowMsgPop('默认版式设置成功！');");
          BindLayoutsTable();
          break;
        case "delete":
          // Compared before removal to know whether the page must leave the deleted layout.
          bool delCurr = layout.Name == layoutName;
          ui.Sidebars.Remove(layoutName);
          // A deleted default is replaced by the first remaining layout, or "" when none remain;
          // rules pointing to it are removed.
          if (ui.Sidebars.DefaultLayout == layoutName)
          {
            if (ui.Sidebars.Layouts.Count > 0)
              ui.Sidebars.DefaultLayout = ui.Sidebars.Layouts[0].Name;
            else ui.Sidebars.DefaultLayout = "";//没版式之后就啥也没有了
          }
          if (ui.Sidebars.DefaultLayoutRules != null)
            ui.Sidebars.DefaultLayoutRules.RemoveAll(item => item.DefaultLayout == layoutName);
          BindLayoutsTable(); BindLayouts(); Comm.setSidebars(ui.Sidebars);
          if (ui.Sidebars.Layouts.Count == 0)
          {
            ui.SetVisible(false, btnManage, btnSelect);
            btns.Update();
          }
          Users.OperaLog("删除左侧栏版式“" + layoutName + "”");
          if (delCurr)
          {
            // When the edited layout is deleted, the page reopens on the first remaining layout,
            // or with an empty name, which opens the user's own layout.
            string curr = ui.Sidebars.Layouts.Count > 0 ? Server.UrlEncode(ui.Sidebars.Layouts[0].Name) : "";
            manage.RegisterScript("location='sidebar.aspx?layout=" + curr + "';");
          }
          else manage.RegisterScript("ShowMsgPop('已删除版式“" + layoutName.Replace("'", "\\'") + "”！');");
          break;
        case "SwitchChange":
          if (!ui.My.RolePower.SysAdmin) throw new Exception("没有权限！");
          BindLayoutsTable();
          bool canDiy = !cbDisChange.Checked;
          // The system setting is written only when it actually changes.
          if (canDiy != Sys.SidebarChangable)
          {//如果修改了才写回到硬盘中去保存：
            Sys.SidebarChangable = canDiy;
            Sys.Save();
            manage.RegisterScript("ShowMsgPop('选项更改已保存！');");
          }
          break;
        case "editRule":
          ShowRule(ui.Sidebars.DefaultLayoutRules, layoutName);
          break;
        case "delRule":
          DelRule(layoutName);
          break;
        case "sort":
          // The value lists Base64 names in their new order. Layouts are sorted by their position
          // in that list; unlisted names get -1 and come first.
          string[] names = layoutName.Split(new char[] { ',' }, System.StringSplitOptions.RemoveEmptyEntries);
          List<string> sorts = new List<string>();
          foreach (string item in names) sorts.Add(Util.DecodeBase64(item));
          ui.Sidebars.Layouts.Sort((a, b) => sorts.IndexOf(a.Name).CompareTo(sorts.IndexOf(b.Name)));
          Comm.setSidebars(ui.Sidebars);
          BindLayoutsTable();
          break;
        default://改名
          string newName = Util.DecodeBase64(action);
          SidebarLayout sl = ui.Sidebars.GetLayout(newName);
          // A rename is refused when the new name is taken; the default name and rules follow the
          // new name.
          if (sl != null) throw new Exception("该版式名称已被使用！");
          sl = ui.Sidebars.Layouts.Find(x => x.Name == layoutName);
          if (sl != null)
          {
            bool curr = layout.Name == layoutName;//是否正在编辑当前版式
            sl.Name = newName;
            if (ui.Sidebars.DefaultLayout == layoutName)
              ui.Sidebars.DefaultLayout = newName;
            if (ui.Sidebars.DefaultLayoutRules != null)
              foreach (DefaultLayoutRule rule1 in ui.Sidebars.DefaultLayoutRules)
                if (rule1.DefaultLayout == layoutName) rule1.DefaultLayout = newName;
            Comm.setSidebars(ui.Sidebars);
            BindLayoutsTable(); BindLayouts();
            // Renaming the layout being edited also updates the working copy, ViewState and the
            // page title.
            if (curr)
            {
              layout.Name = newName;
              ViewState["curLayout"] = newName;
              manage.RegisterScript("changeTitle('" + newName.Replace("'", "\\'") + "');");
            }
          }
          break;
      }
    }
    #endregion
    #region 添加二级操作——首选右
    /// <summary>获取当前用户可用的命名版式</summary>
    private List<string> getUsableLayouts()
    {
      // Administrators may use every named layout; others get the default layout plus those of
      // rules whose roles match, without duplicates.
      if (ui.My.RolePower.SysAdmin) return ui.Sidebars.Layouts.ConvertAll<string>(item => item.Name);
      //获取可用的版式名
      List<string> names = new List<string>();
      if (!string.IsNullOrEmpty(ui.Sidebars.DefaultLayout)) names.Add(ui.Sidebars.DefaultLayout);
      if (ui.Sidebars.DefaultLayoutRules != null)
      {
        string[] myRoles = ui.My.Roles;
        foreach (DefaultLayoutRule rule in ui.Sidebars.DefaultLayoutRules)
          if (!names.Contains(rule.DefaultLayout) && Users.InRoles(rule.Roles, myRoles)) names.Add(rule.DefaultLayout);
      }
      return names;
    }
    /// <summary>显示自定义左侧栏选项</summary>
    protected void SelectLayout(object sender, EventArgs e)
    {
      // Fills the source dialog and pre-selects the option getLayout would choose: the personal
      // layout if saved later than the chosen one, else the default when no source is set, else
      // the named source.
      ddlUsable.DataSource = getUsableLayouts();
      ddlUsable.DataBind();
      if (ddlUsable.Items.Count == 0)
      {//当前没任何版式可用：
        ddlUsable.Items.Insert(0, new ListItem("- 无 -", ""));
        ddlUsable.Enabled = false;
      }
      SidebarLayout current = null;
      if (!string.IsNullOrEmpty(Profile.CommProfile.SidebarSource))
        current = ui.Sidebars.GetLayout(Profile.CommProfile.SidebarSource);
      if (current == null)
      {
        string name = ui.GetDefaultLayout(ui.Sidebars.DefaultLayoutRules, ui.Sidebars.DefaultLayout);
        current = ui.Sidebars.GetLayout(name);
      }
      //是否存在更新的自定义左侧栏：
      SidebarLayout profileSL = Profile.CommProfile.SidebarLayout;
      bool lastSelected = false;
      if (profileSL.SavedAt > DateTime.MinValue)
      {
        lastSelected = current == null || current.SavedAt < profileSL.SavedAt;
        if (lastSelected)
        {
          rbMy.Checked = true;
          rbDefault.Checked = false;
          rbRole.Checked = false;
        }
      }
      if (!lastSelected)
        if (string.IsNullOrEmpty(Profile.CommProfile.SidebarSource))
        {
          rbMy.Checked = false;
          rbDefault.Checked = true;
          rbRole.Checked = false;
        }
        else
        {
          rbMy.Checked = false;
          rbDefault.Checked = false;
          rbRole.Checked = true;
        }
      Util.TrySetListValue(ddlUsable, Profile.CommProfile.SidebarSource);
      src.Show();
    }
    protected void SetLayoutSource(object sender, EventArgs e)
    {
      // Choosing the personal layout seeds an empty one from the default layout, then sets SavedAt
      // to MaxValue so getLayout always prefers it until the next doSave stamps the current time.
      if (rbMy.Checked)
      {
        if (Profile.CommProfile.SidebarLayout.BlockIds.Count == 0)
        {
          Profile.CommProfile.SidebarLayout = ui.Sidebars.GetDefaultLayout().FullClone();
        }
        Profile.CommProfile.SidebarLayout.SavedAt = DateTime.MaxValue; Profile.CommProfile.SidebarSource = null;
      }
      else
      {
        // Other choices set SavedAt to MinValue, which getLayout ignores; the default option
        // clears SidebarSource, the named option requires a selection.
        Profile.CommProfile.SidebarLayout.SavedAt = DateTime.MinValue;
        if (rbDefault.Checked) Profile.CommProfile.SidebarSource = null;
        else
        {
          string source = ddlUsable.SelectedValue;
          if (string.IsNullOrEmpty(source)) throw new Exception("设置无效！");
          Profile.CommProfile.SidebarSource = source;
        }
      }
      Profile.Save();
      // The left frame reloads to apply the new source.
      src.RegisterScript("parent.leftFrame.location.reload(true);");
    }
    #endregion

    #region 添加三级操作
    /// <summary>根据所选目标绑定搜索版式</summary>
    protected void FillSearchLayouts(object sender, EventArgs e)
    {
      // Fills the search layout list for the chosen template, or a single empty "- 无 -" item when
      // there are none.
      List<SearchLayout> layouts = null;
      int tid;
      if (int.TryParse(ddlts.SelectedValue, out tid))
      {
        Templet t = Templets.getTempletById(tid);
        if (t != null && t.Search != null) layouts = t.Search.Layouts;
      }
      sls.DataSource = layouts ?? new List<SearchLayout>();
      sls.DataTextField = "Name";
      sls.DataValueField = "Name";
      sls.DataBind();
      if (sls.Items.Count == 0) sls.Items.Add(new ListItem("- 无 -", ""));
    }

    protected void InitImport()
    {
      // Import sources are all named layouts, excluding the one being edited unless the personal
      // layout is being edited.
      List<SidebarLayout> usables = ui.Sidebars.Layouts.FindAll(x => isMine ? true : x.Name != layout.Name);
      if (usables.Count > 0)
      {
        ddlBlks.DataSource = usables;
        ddlBlks.DataTextField = "Name";
        ddlBlks.DataValueField = "Name";
        ddlBlks.DataBind();
        ddlBlks.Enabled = true;
        FillBlks(null, null);
      }
      else
      {
        ddlBlks.Items.Clear();
        ddlBlks.Items.Add(new ListItem("- 无 -", ""));
        ddlBlks.Enabled = false;
        im.Update();
      }
    }

    protected void FillBlks(object sender, EventArgs e)
    {
      // Lists the chosen layout's blocks whose IDs are not in the current layout; search blocks
      // need their template to exist and are labelled "template【layout】".
      string sn = ddlBlks.SelectedValue;
      SidebarLayout sl = ui.Sidebars.GetLayout(sn);
      cblBlks.Items.Clear();
      if (sl != null)
      {
        foreach (CustomBlock cb in sl.CustomBlocks)
        {
          if (!layout.CustomBlocks.Exists(item => item.ID == cb.ID))
            cblBlks.Items.Add(new ListItem(cb.Title, cb.ID));
        }
        if (sl.SearchBlocks != null)
          foreach (SearchBlock cb in sl.SearchBlocks)
          {
            if (layout.SearchBlocks != null)
              if (layout.SearchBlocks.Exists(item => item.ID == cb.ID)) continue;
            Templet t = Templets.getTempletById(cb.TempletID);
            if (t != null) cblBlks.Items.Add(new ListItem(t.Name + "【" + cb.SearchLayout.Name + "】", cb.ID));
          }
        if (sl.TreeBlocks != null)
          foreach (TreeBlock cb in sl.TreeBlocks)
          {
            if (layout.TreeBlocks != null)
              if (layout.TreeBlocks.Exists(item => item.ID == cb.ID)) continue;
            cblBlks.Items.Add(new ListItem(cb.Title, cb.ID));
          }
        if (sl.CalendarBlocks != null)
          foreach (CalendarBlock cb in sl.CalendarBlocks)
          {
            if (layout.CalendarBlocks != null)
              if (layout.CalendarBlocks.Exists(item => item.ID == cb.ID)) continue;
            cblBlks.Items.Add(new ListItem(cb.Title, cb.ID));
          }
      }
      // The message replaces the checklist when nothing is left to import.
      bool hasItems = cblBlks.Items.Count > 0; cblBlks.Visible = hasItems;
      divMsg.Visible = !hasItems;
      im.Update();
    }
    /// <summary>将所选的版块导入到当前栏目布局中</summary>
    protected void ImportBlock(object sender, EventArgs e)
    {
      // Copies each checked block from the source layout into the candidate area, trying custom,
      // search, tree, then calendar blocks; donot stops the search once a block is found.
      string curLayout = ddlBlks.SelectedValue;
      SidebarLayout sl = ui.Sidebars.GetLayout(curLayout);
      if (sl == null) throw new Exception("错误：找不到版式\"" + curLayout + "\"");
      newBlks.ContentTemplateContainer.Controls.Clear();
      bool isEmpty = true;
      foreach (ListItem li in cblBlks.Items)
        if (li.Selected)
        {
          isEmpty = false;
          CustomBlock cb = sl.CustomBlocks.Find(x => x.ID == li.Value);
          bool donot = cb != null;
          // The source's block object is added as it is, with its ID unchanged, which is how
          // duplicates are detected by ID.
          if (donot && !layout.CustomBlocks.Exists(y => y.ID == cb.ID))
          {//拷贝自定义块：
            layout.CustomBlocks.Add(cb); layout.UnusedBlockIds.Add(cb.ID);
            Control ctrl = MakeCustomBlock(cb, true);
            newBlks.ContentTemplateContainer.Controls.Add(ctrl);
          }
          if (!donot && sl.SearchBlocks != null)
          {
            SearchBlock sb = sl.SearchBlocks.Find(x => x.ID == li.Value);
            donot = sb != null;
            if (layout.SearchBlocks == null) layout.SearchBlocks = new List<SearchBlock>();
            if (donot && !layout.SearchBlocks.Exists(y => y.ID == sb.ID))
            {
              // Search blocks whose template no longer exists are not imported.
              Templet t = Templets.getTempletById(sb.TempletID);
              if (t != null)
              {
                layout.SearchBlocks.Add(sb); layout.UnusedBlockIds.Add(sb.ID);
                Control ctrl = MakeSearchBlock(sb);
                newBlks.ContentTemplateContainer.Controls.Add(ctrl);
              }
            }
          }
          if (!donot && sl.TreeBlocks != null)
          {
            TreeBlock tb = sl.TreeBlocks.Find(x => x.ID == li.Value);
            donot = tb != null;
            if (layout.TreeBlocks == null) layout.TreeBlocks = new List<TreeBlock>();
            if (tb != null && !layout.TreeBlocks.Exists(y => y.ID == tb.ID))
            {
              layout.TreeBlocks.Add(tb); layout.UnusedBlockIds.Add(tb.ID);
              Control ctrl = MakeTreeBlock(tb);
              newBlks.ContentTemplateContainer.Controls.Add(ctrl);
            }
          }
          if (!donot && sl.CalendarBlocks != null)
          {
            CalendarBlock cld = sl.CalendarBlocks.Find(x => x.ID == li.Value);
            if (layout.CalendarBlocks == null) layout.CalendarBlocks = new List<CalendarBlock>();
            if (cld != null && !layout.CalendarBlocks.Exists(y => y.ID == cld.ID))
            {
              layout.CalendarBlocks.Add(cld); layout.UnusedBlockIds.Add(cld.ID);
              Control ctrl = MakeCalendarBlock(cld);
              newBlks.ContentTemplateContainer.Controls.Add(ctrl);
            }
          }
        }
      // Nothing checked is an error; checked blocks that were already present add nothing, so
      // nothing is saved.
      if (isEmpty) throw new Exception("请至少选择一个要导入的版块！");
      if (newBlks.ContentTemplateContainer.Controls.Count > 0)
      {
        // Saves, refreshes the import list and sends the new blocks to the client.
        doSave(false);
        FillBlks(null, null);//刷新一次可以导入的版块列表
        newBlks.Update();
        im.RegisterScript("BlockImported();");
      }
      im.Hide();
    }
    #endregion
    /// <summary>
    /// On first load the page is rendered into a buffer so TreeView's inline attributes and empty
    /// expand cells can be stripped; postbacks render unchanged, so partial updates carry the
    /// original markup.
    /// </summary>
    protected override void Render(HtmlTextWriter writer)
    {
      if (!IsPostBack)
        if (Starts.Page != null || Dirs.Page != null)
        {
          // 数据装载并正常显示之后，清理树形控件生成的多余样式：
          using (StringWriter sw = new StringWriter())
          {
            using (HtmlTextWriter htw = new HtmlTextWriter(sw))
            {
              base.Render(htw);
              string html = sw.ToString();
              // Replacements are exact string matches; any other spelling of these attributes
              // passes through as is.
              html = html.Replace(" cellpadding=\"0\" cellspacing=\"0\"", "");
              html = html.Replace(" style=\"border-width:0;\"", "");
              html = html.Replace(" style=\"width:20px;height:1px\"", " class=\"spacer\"");
              html = html.Replace("<td><img src=\"images/noexpand.gif\" alt=\"\" /></td>", "");
              html = html.Replace(" style=\"border-style:none;font-size:1em;\"", "");
              html = html.Replace(" tabindex=\"-1\"", "");

              // Every "document.getElementById" becomes "$f", so the page's scripts must define
              // that function.
              html = html.Replace("document.getElementById", "$f");
              writer.Write(html);
            }
          }
        }
        else base.Render(writer);
      else base.Render(writer);
    }
  }
}
