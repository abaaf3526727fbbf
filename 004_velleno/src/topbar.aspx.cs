/*
 * Builds the top navigation bar. On the first request it sets each section's visibility from the
 * user's role powers and sign-in state, the bar's background style, custom icons, and the search
 * box. TempletsChanged fills the field list for the chosen search target. doSearch turns the
 * selected target, field and keyword into a redirect URL and saves the choice in the profile, and
 * InitForSearch restores that choice on the next load. Every request also sends the server's
 * current time to the browser. ResetDemo copies the initial files back over the site and restarts
 * the application in demo mode.
 */
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.Security;

namespace velleno
{
  /// <summary>
  /// 页顶条
  /// </summary>
  public partial class topbar : MyPage
  {
    /// <summary>
    /// 页面加载
    /// </summary>
    protected void Page_Load(object sender, EventArgs e)
    {
      // All menu building happens only on the first request. Later postbacks rely on the state the
      // controls already kept.
      if (!IsPostBack)
      {
        bool isLogon = Request.IsAuthenticated;
        bool notMobile = !base.IsMobile;

        UserContext uc = ui.My;
        RolePower rp = uc.RolePower;
        //设置是否隐藏左功能栏
        if(notMobile && !Profile.CommProfile.LeftBarClosed)
          switcher.Attributes["class"] = "f-menu showbar";
        //系统管理
        admin.Visible = rp.SysAdmin;
        //用户管理
        userManage.Visible = !rp.SysAdmin && rp.UserAdmin;
        //信息中心
        ui.SetVisible(rp.SysAdmin || rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish, info);
        //工作流
        ui.SetVisible(Sys.WorkFlow.Enabled && (isLogon || uc.FlowStartable), tran);
        //消息中心
        ui.SetVisible(Sys.EnableMessage && isLogon, msg);
        // The menu container lv is shown only to signed-in users.
        lv.Visible = isLogon;        
        //登录
        string formCls = isLogon ? "noselect" : "noselect anony";
        // Anonymous users who may not create templates and hold no template rights lose the search
        // and data entries and see the login link instead.
        if (!isLogon && !rp.EnCreatTemplet && !Power.HasAnyTemplet(uc.UserInfo.UserName, uc.Roles))
        {
          ui.SetVisible(false, sousuo, data, find);
          logon.Visible = true;
        }
        else if (!notMobile)
          formCls += " hasfind";
        
        //分隔符
        sepend.Visible = admin.Visible || userManage.Visible || logon.Visible;

        //PC端处理背景效果
        if (notMobile)
        {
          string tbg = Sys.TopBg;
          if (tbg == "random")
          {
            //随机背景
            string[] bgs = new string[]{ "","cool","gradient","light" };
            // With "random", one of the four entries in bgs is picked on each load.
            tbg = bgs[new Random().Next(0, bgs.Length)];
          }
          if (!string.IsNullOrEmpty(tbg))
          {
            // "light" is applied as a class on the form. Every other non-empty value becomes the
            // navbar's class.
            if (tbg == "light")
              formCls += " " + tbg;
            else
              navbar.Attributes["class"] = tbg;
          }
          if (tbg == "cool")
          {
            //按时间改变效果
            DateTime now = DateTime.Now;
            int sec = now.Second;
            // The vertical background position depends on the current second. Second 30 is a
            // multiple of 5 and gives 22% (5 is tested first). Second 12 gives 48%. Second 7 gives
            // a random 0–99%.
            int pos = sec % 5 == 0 ? 22 : sec % 6 == 0 ? 48 : new Random().Next(0, 100);
            navbar.Attributes["style"] = "background-position-y:" + pos.ToString() + "%;";
          }
        }

        //自定义图标风格
        if (!string.IsNullOrEmpty(Sys.TopIconStyle))
          formCls += " " + Sys.TopIconStyle;

        //form
        form1.Attributes["class"] = formCls;

        //自定义图标
        List<Icon> icons = Sys.TopIcons;
        if (icons != null)
        {
          for (int i = 0; i < icons.Count; i++)
          {
            Icon icon = icons[i];
            HtmlAnchor a = new HtmlAnchor();
            // The index i gives each icon and its separator div a class of their own, my0, my1 and
            // so on.
            a.Attributes["class"] = "my my" + i + " " + icon.Class;
            a.InnerHtml = "<b>" + icon.Text + "</b>";
            a.HRef = icon.Url;
            a.Title = icon.Text;
            a.Style["color"] = icon.Color;
            // Full URLs open in a new window.
            if (Util.IsFullUrl(icon.Url))
              a.Target = "_blank";
            phIcons.Controls.Add(new LiteralControl("<div class='my my" + i + " sep'></div>"));
            phIcons.Controls.Add(a);
          }
        }

        //自定义按钮
        aLogin.Visible = !isLogon;

        //搜索框
        InitForSearch();

        //重置演示数据
        reset.Visible = isLogon && Sys.IsDemo;
      }

      //设置服务器时间
      DateTime openat = DateTime.Now;
      // The month is lowered by one because JavaScript Date months start at 0, so month 3 is
      // written as 2. The remaining fields come from the ",d,H,m,s" format as unpadded day,
      // 24-hour hour, minute and second.
      ClientScript.RegisterStartupScript(this.GetType(), "setTime",
        "openat=new Date(" + openat.Year + "," + (openat.Month - 1) + openat.ToString(",d,H,m,s") + ");"
        , true);

      // The reset button is registered for asynchronous postback on every request where it is
      // visible, not just the first.
      if (reset.Visible)
        sm.RegisterAsyncPostBackControl(reset);
    }
    /// <summary>
    /// 初始化搜索框
    /// </summary>
    private void InitForSearch()
    {
      // Non-administrators see only templates whose power is marked Visible.
      List<velleno.Model.Templet> templets = Templets.getTemplets(OperatePower.Read, false);
      if (!ui.My.RolePower.SysAdmin)
        templets.RemoveAll(t => !Power.getTempletPower(t.ID).Visible);
      ddlts.DataSource = templets;
      ddlts.DataTextField = "Name";
      ddlts.DataValueField = "ID";
      ddlts.DataBind();

      // The whole-data target goes first in the list. The info center and shared-file targets go
      // after the templates.
      if (ui.AllowFullSearch())
      {
        ListItem li = new ListItem("◉ " + Sys.DataCenterText, SearchTarget.Data.ToString());
        ddlts.Items.Insert(0, li);
      }
      RolePower rp = ui.My.RolePower;
      if (rp.SysAdmin || rp.InfoPower.AllowRead || rp.InfoPower.AllowPublish)
      {
        ListItem li = new ListItem("◉ " + Sys.InfoCenterText, SearchTarget.Info.ToString());
        ddlts.Items.Add(li);
      }

      //共享文件
      ListItem sf = new ListItem("◉ 共享文件", SearchTarget.File.ToString());
      ddlts.Items.Add(sf);

      TopbarSearch search = Profile.CommProfile.TopbarSearch;
      // A saved data search restores its template, or falls back to the first template. Other
      // saved targets are selected by their enum name.
      if (search.Target == SearchTarget.Data)
      {
        if (search.TempletID > 0)
          Util.TrySetListValue(ddlts, search.TempletID.ToString());
        else if (templets.Count > 0)
          Util.TrySetListValue(ddlts, templets[0].ID.ToString());
      }
      else
        Util.TrySetListValue(ddlts, search.Target.ToString());
      // The field list is refilled for whatever is now selected before the saved field is
      // restored, because TempletsChanged clears ddlfs.
      TempletsChanged(null, null);
      Util.TrySetListValue(ddlfs, search.FieldName);
    }

