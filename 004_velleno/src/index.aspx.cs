/*
 * Decides what the frameset start page loads and how its frames are laid out. Page_Load runs its
 * checks in order: an unconfigured local install goes to setup, visit limits and anonymous denial
 * redirect away, and a request carrying a code first tries automatic login. Response.Redirect ends
 * the request by default, so later steps run only when no check redirected. It then picks the main
 * frame's address, either from the user's profile default page or from the requested src after
 * host and scheme filtering. Last, it sets frame attributes for mobile, the no-bar mode and a
 * closed left bar.
 */
using System;
using System.Configuration;
using System.IO;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using velleno.Model;
using velleno;
using Senparc.Weixin.MP;

namespace velleno {
  public struct LoginOption {

    public String Theme {
      get;
      set;
    }

    public String SideHtml {
      get;
      set;
    }

    public String BottomHtml {
      get;
      set;
    }

    public LoginMode LoginMode {
      get;
      set;
    }

    public Boolean UseVerifyCode {
      get;
      set;
    }

    public Boolean WeixinLogin {
      get;
      set;
    }

    public Boolean FeishuLogin {
      get;
      set;
    }

    public Boolean SmsLogin {
      get;
      set;
    }

  }

  public class index : System.Web.UI.Page, System.Web.SessionState.IRequiresSessionState {

    protected global::System.Web.UI.HtmlControls.HtmlGenericControl topFrame;

    protected global::System.Web.UI.HtmlControls.HtmlGenericControl mainFrame;

    protected global::System.Web.UI.HtmlControls.HtmlGenericControl lr;

    protected global::System.Web.UI.HtmlControls.HtmlGenericControl tb;

