/*
 * Sets up the front frame page. Unconfigured local requests go to setup, anonymous users go to
 * login when anonymous use is denied, and mobile layouts go to m.aspx. The main frame then opens a
 * local src parameter or the profile's default page, and the left or top frame is collapsed per
 * profile.
 */
using System;
using System.Configuration;
using System.Web.SessionState;
using System.Web.UI.HtmlControls;

using ui;
using velleno.DAL;

namespace velleno.web
{
	public partial class index : System.Web.UI.Page, IRequiresSessionState
	{
		protected HtmlGenericControl mainFrame;
		protected HtmlGenericControl lr;
		protected HtmlGenericControl tb;

		protected void Page_Load(object sender, EventArgs e)
		{
			if (Util.IsLocalRequest(Request) && ConfigurationManager.AppSettings["Setup"] != "True")
				Response.Redirect("setup.aspx");

			CommProfile profile = Profile.CommProfile;

			// && binds before ||: Mobile layout, or Auto layout on a mobile device.
			bool mobi = profile.UiLayout == UiLayout.Mobile || profile.UiLayout == UiLayout.Auto && UserContext.IsMobile;

			if (!Request.IsAuthenticated && Sys.DenyAnonymous)
				Response.Redirect(!mobi ? "login.aspx?top=1" : "m_login.aspx");

			if (mobi)
				Response.Redirect("m.aspx");

			string src = Request["src"];
			if (src != null && !IsLocalPath(src))
				src = null;
			// 加载主页内容
			if (string.IsNullOrEmpty(src))
			{
				// Only a system administrator sees the guide, and only while WelcomeShown is
				// False.
				if (Request.IsAuthenticated && UserContext.RolePower.SysAdmin
					&& ConfigurationManager.AppSettings["WelcomeShown"] == "False")	// 第一次安装
					src = "guide.aspx";
				else
				{
					switch (profile.DefaultPage.PageType)
					{
						case DefaultPageType.CommonPage:
							src = "to.htm?" + profile.DefaultPage.Argument; break;
						case DefaultPageType.Templet:
							src = "to.htm?view.aspx?tid=" + profile.DefaultPage.Argument; break;
						case DefaultPageType.Dir:
							src = "to.htm?dir.aspx?id=" + profile.DefaultPage.Argument; break;
						case DefaultPageType.CustomUrl:
							src = "to.htm?" + profile.DefaultPage.Argument; break;
						case DefaultPageType.Shortcut:
							src = "to.htm?view.aspx?shortcut=" + profile.DefaultPage.Argument; break;
						default:
							src = "to.htm?home.aspx"; break;
					}
				}
			}
			mainFrame.Attributes["src"] = src;

			if (profile.LeftBarClosed || UserContext.IsMobile)
				lr.Attributes["cols"] = "0,*";
			if (profile.TopBarClosed)
				tb.Attributes["rows"] = "24,*";

			lr.Attributes["user"] = User.Identity.Name;
		}

		/// <summary>
		/// Rejects control characters, starts with // or a backslash form, and any colon before the
		/// first /, ? or #. dir.aspx?id=3 passes, javascript:x fails, and a.aspx?u=x:y passes
		/// because its colon follows the ?.
		/// </summary>
		private static bool IsLocalPath(string url)
		{
			foreach (char c in url)
				if (c < ' ') return false;
			string u = url.TrimStart(' ');
			if (u.StartsWith("//") || u.StartsWith("/\\") || u.StartsWith("\\"))
				return false;
			int end = u.IndexOfAny(new char[] { '/', '?', '#' });
			int colon = u.IndexOf(':');
			return colon < 0 || (end >= 0 && colon > end);
		}
	}
}
