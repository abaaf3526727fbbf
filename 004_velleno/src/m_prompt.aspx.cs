/*
 * Shows a message passed by ToShowMsg. The msg parameter is Base64-decoded and HTML-encoded unless
 * the referrer is an .aspx or to.htm page on the same host. The message is styled by the type
 * parameter and can be followed by a timed redirect.
 */
using System;
using System.Web;
using System.Text.RegularExpressions;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace velleno
{
    public partial class m_prompt : MobilePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();
            var msg = Request["msg"];
            if (string.IsNullOrEmpty(msg)) msg = "缺少参数！";
            else
            {
                try { msg = Util.DecodeBase64(msg); }
                catch { msg = "调用此消息页面的参数有误！"; }
                var reftUri = Request.UrlReferrer;
                var isFromCurrentArticle = reftUri != null && reftUri.Host == Request.Url.Host
                    && (reftUri.LocalPath.EndsWith(".aspx") || reftUri.LocalPath.EndsWith("to.htm"));
                if (!isFromCurrentArticle) //防止XSS攻击
                    msg = Server.HtmlEncode(msg);
                // Any script tag, or any tag with an on... attribute, has its angle brackets
                // turned into entities. For example, <b onclick='f()'> becomes &lt;b
                // onclick='f()'&gt;. This applies to messages that were left unencoded too.
                msg = Regex.Replace(msg, @"<\/?script[^>]*>|<(?:[^>""']|""[^""]*""|'[^']*')*(?<=[\s/""'])on\w+\s*=(?:[^>""']|""[^""]*""|'[^']*')*>?", m => m.Value.Replace("<", "&lt;").Replace(">", "&gt;"), RegexOptions.IgnoreCase);
            }
            content.InnerHtml = Util.SplitParagraph(msg, false);
			var promptType = PromptType.Info;
			// A missing or unknown type leaves PromptType.Info, which gives the info style.
			try { promptType = (PromptType)Enum.Parse(typeof(PromptType), Request.QueryString["type"]); }
			catch { }
			switch (promptType)
			{
				case PromptType.Success:
					divMsg.Attributes["class"] = "alert alert-success mtop_l";
					icon.Attributes["class"] = "fa-check-1";
					break;
				case PromptType.Error:
					divMsg.Attributes["class"] = "alert alert-warning mtop_l";
					icon.Attributes["class"] = "fa-emo-unhappy";
					break;
				case PromptType.Alert:
					divMsg.Attributes["class"] = "alert alert-warning mtop_l";
					icon.Attributes["class"] = "fa-attention";
					break;
				default:
					divMsg.Attributes["class"] = "alert alert-info mtop_l";
					icon.Attributes["class"] = "fa-info-circled-1";
					break;
			}
            var back = Request["returnUrl"];
            if (!string.IsNullOrEmpty(back))
            {
                btnBack.Visible = false;
				// A returnUrl replaces the back button with navigation after 3.5 seconds. The URL
				// is JavaScript-encoded with quotes.
				System.Web.UI.ScriptManager.RegisterStartupScript(this.Page, this.GetType(), "back", "setTimeout(function(){toLoad(" + HttpUtility.JavaScriptStringEncode(back, true) + ");},3500);", true);
			}
        }
    }
}
