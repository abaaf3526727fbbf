/*
 * Serves as the base page for the mobile pages, handling login checks, message prompts and asset
 * versioning. On the first request it redirects anonymous visitors to the mobile login page when
 * anonymous access is denied. When repeated logins are not allowed, it compares the login time
 * cached for the account with the session's own login time and forces the older session out.
 * Render appends a build version to the script and style references it matches, so that clients
 * fetch new copies after a rebuild.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Security;
using System.Web.UI;

namespace velleno.web {
    public class MobilePage : Page {
        protected void ToShowMsg(string msg, PromptType type) {
            // The message is Base64-encoded and then URL-encoded, so any text, including Chinese,
            // passes safely through the query string to m_prompt.aspx.
            Response.Redirect("~/m_prompt.aspx?type=" + type + "&msg=" + Server.UrlEncode(Util.EncodeBase64(msg)));
        }

        protected void ToShowMsg(string msg, PromptType type, string returnUrl) {
            Response.Redirect("~/m_prompt.aspx?type=" + type + "&returnUrl=" + Server.UrlEncode(returnUrl) + "&msg=" + Server.UrlEncode(Util.EncodeBase64(msg)));
        }

        protected void AsyncError(object sender, AsyncPostBackErrorEventArgs e) {
            ScriptManager sm = sender as ScriptManager;
            sm.AsyncPostBackErrorMessage = e.Exception.Message;
            Server.ClearError();
        }

        protected void Page_PreInit(object source, EventArgs e) {
            if (!IsPostBack) {
                //判断是否需要登录
                string fn = Path.GetFileNameWithoutExtension(Request.Url.AbsolutePath).ToLower();
                // The page key is the lowercased file name without its extension, so
                // "/m_Task.aspx" becomes "m_task". The redirect below runs whether or not
                // TryAutoLogin succeeds.
                if (Sys.DenyAnonymous && !Request.IsAuthenticated && !Util.ArrayContains(ui.noAuthPages, fn, StringComparer.OrdinalIgnoreCase)) {
                    ui.TryAutoLogin();                    
                    // The virtual path is trimmed so that ReturnUrl is relative to the application
                    // root.
                    string url = Util.TrimStart(Request.RawUrl, Sys.VirtualPath);
                    Response.Redirect("~/m_login.aspx?ReturnUrl=" + Server.UrlEncode(url));
                }
                if (!Sys.LoginRepeatable && Request.IsAuthenticated && !Sys.IsDemo && !Regex.IsMatch(fn, @"^(m_login)$") && !Roles.IsUserInRole(ui.PublicAccountRoleName)) {
                    // The cache entry holds the account's latest login time. A missing entry
                    // defaults to CacheDuration minutes ago, so it never exceeds the session's
                    // time.
                    DateTime LoginTime = (DateTime)(HttpRuntime.Cache["u_" + User.Identity.Name] ?? DateTime.Now.AddMinutes(-Sys.CacheDuration));
                    DateTime CurrentLoginTime = (DateTime)(Session["LoginTime"] ?? DateTime.Now);
                    // The one-second tolerance absorbs timing noise. For example, a cached time of
                    // 10:00:05 against a session time of 10:00:00 gives 5000 ms, which forces a
                    // logout.
                    if (LoginTime.Subtract(CurrentLoginTime).TotalMilliseconds > 1000) { //强制退出
                        // Sign-out waits until Unload so the page still renders and the alert
                        // script reaches the browser.
                        Unload += delegate {
                            FormsAuthentication.SignOut();
                            Session.Abandon();
                        };
                        ClientScript.RegisterStartupScript(GetType(), "Logouted", "window.onload=function(){alert('您的帐号在其它地方登录，您被迫退出。');location='m_login.aspx';};", true);
                    }
                }
            }
        }

        protected override void Render(System.Web.UI.HtmlTextWriter writer) {
            if (!IsPostBack) {
                using (StringWriter sw = new StringWriter()) {
                    using (HtmlTextWriter htw = new HtmlTextWriter(sw)) {
                        base.Render(htw);
                        // Only the first render is rewritten; for example, "a.js" becomes
                        // "a.js?v=" followed by BuildAt.
                        string html = Regexes.regJscss.Replace(sw.ToString(), delegate(Match m) { return m.Value + "?v=" + ui.BuildAt; });
                        writer.Write(html);
                    }
                }
            } else {
                base.Render(writer);
            }
        }
    }
}
