using System;
using System.IO;
using System.Web;
using System.Web.UI;

namespace velleno
{
    /// <summary>
    /// Base of the desktop pages, as MobilePage is of the mobile ones: a message goes to the prompt page, AsyncError
    /// hands the error of an asynchronous postback back to the browser as its message, and on the first load a page
    /// that needs a signed-in user sends an anonymous visitor to the sign-in page when the system denies anonymous
    /// access.
    /// </summary>
    public class MyPage : Page
    {
        /// <summary>Whether the request comes from a mobile browser.</summary>
        protected bool IsMobile
        {
            get { return Util.IsMobile(); }
        }

        /// <summary>The profile of the user or visitor, as the page compiler gives each page.</summary>
        protected ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }

        protected void ToShowMsg(string msg)
        {
            ToShowMsg(msg, PromptType.Info);
        }

        protected void ToShowMsg(string msg, PromptType type)
        {
            Response.Redirect("~/prompt.aspx?type=" + type + "&msg=" + Server.UrlEncode(Util.EncodeBase64(msg)));
        }

        protected void ToShowMsg(string msg, PromptType type, string returnUrl)
        {
            Response.Redirect("~/prompt.aspx?type=" + type + "&returnUrl=" + Server.UrlEncode(returnUrl) + "&msg=" + Server.UrlEncode(Util.EncodeBase64(msg)));
        }

        /// <summary>Registers a start-up script under the key, in a partial update too.</summary>
        protected void RegScript(string script, string key)
        {
            ScriptManager.RegisterStartupScript(this, GetType(), key, script, true);
        }

        protected void AsyncError(object sender, AsyncPostBackErrorEventArgs e)
        {
            var sm = sender as ScriptManager;
            sm.AsyncPostBackErrorMessage = e.Exception.Message;
            Server.ClearError();
            // Mono's ScriptManager writes the error answer only for an error left standing, which the site's
            // Application_Error would turn into a redirect: the answer (length|error|code|message|) is written here
            string msg = sm.AsyncPostBackErrorMessage;
            Response.Clear();
            Response.Write(msg.Length + "|error|500|" + msg + "|");
        }

        /// <summary>Writes a desktop browser's page with the user's menu (UserContext.FastMenu) at the end of its body,
        /// which js/comm.js shows at the main window's bottom right.</summary>
        protected override void Render(HtmlTextWriter writer)
        {
            var sm = ScriptManager.GetCurrent(this);
            if (!Request.IsAuthenticated || IsMobile || sm != null && sm.IsInAsyncPostBack) { base.Render(writer); return; }
            using (var sw = new StringWriter())
            {
                base.Render(new HtmlTextWriter(sw));
                string html = sw.ToString();
                int end = html.LastIndexOf("</body>", StringComparison.OrdinalIgnoreCase);
                writer.Write(end < 0 ? html : html.Insert(end, ui.My.FastMenu));
            }
        }

        protected override void OnPreInit(EventArgs e)
        {
            if (!IsPostBack && Sys.DenyAnonymous && !Request.IsAuthenticated)
            {
                string pagename = Path.GetFileNameWithoutExtension(Request.Url.AbsolutePath);
                if (!Util.ArrayContains(ui.noAuthPages, pagename, StringComparer.OrdinalIgnoreCase))
                {
                    ui.TryAutoLogin();
                    Response.Redirect("~/login.aspx?ReturnUrl=" + Server.UrlEncode(ui.getRequestedRelUrl()));
                }
            }
            base.OnPreInit(e);
        }
    }
}
