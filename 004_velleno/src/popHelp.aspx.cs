/*
 * Returns a popup help fragment as JSON for a requested subject, or records that the user no
 * longer wants that subject's help shown. The lower-cased subject picks per-subject tweaks to page
 * controls and also names the control whose markup becomes the help text. Display state lives in
 * the profile's PopHelper, which is created on first use and saved after each change. The reply is
 * a two-item array of the subject and the help HTML, and the response is then ended.
 */
namespace velleno
{
    using System;
    using System.Web;
    using System.Web.Security;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;
    using System.Web.UI.WebControls.WebParts;
    using velleno.Model;
    using velleno.Utility;

    public partial class popHelp : Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Caching is turned off so every popup request reaches the server and updates the
            // profile.
            Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            Response.ContentType = "application/json";
            Response.Clear();

            string subject = Request["subject"];
            // A missing subject becomes an empty string. Lower-casing lets the subject match the
            // lowercase case labels whatever casing the caller used.
            if (string.IsNullOrEmpty(subject)) subject = "";
            else subject = subject.ToLower();

            // PopHelper is created here because both branches below call into it.
            if (Profile.PopHelper == null) Profile.PopHelper = new velleno.Model.PopHelper();
            // This branch only updates the profile and writes no JSON body.
            if (Request["nolongerShow"] == "true")
            {
                Profile.PopHelper.NoLongerShow(subject);
                Profile.Save();
            }
            else
            {
                // Each case only sets text or visibility on controls before the matching fragment
                // is rendered below. Unlisted subjects go straight to the lookup.
                switch (subject)
                {
                    case "datahome":
                        p1.Visible = ui.My.TempletAdmin;
                        break;
                    case "home":
                        if (Request.IsLocal && !Request.IsAuthenticated)
                            promptLogin.InnerHtml = "您现在可以<a href='login.aspx'>登录系统</a>，初始密码：<span class='red'>" + Users.getInitData(UserFields.Pwd) + "</span>。";
                        if (Request.IsAuthenticated)
                            promptLogin.InnerHtml += " <a href='#' onclick='return toPopup(\"reg.aspx?mode=update\");'>点此修改个人资料</a>";
                        pmtLayout.Visible = ui.My.RolePower.SysAdmin || Sys.HomeChangable;
                        break;
                    case "dataadmin":
                        if (Templets.getTemplets().Count == 0)
                        {
                            // With no templets, the subject is rewritten so the lookup finds the
                            // "dataadmin_nodata" control instead, and the JSON reports that
                            // subject.
                            subject = "dataadmin_nodata";
                            toTemplets.Visible = ui.My.RolePower.EnCreatTemplet;
                        }
                        break;
                    case "formula":
                        string dbName = (Sys.IsAccess) ? "Access" : "SQLServer";
                        // The database kind is passed to the client-side showHelp call.
                        this.aFunction.Attributes["onclick"] = "return showHelp('" + dbName + "');";
                        break;
                    case "colleague":
                        subDirectly.Visible = Sys.WorkFlow.SubRectorDirectly;
                        break;
                    case "hidetemplet":
                        dataCenter.Text = Sys.DataCenterText;
                        break;
                    case "login":
                        // The initial password is shown only to unauthenticated local requests.
                        // Otherwise it is empty and the Login panel is hidden.
                        var pwdSet = (Request.IsLocal && !Request.IsAuthenticated) ? Users.getInitData(UserFields.Pwd) : "";
                        initpwd.InnerText = pwdSet;
                        if (string.IsNullOrEmpty(pwdSet)) this.Login.Visible = false;
                        break;
                    case "infoaudit":
                        infoText.Text = Sys.InfoCenterText;
                        break;
                    case "cldinitdate":
                        var dt = System.DateTime.Now;
                        var shortDate = dt.ToString(Time.Date);
                        // The example formula uses Access or SQL Server date syntax, beside
                        // today's date in the Time.Date format.
                        if (Sys.IsAccess)
                            cldInitDate.InnerHtml = "<p>初始日期默认为实时时间，无需填写。以\"" + shortDate + "\"这样的格式或公式指定，如：DateAdd(\"m\", -1, Date())，以当时时间减一月。</p>";
                        else
                            cldInitDate.InnerHtml = "<p>初始日期默认为实时时间，无需填写。以\"" + shortDate + "\"这样的格式或公式指定，如：DateAdd(mm, -1, getDate())，以当时时间减一月。</p>";
                        break;
                }

                string helpHtml = "";
                var helpControl = Page.FindControl(subject) as HtmlGenericControl;
                if (helpControl != null)
                {
                    // A control with children is rendered whole after its ID is prefixed, so
                    // "home" becomes "_home". A control without children contributes only its
                    // InnerHtml.
                    if (helpControl.Controls.Count > 0)
                    {
                        helpControl.ID = "_" + helpControl.ID;
                        helpHtml = Util.RenderControlHTML(helpControl);
                    }
                    else
                        helpHtml = helpControl.InnerHtml;

                    helpHtml = helpHtml.Trim();
                    // With action=what, the help is returned without being marked as shown.
                    if (Request["action"] != "what")
                    {
                        Profile.PopHelper.Shown(subject);
                        Profile.Save();
                    }
                }

                // For example, this writes ["home","..."]. An unknown subject yields an empty help
                // string.
                Response.Write(Util.ToJson(new string[] { subject, helpHtml }));
            }
            // Flush is skipped when the client has gone or the server software name contains
            // "UltiDev".
            if (Response.IsClientConnected && Request.ServerVariables["Server_SoftWare"].IndexOf("UltiDev") == -1) Response.Flush();
            Response.End();
        }

        protected new ProfileCommon Profile { get { return (ProfileCommon)Context.Profile; } }
        protected new ASP.global_asax ApplicationInstance { get { return (ASP.global_asax)Context.ApplicationInstance; } }
    }
}