    protected void Page_Load(object sender, EventArgs e) {
      // 仅允许本机请求初始化系统
      Boolean isLocal = Util.IsLocalRequest(Request);
      if (isLocal && !Util.LaxEquals(ConfigurationManager.AppSettings["Setup"], "true")) {
        Response.Redirect("setup.aspx");
      }
      // 访问限制
      Boolean isRemote = Sys.VisitLimit.Local && !isLocal && !File.Exists(Sys.AppPath + "\\App_Data\\" + DateTime.Now.ToString("yyMd") + ".txt");
      if (isRemote || Sys.VisitLimit.Admin && !ui.My.RolePower.SysAdmin) {
        // 禁止访问：远程访问、非管理员访问
        Response.Redirect("prompt.aspx?type=Info&msg=" + Server.UrlEncode(Util.EncodeBase64(isRemote ? "已禁止远程访问！" : "仅限管理员访问。 <a href='login.aspx?top=1'>管理员登录</a>")));
      }
      // 自动登录
      if (!String.IsNullOrEmpty(Request["code"])) {
        ui.TryAutoLogin();
      }
      Boolean isMobile = Util.IsMobile();
      Boolean nobar = Request["nobar"] == "1";
      if (nobar) {
        // Kept in the session so the no-bar choice outlasts this one request.
        Session["nobar"] = "1";
      }
      String src = Request["src"];
      Boolean logged = Request.IsAuthenticated;
      if (!logged && Sys.DenyAnonymous) {
        var loginUrl = "login.aspx";
        // ReturnUrl is added only when src is not itself the login page, so login never returns to
        // login.
        if (!String.IsNullOrEmpty(src) && !src.StartsWith(loginUrl, StringComparison.OrdinalIgnoreCase)) loginUrl = Util.AddUrlParam(loginUrl, "ReturnUrl", src);
        Response.Redirect(loginUrl);
      }
      if (String.IsNullOrEmpty(src)) {
        // 管理员且未显示向导时显示欢迎页面
        if (logged && !isMobile && ui.My.RolePower.SysAdmin && Util.LaxEquals(ConfigurationManager.AppSettings["WelcomeShown"], "false")) {
          src = "guide.aspx";
        } else {
          // 个人资料设置的默认页
          DefaultPage page = this.Profile.CommProfile.DefaultPage;
          // Every profile choice is routed through to.htm with the target as its query; an unknown
          // or default type falls back to home.aspx.
          switch (page.PageType) {
            case DefaultPageType.CommonPage:
              src = "to.htm?" + page.Argument;
              break;
            case DefaultPageType.Templet:
              src = "to.htm?view.aspx?tid=" + page.Argument;
              break;
            case DefaultPageType.Dir:
              src = "to.htm?dir.aspx?id=" + page.Argument;
              break;
            case DefaultPageType.CustomUrl:
              src = "to.htm?" + page.Argument;
              break;
            case DefaultPageType.Shortcut:
              src = "to.htm?view.aspx?shortcut=" + page.Argument;
              break;
            default:
              src = "to.htm?home.aspx";
              break;
          }
        }
      } else {
        // 转向地址受限获取
        Boolean add = false;
        // An external link is kept only when its host matches the request host or, if set, the
        // host of the configured internet address.
        if (ui.IsOutLink(src)) {
          Uri link = new Uri(src);
          Uri url = Request.Url;
          if (!Util.LaxEquals(link.Host, url.Host)) {
            // 与本站域名不同，检查是否设置了互联网地址
            if (String.IsNullOrEmpty(Sys.InternetUrl)) add = true;
            else {
              url = new Uri(Sys.InternetUrl);
              if (!Util.LaxEquals(link.Host, url.Host)) add = true;
            }
          }
        }
        // Links with a foreign host, any non-http(s) scheme or a protocol-relative form are
        // replaced by the home page.
        if (add || !IsHttpOrRelativeUrl(src)) src = "to.htm?home.aspx";
      }
      // 决定 lr
      this.mainFrame.Attributes["src"] = src;
      // Columns "0,*" collapse the left bar, which happens on mobile, in no-bar mode, on the login
      // page or when the profile closed it.
      if (nobar || isMobile || src == "login.aspx" || this.Profile.CommProfile.LeftBarClosed) {
        lr.Attributes["cols"] = "0,*";
      }
      lr.Attributes["user"] = User.Identity.Name;
      // 移动端
      if (isMobile) {
        // Mobile gets a 46-pixel top row.
        tb.Attributes["rows"] = "46,*";
        tb.Attributes["row"] = "46,*";
      }
    }

    /// <summary>
    /// Returns true for a relative URL (not one that starts with // or a backslash, which browsers read as
    /// another host) or an http(s) URL. A colon that follows the first '/', '?'
    /// or '#' is part of a path, query or fragment, not a scheme, so "a/b:c" counts as relative
    /// while " java\tscript:x" is read as the scheme "javascript" and refused.
    /// </summary>
    private static Boolean IsHttpOrRelativeUrl(String url) {
      // 浏览器会忽略空白及控制字符，判断协议前先去除
      String s = Regex.Replace(url, @"[\x00-\x20]", "");
      // Checked after whitespace removal, so " //host" is also refused.
      if (s.StartsWith("//") || s.StartsWith("/\\") || s.StartsWith("\\")) return false;
      Int32 colon = s.IndexOf(':');
      if (colon < 0) return true;
      Int32 end = s.IndexOfAny(new Char[] { '/', '?', '#' });
      if (end >= 0 && end < colon) return true;
      String scheme = s.Substring(0, colon);
      return String.Equals(scheme, "http", StringComparison.OrdinalIgnoreCase) || String.Equals(scheme, "https", StringComparison.OrdinalIgnoreCase);
    }

    protected ProfileCommon Profile {
      get {
        // Casts the request's profile to the generated profile type so CommProfile settings can be
        // read.
        return ((ProfileCommon)(this.Context.Profile));
      }
    }

    protected new global::ASP.global_asax ApplicationInstance {
      get {
        return ((global::ASP.global_asax)(this.Context.ApplicationInstance));
      }
    }

  }
}
