/*
 * Shows a prompt page. The msg parameter is Base64-decoded and HTML-encoded unless the referrer is
 * this host's .aspx page or to.htm, then split into paragraphs. The type parameter sets the title
 * and icon. returnUrl either runs AfterReged() or loads that address after 3500 ms.
 */
using System;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

using ui;

namespace velleno.web
{
	public class Prompt : MyPage, IRequiresSessionState
	{
		public string strTitle;
		public string Icon;

		protected ScriptManager sm;
		protected Image imgIcon;
		protected HtmlTableCell content;
		protected pop box;
		protected HtmlForm form1;

		protected void Page_Load(object sender, EventArgs e)
		{
			Response.Cache.SetCacheability(HttpCacheability.NoCache);
			Response.Cache.SetNoStore();

			string msg = Request["msg"];
			string type = Request.QueryString["type"];

			if (string.IsNullOrEmpty(msg))
			{
				msg = "缺少参数！";
			}
			else
			{
				try
				{
					msg = Util.DecodeBase64(msg);
				}
				catch
				{
					// A msg that fails to decode replaces both message and type, so an error
					// prompt is shown.
					type = PromptType.Error.ToString();
					msg = "调用此消息页面的参数有误！";
				}

				// 如果消息不是来自本服务器的网页，就需要消毒，防止跨站脚本攻击
				var hostUrl = Request.UrlReferrer;
				bool valid = hostUrl != null
					&& hostUrl.Host == Request.Url.Host
					&& (hostUrl.LocalPath.EndsWith(".aspx") || hostUrl.LocalPath.EndsWith("to.htm"));
				if (!valid)
				{	// 将其转成文本，防止跨网站脚本攻击。
					msg = Server.HtmlEncode(msg);
				}
			}

			// Messages under 100 characters get extra top padding.
			if (msg.Length < 100)
			{
				content.Style["padding-top"] = "1em";
			}
			content.InnerHtml = Util.SplitParagraph(msg, false);

			PromptType _type = PromptType.Info;
			try
			{
				// A missing or unknown type throws here and keeps Info. A number outside the enum
				// parses and reaches the default case.
				_type = (PromptType)Enum.Parse(typeof(PromptType), type);
			}
			catch { }
			switch (_type)
			{
				case PromptType.Error:
					strTitle = "错误";
					Icon = "ErrorBig.gif";
					break;
				case PromptType.Info:
					strTitle = "系统提示";
					Icon = "InfoBig.gif";
					break;
				case PromptType.Success:
					strTitle = "操作成功";
					Icon = "SuccBig.gif";
					break;
				case PromptType.Alert:
					strTitle = "系统提示";
					Icon = "AlertBig.gif";
					break;
				default:
					strTitle = "系统提示";
					Icon = "InfoBig.gif";
					break;
			}

			Page.Title = box.Title = strTitle;
			imgIcon.ImageUrl = string.Format("App_Themes/{0}/images/{1}", Theme, Icon);

			if (Request["returnUrl"] != null)
			{
				box.ShowOkButton = false;
				if (Request["returnUrl"] == "AfterReged")
				{
					box.RegisterScript("AfterReged();");
				}
				else
					box.RegisterScript(string.Format("setTimeout('toLoad(\"{0}\");',3500);", HttpUtility.JavaScriptStringEncode(HttpUtility.JavaScriptStringEncode(Request["returnUrl"]))));
			}
		}
	}
}
