/*
 * Picks the page shown in the main frame and stores per-session framing state. A request "src" is
 * used only when IsLocalUrl accepts it; otherwise the profile's default page type decides the
 * target, falling back to home.aspx. Page_Load then marks the session as framed, stores or clears
 * the requested style, calls ui.UserContext.setTheme and puts the signed-in user's name on lr.
 */
using System;
using System.Data.SqlClient;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using velleno.Model;
using velleno.Utility;
using velleno.BLL;
using velleno.web.screen.user_ascx;

namespace velleno.web
{
    public partial class datacenter : System.Web.UI.Page,System.Web.SessionState.IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (Request["src"] != null && IsLocalUrl(Request["src"]))
            {
                mainFrame.Attributes["src"] = Request["src"];
            }
            else
            {
                DefaultPageType t = Profile.CommProfile.DefaultPage.PageType;
                switch (t)
                {
                    case velleno.Model.DefaultPageType.CommonPage:
                        // CommonPage and CustomUrl use the stored argument as the whole URL; the
                        // other types append it as a tid, id or shortcut query value.
                        mainFrame.Attributes["src"] = Profile.CommProfile.DefaultPage.Argument;
                        break;
                    case velleno.Model.DefaultPageType.Templet:
                        mainFrame.Attributes["src"] = "view.aspx?tid=" + Profile.CommProfile.DefaultPage.Argument;
                        break;
                    case velleno.Model.DefaultPageType.Dir:
                        mainFrame.Attributes["src"] = "dir.aspx?id=" + Profile.CommProfile.DefaultPage.Argument;
                        break;
                    case velleno.Model.DefaultPageType.CustomUrl:
                        mainFrame.Attributes["src"] = Profile.CommProfile.DefaultPage.Argument;
                        break;
                    case velleno.Model.DefaultPageType.Shortcut:
                        mainFrame.Attributes["src"] = "view.aspx?shortcut=" + Profile.CommProfile.DefaultPage.Argument;
                        break;
                    default:
                        mainFrame.Attributes["src"] = "home.aspx";
                        break;
                }
            }
            
            //嵌入公共页面的处理
            this.Session["FrameInPage"] = true;
            
            // An absent style is stored as null, so a style from an earlier request in the same
            // session does not carry over.
            string frameInPageTheme = Request["style"];
            if (!string.IsNullOrEmpty(frameInPageTheme))
                this.Session["FrameInPageTheme"] = frameInPageTheme;
            else
                this.Session["FrameInPageTheme"] = null;

            ui.UserContext.setTheme(System.Web.HttpContext.Current);
            lr.Attributes["user"] = this.User.Identity.Name;
        }

        private static bool IsLocalUrl(string url)
        {
            if (string.IsNullOrEmpty(url)) return false;
            foreach (char c in url)
            {
                if (char.IsControl(c)) return false;
            }
            string u = url.TrimStart().Replace('\\', '/');
            if (u.StartsWith("//")) return false;
            int colon = u.IndexOf(':');
            int end = u.IndexOfAny(new[] { '/', '?', '#' });
            return colon < 0 || (end >= 0 && colon > end);
        }
    }
}
