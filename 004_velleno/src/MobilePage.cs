/*
 * Base page for the mobile pages. On first requests it requires a login and logs a user out when a
 * later login of the same account is found. It also rewrites the first full render. Messages are
 * shown by redirecting to m_prompt.aspx with the text Base64-encoded and then URL-encoded, which
 * m_prompt decodes. Postbacks skip both the PreInit checks and the render rewrite.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.IO;
using System.Text.RegularExpressions;

namespace velleno
{
    public partial class MobilePage : System.Web.UI.Page
    {
        protected void ToShowMsg(String msg, PromptType type)
        {
            // Response.Redirect ends the response, so code after a ToShowMsg call in a handler
            // does not run.
            Response.Redirect("~/m_prompt.aspx?type=" + type + "&msg=" + Server.UrlEncode(Util.EncodeBase64(msg)));
        }

        protected void ToShowMsg(String msg, PromptType type, String returnUrl)
        {
            Response.Redirect("~/m_prompt.aspx?type=" + type + "&returnUrl=" + Server.UrlEncode(returnUrl) + "&msg=" + Server.UrlEncode(Util.EncodeBase64(msg)));
        }

        protected void AsyncError(object sender, AsyncPostBackErrorEventArgs e)
        {
            // Copies the exception message into the async postback error and clears the server
            // error, so a partial postback reports the message instead of failing as an unhandled
            // error.
            var sc = sender as ScriptManager;
            sc.AsyncPostBackErrorMessage = e.Exception.Message;
            Server.ClearError();
        }

        protected void Page_PreInit(object source, EventArgs e)
        {
            if (!IsPostBack)
            {
                var pagename = Path.GetFileNameWithoutExtension(Request.Url.AbsolutePath).ToLower();
                if (Sys.DenyAnonymous && !Request.IsAuthenticated && !Util.ArrayContains(ui.noAuthPages, pagename, StringComparer.OrdinalIgnoreCase))
                {
                    // The redirect to m_login follows whatever TryAutoLogin does, and carries the
                    // requested relative URL as ReturnUrl.
                    ui.TryAutoLogin();
                    var rawUrl = ui.getRequestedRelUrl();
                    Response.Redirect("~/m_login.aspx?ReturnUrl=" + Server.UrlEncode(rawUrl));
                }
                var isWxbrws = Request.UserAgent != null && Request.UserAgent.IndexOf("MicroMessenger", StringComparison.OrdinalIgnoreCase) > -1;
                if (!isWxbrws && !Sys.LoginRepeatable && Request.IsAuthenticated
					&& !Sys.IsDemo && !Regex.IsMatch(pagename, "^(m_login)$") && !Roles.IsUserInRole(ui.PublicAccountRoleName))
                {
                    // Compares the time cached under u_ plus the user name with the session's
                    // LoginTime. When the cached time is more than one second later, for example
                    // 10:05:00 against 10:00:00, this session is ended with the alert that the
                    // account was logged in elsewhere. Signing out in Unload lets this page finish
                    // rendering that alert first.
                    var lastReception = Cache["u_" + User.Identity.Name];
                    var logined = Session["LoginTime"];
                    if (lastReception is DateTime && logined is DateTime)
                        if (((DateTime)lastReception).Subtract((DateTime)logined).TotalMilliseconds > 1000)
                        {
						EventHandler handler = (src, arg) =>
                            {
                                FormsAuthentication.SignOut();
                                Session.Abandon();
                            };
						this.Unload += handler;
                        ClientScript.RegisterStartupScript(this.GetType(), "Logouted", "window.onload=function(){alert('您的帐号在其它地方登录，您被迫退出。');location='m_login.aspx';};", true);
                    }
                }
            }
        }

        protected override void Render(HtmlTextWriter writer)
        {
            // Only first full renders are captured. The page is rendered into a string, each match
            // of Regexes.regJscss gets ?v= plus ui.BuildAt appended, and a plugin.css link is
            // inserted before </head> when that tag exists. Postbacks render unchanged.
            if (!IsPostBack)
            {
                using (var sw = new StringWriter())
                {
                    using (var hw = new HtmlTextWriter(sw))
                    {
                        base.Render(hw);
                        var output = Regexes.regJscss.Replace(sw.ToString(), m => m.Value + "?v=" + ui.BuildAt);
                        var pos = output.IndexOf("</head>", StringComparison.OrdinalIgnoreCase);
                        if (pos > -1) output = output.Insert(pos, "<link href='App_Themes/plugin.css' rel='stylesheet' />");
                        writer.Write(output);
                    }
                }
            }
            else base.Render(writer);
        }
    }
}
