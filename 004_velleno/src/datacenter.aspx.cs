/*
 * Sets the address of the main frame: a local src parameter wins, otherwise the profile's default
 * page chooses it. It also stores frame and theme flags in session and puts the signed-in name on
 * lr.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Configuration;
using System.Web.UI.HtmlControls;


namespace velleno
{
    public partial class datacenter : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Redirect ends the request, so anonymous visitors are stopped here whenever anonymous
            // access is denied and never reach the frame setup.
            if (!Request.IsAuthenticated && Sys.DenyAnonymous)
                Response.Redirect("login.aspx?ReturnUrl=" + Server.UrlEncode("datacenter.aspx"));

            #region 设置起始页并更改页面样式
            if (Request["src"] != null && IsLocalUrl(Request["src"]))
                mainFrame.Attributes["src"] = Request["src"];
            else
            {
                // CommonPage and CustomUrl use Argument as the address itself; Templet, Dir and
                // Shortcut pass it as a query value; any other type gives home.aspx.
                switch (Profile.CommProfile.DefaultPage.PageType)
                {
                    case DefaultPageType.CommonPage:
                        mainFrame.Attributes["src"] = Profile.CommProfile.DefaultPage.Argument;
                        break;
                    case DefaultPageType.Templet:
                        mainFrame.Attributes["src"] = "view.aspx?tid=" + Profile.CommProfile.DefaultPage.Argument;
                        break;
                    case DefaultPageType.Dir:
                        mainFrame.Attributes["src"] = "dir.aspx?id=" + Profile.CommProfile.DefaultPage.Argument;
                        break;
                    case DefaultPageType.CustomUrl:
                        mainFrame.Attributes["src"] = Profile.CommProfile.DefaultPage.Argument;
                        break;
                    case DefaultPageType.Shortcut:
                        mainFrame.Attributes["src"] = "view.aspx?shortcut=" + Profile.CommProfile.DefaultPage.Argument;
                        break;
                    default:
                        mainFrame.Attributes["src"] = "home.aspx";
                        break;
                }
            }

            // Both keys are written on each load, so a request without style clears a theme left
            // by an earlier one.
            Session["FrameInPage"] = true;
            string styleID = Request["style"];
            if (!string.IsNullOrEmpty(styleID))
                Session["FrameInPageTheme"] = styleID;
            else
                Session["FrameInPageTheme"] = null;
            #endregion

            lr.Attributes["user"] = User.Identity.Name;
        }

        private static bool IsLocalUrl(string url)
        {
            // Characters at or below space are dropped and backslashes become slashes, so "\\host"
            // is checked as "//host".
            string u = string.Empty;
            foreach (char c in url)
                if (c > ' ') u += (c == '\\' ? '/' : c);
            if (u.StartsWith("//")) return false;
            int colon = u.IndexOf(':');
            int end = u.IndexOfAny(new char[] { '/', '?', '#' });
            return colon < 0 || (end >= 0 && colon > end);
        }
    }
}
