/*
 * Shows a prompt page that is never cached. It Base64-decodes the msg parameter and escapes script
 * tags and tags carrying event attributes before rendering the message as HTML. The type parameter
 * picks the title, icon and box class. An optional returnUrl hides the button area and, unless it
 * is "none", either calls AfterReged() or loads that URL after 3.5 seconds.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;


namespace velleno
{
    public partial class Prompt : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        /// <summary>
        /// Casts the context profile to ProfileCommon, so a profile object of another type makes
        /// the cast throw.
        /// </summary>
        protected new ProfileCommon Profile
        {
            get
            {
                return ((ProfileCommon)(this.Context.Profile));
            }
        }
        
        protected new ASP.global_asax ApplicationInstance
        {
            get
            {
                return ((ASP.global_asax)(this.Context.ApplicationInstance));
            }
        }

        /// <summary>
        /// 标题
        /// </summary>
        public string strTitle;
        /// <summary>
        /// 图标类名
        /// </summary>
        public string cssIcon;

        protected void Page_Load(object sender, EventArgs e)
        {
            Response.Cache.SetCacheability(HttpCacheability.NoCache);
            Response.Cache.SetNoStore();

            //由于传输中文，微信要求用Base64编码。
            string url = Request["msg"];
            string pageType = Request.QueryString["type"];

            if (string.IsNullOrEmpty(url))
            {
                url = "缺少参数！";
            }
            else
            {
                try
                {
                    // Only a successfully decoded message reaches the tag-escaping step below; the
                    // fixed fallback texts skip it.
                    url = Util.DecodeBase64(url);
                }
                catch
                {
                    // A decode failure overrides whatever type the query string asked for, so the
                    // page always shows as Error.
                    pageType = PromptType.Error.ToString();
                    url = "调用此消息页面的参数有误！";
                }

                //消息可含链接等标记（如“立即登录”、错误页的“查看系统日志”），只转义<script标记及带事件属性（on...=，系统日志链接的 onclick='return toPopup(this.href);' 除外）的标记，忽略大小写。
                url = System.Text.RegularExpressions.Regex.Replace(url, @"<\/?script[^>]*>|<(?:[^>""']|""[^""]*""|'[^']*')*(?<=[\s/""'])on\w+\s*=(?!'return toPopup\(this\.href\);'[\s/]*>)(?:[^>""']|""[^""]*""|'[^']*')*>?", (m)=>m.Value.Replace("<","&lt;").Replace(">","&gt;"), System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            }

            // The message, decoded and escaped or one of the fixed texts, is passed through
            // Util.SplitParagraph and assigned as raw HTML, so links it contains stay clickable.
            content.InnerHtml = Util.SplitParagraph(url, false);

            PromptType type;
            // A missing or unparsable type falls back to Info, and the default branch below also
            // covers any parsed value other than Error, Success or Alert.
            if (!Enum.TryParse<PromptType>(pageType, out type))
            {
                type = PromptType.Info;
            }

            //根据类型设置【标题】的显示文本及图标class
            switch (type)
            {
                case PromptType.Error:
                    strTitle = "错误";
                    cssIcon = "f-close0 f0";
                    break;
                case PromptType.Success:
                    strTitle = "成功";
                    cssIcon = "f-success f0";
                    break;
                case PromptType.Alert:
                    strTitle = "提示";
                    cssIcon = "f-alert f0";
                    break;
                default:
                    strTitle = "提示";
                    cssIcon = "f-info3 f0";
                    break;
            }
            this.Page.Title = strTitle;

            //显示出来
            this.pmtTitle.InnerText = strTitle;
            this.icon.Attributes["class"] = cssIcon;
            // The enum name becomes the box's CSS class, for example "Success".
            this.box.Attributes["class"] = type.ToString();

            //根据跳转类型，跳转至指定页面。
            string returnUrl = Request["returnUrl"];
            if (!string.IsNullOrEmpty(returnUrl))
            {
                // Any non-empty returnUrl hides the buttons, and "none" in any letter case does so
                // without scheduling any script.
                this.btnArea.Visible = false;
                if (!string.Equals(returnUrl, "none", StringComparison.OrdinalIgnoreCase))
                {
                    if (returnUrl == "AfterReged")
                    {
                        ScriptManager.RegisterStartupScript(this, GetType(), "AfterReged", "AfterReged();", true);
                    }
                    else
                    {
                        // With true, JavaScriptStringEncode wraps the URL in double quotes and
                        // escapes it, so it reaches toLoad as one string literal.
                        ScriptManager.RegisterStartupScript(this, GetType(), "AfterReged", "setTimeout(function(){toLoad(" + HttpUtility.JavaScriptStringEncode(returnUrl, true) + ");},3500);", true);
                    }

                }
            }
        }
    }
}