    /// <summary>
    /// 添加脚本
    /// </summary>
    protected void AddScript(object sender, EventArgs e)
    {
      ScriptManager.RegisterStartupScript(upRange, this.GetType(), "InitDdl", "InitDdl();", true);
    }
    /// <summary>
    /// 模板选项变化处理事件
    /// </summary>
    protected void TempletsChanged(object sender, EventArgs e)
    {
      string val = ddlts.SelectedValue;

      // Enum.IsDefined with a string compares against enum names only, so template ids such as "5"
      // pass this check and search targets such as "Info" return here.
      if (Enum.IsDefined(typeof(SearchTarget), val))
      {
        ui.SetVisible(false, ddlfs);
        return;
      }

      Templet t = Templets.getTempletById(int.Parse(val));
      if (t == null)
        throw new Exception("此类数据已被删除，请重新选择！");

      List<Field> fs = Fields.getFields(t.ID, true, true);

      TempletPower tp = Power.getTempletPower(t.ID);
      bool st_edt = tp.MainPower == OperatePower.Write;

      //加载可填写的字段
      int defIndex = 0;
      ddlfs.Items.Clear();
      // The first entry has an empty value, and doSearch treats that as a search with no field
      // condition.
      ddlfs.Items.Add(new ListItem("-包含-", ""));
      foreach (Field f in fs)
      {
        if (f.DataType == DataType.Query)
          continue;//引用字段不可搜索
        // Defaults to the last required, non-repeating field; formula buttons are not listed and
        // so are not counted here.
        if (!f.AllowNull && !f.AllowRepeat && !Fields.IsFormulaBtn(f))
          defIndex = ddlfs.Items.Count;
        if (!Fields.IsFormulaBtn(f))
          ddlfs.Items.Add(new ListItem(f.Name, f.FieldName));
      }
      //加载系统属性
      foreach (BaseAttribute ba in System.Enum.GetValues(typeof(BaseAttribute)))
      {
        // Last mender is offered only to users whose main power on the template is Write. Last
        // modified is never offered.
        if (st_edt || ba != BaseAttribute.LastMender)
        {
          if(ba != BaseAttribute.LastModified)
            ddlfs.Items.Add(new ListItem(Fields.getBaseAttrName(ba), ba.ToString()));
        }
      }
      //设置默认选中的字段
      if (defIndex == 0 && ddlfs.Items.Count > 1)
        defIndex = 1;
      ddlfs.SelectedIndex = defIndex;

      ui.SetVisible(true, ddlfs);
    }
    /// <summary>
    /// 响应搜索事件
    /// </summary>
    protected void doSearch(object sender, EventArgs e)
    {
      string kw = this.kw.Text.Trim();
      string svalue = ddlts.SelectedValue;

      TopbarSearch search = new TopbarSearch();
      search.CondOperator = CondOperator.始于;
      search.KeyWord = kw;

      // isAll is true for the whole-data target. Template ids fail the IsDefined test, so both
      // cases go to the data-search branch below.
      bool isAll = svalue == SearchTarget.Data.ToString();
      string url;
      if (Enum.IsDefined(typeof(SearchTarget), svalue) && !isAll)
      {
        SearchTarget st = (SearchTarget)Enum.Parse(typeof(SearchTarget), svalue);
        search.Target = st;
        switch (st)
        {
          case SearchTarget.Info:
            // A three-character code from RanCode is added to the info list address as a v
            // parameter.
            url = "infoList.aspx?v=" + Util.RanCode(3) + "&k=" + Server.UrlEncode(kw);
            break;
          case SearchTarget.Baidu:
            url = "http://www.baidu.com/s?wd=" + Server.UrlEncode(kw);
            break;
          case SearchTarget.File:
            url = "dir.aspx?filekey=" + Server.UrlEncode(kw);
            break;
          case SearchTarget.Google:
            url = "http://www.google.com.tw/custom?hl=zh-CN&inlang=zh-CN&lr=lang_zh-CN&newwindow=0&ie=utf-8&q=" + Server.UrlEncode(kw);
            break;
          default:
            throw new Exception("意外的SearchTarget枚举值！");
        }        
      }
      else
      {
        search.Target = SearchTarget.Data;
        url = "view.aspx?by=search&value=" + HttpUtility.UrlEncode(kw);
        if (!isAll)
        {
          int tid = int.Parse(svalue);
          search.TempletID = tid;
          url += "&tid=" + svalue;
          string field = ddlfs.SelectedValue;
          if (!string.IsNullOrEmpty(field))
          {
            Field f = Fields.getField(tid, field);
            if (f == null)
              throw new Exception("指定字段已被删除，请重新指定搜索字段。");
            CondOperator c = CondOperator.始于;
            // Date-time fields are searched with 包含 (contains) and all other fields with 始于
            // (starts with).
            if (Fields.getDbtype(f) == System.Data.DbType.DateTime)
              c = CondOperator.包含;
            search.FieldName = f.FieldName;
            search.CondOperator = c;
            // Attribute fields are identified by their field name and other fields by their
            // numeric ID.
            url += "&fid=" + (f.DataType == DataType.Attribute ? f.FieldName : f.ID.ToString())
              + "&symbol=" + HttpUtility.UrlEncode(c.ToString())
              ;
          }
        }
      }

      // The search is saved before the redirect because Response.Redirect ends the request.
      Profile.CommProfile.TopbarSearch = search;
      Profile.Save();

      Response.Redirect(url);
    }

    /// <summary>
    /// 重置演示数据
    /// </summary>
    protected void ResetDemo(object src, EventArgs e)
    {
      // The reset runs only when the Init folder exists and the system is in demo mode.
      string src_dir = Server.MapPath("~/App_Data/Init");
      if (System.IO.Directory.Exists(src_dir) && Sys.IsDemo)
      {
        //禁止Profile
        this.Context.Items["CancelProfileAutoSave"] = true;
        // Files from App_Data/Init are copied over the site root before the plugin script and
        // stylesheet are deleted.
        Util.CopyFiles(src_dir, Server.MapPath("~/"), true, true);
        System.IO.File.Delete(Sys.AppPath + "js\\plugin.js");
        System.IO.File.Delete(Sys.AppPath + "App_Themes\\plugin.css");
        FormsAuthentication.SignOut();
        // Signing out and unloading the AppDomain make the next request start a new application
        // instance. The startup script then reloads the whole browser window.
        HttpRuntime.UnloadAppDomain();
        ScriptManager.RegisterStartupScript(this, this.GetType(), "Reseted", "top.location.reload(true);", true);
      }
    }
  }
}
