/*
 * Renders a message page whose text, icon style and optional auto-redirect come from the query
 * string or form. It first disables caching. When the referrer is not an .aspx page or to.htm page
 * on the same host, the message is HTML-encoded. In every case, script tags and tags carrying on*
 * attributes are neutralised before the text is split into paragraphs.
 */
using System;
using System.Web.UI;
using velleno.Model;
using System.Text.RegularExpressions;

namespace velleno.web
{
    public partial class m_prompt : MobilePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            Response.Cache.SetCacheability(System.Web.HttpCacheability.NoCache);
            Response.Cache.SetNoStore();

            string msg = Request["msg"];
            if (string.IsNullOrEmpty(msg))
            {
                msg = "缺少参数！";
            }
            else
            {
                // A message is taken as markup only when the referrer has the same host and a path
                // ending in .aspx or to.htm. A missing referrer or any other source gets fully
                // encoded text.
                if (Request.UrlReferrer == null || Request.UrlReferrer.Host != Request.Url.Host
                    || (!Request.UrlReferrer.LocalPath.EndsWith(".aspx")
                        && !Request.UrlReferrer.LocalPath.EndsWith("to.htm")))
                {
                    msg = Server.HtmlEncode(msg);
                }
                // Each match, either an opening or closing script tag or a tag with an on...=
                // attribute, keeps its text but has < and > replaced by entities, so it shows as
                // literal text.
                msg = Regex.Replace(msg, @"<\/?script[^>]*>|<(?:[^>""']|""[^""]*""|'[^']*')*(?<=[\s/""'])on\w+\s*=(?:[^>""']|""[^""]*""|'[^']*')*>?", m => m.Value.Replace("<", "&lt;").Replace(">", "&gt;"), RegexOptions.IgnoreCase);
            }

            content.InnerHtml = Util.SplitParagraph(msg, false);

            PromptType pt = PromptType.Info;
            // A missing or unknown type makes Enum.Parse throw, and the swallowed exception leaves
            // the Info style in place.
            try { pt = (PromptType)Enum.Parse(typeof(PromptType), Request.QueryString["type"]); }
            catch { }
            switch (pt)
            {
                case PromptType.Error:
                    // Error and Alert share the warning colour and differ only in their icon.
                    this.divMsg.Attributes["class"] = "alert alert-warning mtop_l";
                    this.icon.Attributes["class"] = "fa-emo-unhappy";
                    break;
                case PromptType.Success:
                    this.divMsg.Attributes["class"] = "alert alert-success mtop_l";
                    this.icon.Attributes["class"] = "fa-check-1";
                    break;
                case PromptType.Alert:
                    this.divMsg.Attributes["class"] = "alert alert-warning mtop_l";
                    this.icon.Attributes["class"] = "fa-attention";
                    break;
                case PromptType.Info:
                default:
                    this.divMsg.Attributes["class"] = "alert alert-info mtop_l";
                    this.icon.Attributes["class"] = "fa-info-circled-1";
                    break;
            }

            string returnUrl = Request["returnUrl"];
            if (!string.IsNullOrEmpty(returnUrl))
            {
                // With a returnUrl, the back button is hidden, and a script calls toLoad with the
                // JavaScript-encoded, quoted URL after 3500 ms.
                btnBack.Visible = false;
                ScriptManager.RegisterStartupScript(Page, GetType(), "back", "setTimeout(function(){toLoad("
                    + System.Web.HttpUtility.JavaScriptStringEncode(returnUrl, true) + ");},3500);", true);

            }
        }
    }
}
