/*
 * Returns a help snippet as a JSON array [subject, html] and records, in the user's profile
 * PopHelper, which subjects were shown or dismissed. The subject is lower-cased. With
 * nolongerShow=true the page only records the dismissal and writes no JSON. Otherwise a switch
 * adjusts controls for some subjects and may swap the id. The control with that id is then
 * rendered and marked shown. The response is uncached and ended explicitly.
 */
using System;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// 不常用功能说明
    /// </summary>
    public partial class popHelp : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Caching is disabled and the buffer cleared, so only the JSON written below reaches
            // the client.
            Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            Response.ContentType = "application/json";
            Response.Clear();
            string id = Request["subject"];
            if (string.IsNullOrEmpty(id))
                id = "";
            else
                id = id.ToLower();
            // The helper object is created on first use and kept in the profile.
            if (Profile.PopHelper == null)
                Profile.PopHelper = new PopHelper();

            // 不再显示
            if (Request["nolongerShow"] == "true")
            {
                Profile.PopHelper.NoLongerShow(id);
            }
            else
            {
                switch (id)
                {
                    case "datahome":
                        // 浏览发布区不显示“模版管理”上的“自定义权限按钮”
                        p1.Visible = UserContext.TempletAdmin;
                        break;
                    case "home":
                        if (Request.IsAuthenticated)
                        {
                            promptLogin.InnerHtml += " 请<a href='reg.aspx?mode=update'>修改个人资料</a>。";
                        }
                        break;
                    case "dataadmin":
                        // When the user has no templates with CanCreatView, the no-data panel is
                        // sent instead. Because the id changes, the first JSON element tells the
                        // client which snippet arrived.
                        if (Templets.getTemplets(OperatePower.CanCreatView, false).Count == 0)
                        {
                            id = "dataadmin_nodata";
                            toTemplets.Visible = UserContext.RolePower.EnCreatTemplet;
                        }
                        break;
                    case "formula":
                        // Any database type other than SQLServer is reported as Access.
                        string dbType = Sys.DatabaseType == DatabaseType.SQLServer ? "SQLServer" : "Access";
                        aFunction.Attributes["onclick"] = "return showHelp('" + dbType + "');";
                        break;
                    case "colleague":
                        subDirectly.Visible = Sys.WorkFlow.SubRectorDirectly;
                        break;
                    case "hidetemplet":
                        dataCenter.Text = Sys.DataCenterText;
                        break;
                }
                string str = "";
                HtmlGenericControl h = (HtmlGenericControl)this.Page.FindControl(id);
                if (h != null)
                {
                    // A control with children is rendered as full markup with a "_" prefix on its
                    // id; a control without children yields only its inner HTML.
                    if (h.Controls.Count > 0)
                    {
                        h.ID = "_" + h.ID;
                        str = Util.RenderControlHTML(h);
                    }
                    else
                        str = h.InnerHtml;
                    str = str.Trim();
                    // action=what marks an explicit request, which is not counted as shown.
                    if (Request["action"] != "what")
                        Profile.PopHelper.Shown(id);
                }
                // When no control matches, str stays "", so the client receives [id, ""].
                Response.Write(Util.JsonSerialiaze(new string[] { id, str }));
            }
            // The flush happens only for a connected client and when the server software string
            // lacks "UltiDev".
            if (Response.IsClientConnected && Request.ServerVariables["Server_SoftWare"].IndexOf("UltiDev") == -1)
                Response.Flush();
            Response.End();
        }
        /// <summary>
        /// 强类型profile
        /// </summary>
        protected new ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }
        /// <summary>
        /// 强转,编辑自动声明
        /// </summary>
        protected new ASP.global_asax ApplicationInstance
        {
            get
            {
                return (ASP.global_asax)Context.ApplicationInstance;
            }
        }
    }
}
