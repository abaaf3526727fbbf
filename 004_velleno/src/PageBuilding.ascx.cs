/*
 * Drives static page generation for sites that have views. An admin can rebuild every site, and a
 * dropdown chooses either changed-content-only mode or one named site. Each build path ends in
 * BuildChannel, which counts a directory's viewable objects into ViewState["tasks"] and hands the
 * browser a script whose timers call BuildingPage(). BuildPages over a site table adds up those
 * per-site counts. A separate image button checks whether any site's generated html folder reports
 * newer files, then logs the outcome when a LogFile parameter is present.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;


using velleno.Common;
using velleno.Model;
using velleno.BLL.Business;
using velleno.DAL;

public partial class usercontrols_pagebuilding : System.Web.UI.UserControl
{
    protected void Page_Load(object sender, EventArgs e)
    {
        if (!Page.IsPostBack)
        {
            Site site = new Site();
            DataTable dt = site.GetList();

            // Only the configured admin account sees the rebuild-all button;
            // ddlSites_SelectedIndexChanged toggles it again later.
            btnAll.Visible = Page.User.Identity.Name == CommonConst.AdminUserName;

            // Editors and the admin get a caption naming the user and the number of sites returned
            // by GetList; everyone else gets a fixed non-editor caption.
            if ((Page.User as IUser).IsInGroup("Group.editor") || Page.User.Identity.Name == CommonConst.AdminUserName)
            {
                panSite.GroupingText = String.Format("更新站点：[ \"{0}\" 共 \"{1}\" 个有视图站点 ]",(Page.User as IUser).UserName, dt.Rows.Count);
            }
            else
            {
                panSite.GroupingText = "更新站点：[非编审角色]";
            }

            // Inserted at index 0, ahead of the site names. Its value "-1" is the sentinel that
            // ddlSites_SelectedIndexChanged and BuildChannel test for changed-content-only mode.
            ListItem li = new ListItem();
            li.Text = "仅更新有变化的内容";
            li.Value = "-1";
            this.ddlSites.Items.Insert(0, li);

            // Starting values kept across postbacks; BuildChannel and BuildPages overwrite "tasks"
            // with object counts.
            ViewState["PageBuildTimer"] = 1000;
            ViewState["tasks"] = -2;
        }
    }
    protected void btnAll_Click(object sender, EventArgs e)
    {
        Site site = new Site();
        DataTable dt = site.GetList();
        BuildPages(dt);
    }
    protected void ddlSites_SelectedIndexChanged(object sender, EventArgs e)
    {
        // The rebuild-all button is visible only while the sentinel option is selected.
        btnAll.Visible = ddlSites.SelectedValue == "-1";
        if (ddlSites.SelectedValue == "-1")
        {
            BuildPages();
        }
        else
        {
            Site site = new Site();
            // Only the site name, taken from the selected item's text, is set on the new Site
            // before its directory is looked up.
            site.name = ddlSites.SelectedItem.Text;
            BuildPages(site);
        }
    }



    /// <summary>
    /// /生成指定站点的所有页面
    /// </summary>
    private void BuildPages(Site site)
    {
        BuildChannel(site.GetDir());
    }


    /// <summary>
    /// 生成所有有视图站点的所有页面。
    /// </summary>
    private void BuildPages()
    {
        Site site = new Site();
        DataTable dt = site.GetList();
        BuildPages(dt);
    }

    /// <summary>
    /// 生成指定站点表所描述的所有站点的页面。
    /// </summary>
    private void BuildPages(DataTable siteTable)
    {
        int tasks = 0;
        foreach (DataRow row in siteTable.Rows)
        {
            // Each call resets ViewState["tasks"] to that site's object count, so reading it
            // straight after gives a per-site figure; sites with 3 and 5 objects leave a total of
            // 8.
            BuildChannel(int.Parse(row["id"].ToString()));
            tasks += (int)ViewState["tasks"];
        }
        // With an empty table the previous ViewState value stays as it is and is not set to 0.
        if (siteTable.Rows.Count > 0)
        {
            ViewState["tasks"] = tasks;  //记录所有站点的任务数
        }
    }


    /// <summary>
    /// 生成以栏目id为根的所有子栏目的页面。
    /// </summary>
    private void BuildChannel(int dirId)
    {
        IDir dir = new DirBLL();
        dir  =dir.GetDir(dirId);
        dir.Selete();
        this.BuildChannel(dir);
    }

    /// <summary>
    /// Keeps repeated BuildChannel calls within one request, as in BuildPages over many sites, from
    /// adding the helper script to PlaceHolder1 more than once. The field is not persisted, so each
    /// request starts with false.
    /// </summary>
    private bool jsAdded;

    /// <summary>
    /// 生成指定栏目以及所属对象的页面。
    /// </summary>
    private void BuildChannel(IDir dir)
    {
        //若未设置，默认不开启生成调试。
        divDebuger.Visible = ConfigurationManager.AppSettings["showBuildingDebuger"] == "true";
        // A root directory (parentId 0) gets the "|renew" suffix only when a specific site is
        // chosen; in changed-content-only mode ("-1") the label is cleared.
        string renew = dir.parentId == 0 ? "|renew" : "";
        different.Text = this.ddlSites.SelectedValue == "-1" ? "" :  renew;

        string js = @"<script>
                            function CloseWin(){ 
                                setTimeout(""window.close()"",1000); 
                            }

                            function SetTimeout(s,t){
                                var l = setTimeout(s,t);
                            }
                        </script>";
        if (!jsAdded)
        {
            this.PlaceHolder1.Controls.Add(new LiteralControl(js));
            jsAdded = true;
        }

        //获取目录id下有视图类型的文档
        DataTable dtAllObjects = dir.GetAllObjects("'index','doc','special','article','download','pic'");
        // Counts only objects of the six listed view types; each call overwrites the value, which
        // BuildPages relies on.
        ViewState["tasks"] = dtAllObjects.Rows.Count;  //记录任务数


        // Each call replaces the previous script, so after a multi-site build only the last
        // assignment stands.
        PageBuildingProc.Script = @"
                       imgBGUrl('images/building.gif');
                       window.app = 'building';
                       bAuto = true;
                       setInterval('showTime()',1000);
                       setInterval('BuildingPage()',-1);
                      ";
    }

    protected void imgRefresh_Click(object sender, ImageClickEventArgs e)
    {
        #region 判断视图过期
        Site site = new Site();
        DataTable dt = site.GetList();

        bool execute;
        velleno.Common.SafeFiles sfile;
        execute = false;
        // Stops at the first site whose folder reports newer files through GetFilesIsNewerById.
        // The folder path is the site name under html, one level above this page's directory.
        foreach (DataRow dr in dt.Rows)
        {
            string s = this.Server.MapPath(".") + "\\..\\html\\" + dr["name"].ToString();
            sfile = new SafeFiles(s);
            if (sfile.GetFilesIsNewerById(dr["id"].ToString(), 10000))
            {
                execute = true;
                break;
            }
        }
        // Both outcomes register the same startup script under the key "Msg"; only the logged
        // message differs.
        if (execute)
        {
            Page.RegisterStartupScript("Msg", "<script language=\"JavaScript\">pub_img_refresh_click(); </script>");
            this.Log(DateTime.Now.ToLocalTime().ToString() + " 视图过期");
        }
        else
        {
            Page.RegisterStartupScript("Msg", "<script language=\"JavaScript\">pub_img_refresh_click(); </script>");
            this.Log(DateTime.Now.ToLocalTime().ToString() + " 数据库已经检查完毕");
        }
        #endregion
    }




    /// <summary>
    /// 当有指定日志文件名参数时，将当前页面输入的内容输出至日志。
    /// </summary>
    /// <param name="content"></param>
    private void Log(string content)
    {
        // Logging happens only when the request carries a LogFile value. A failed write is
        // reported through a debugger on createDebuger instead of being thrown.
        string fileName = Request["LogFile"];
        if (fileName != null)
        {
            try
            {
                WriteLog wl = new WriteLog();
                wl.LogStreamWrite(content);
            }
            catch (Exception ex)
            {
                script.Debuger.Debuger d = new script.Debuger.Debuger(this.createDebuger.Controls);
                d.Log("写日志文件出错" + ex.Message);
            }
        }
    }
}
