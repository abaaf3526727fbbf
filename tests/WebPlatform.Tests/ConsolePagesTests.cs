using System;
using System.Web;
using velleno;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Signing in and the setup page through the pages' own server code: where signing in goes on to (the
    /// address that returnTo gets), and setup.aspx's refusal of an empty server name, whose error its error handler
    /// leaves for the answer to the browser; the entries that ajaxSession.aspx keeps in the session.
    /// </summary>
    public class ConsolePagesTests
    {
        public ConsolePagesTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        [Fact]
        public void SigningInGoesOnToThePageAskedForInTheStartPage()
        {
            // a page asked for opens in the start page's frame
            Assert.Contains("returnTo('default.aspx?src=" + HttpUtility.UrlEncode("dir.aspx?id=3") + "'",
                SignInTests.SignIn("login.aspx?returnUrl=" + HttpUtility.UrlEncode("dir.aspx?id=3"), "admin", "velleno123"));
        }

        [Fact]
        public void SetupRefusesAnEmptyServerNameAndLeavesTheMessageForTheBrowser()
        {
            // SQL Server chosen with no server name, 确定 (an asynchronous postback): the refusal is left standing, for the host's
            // script module to answer the browser with its message (cleared, the answer went out empty)
            string page = Site.Run("setup.aspx");
            var refusal = Assert.ThrowsAny<Exception>(() => Site.Run("setup.aspx", "__VIEWSTATE", Site.ViewState(page), "dbs", "rbSqlServer", "tbServer", "  ",
                "s1", "up|btnOk", "btnOk", "确 定"));
            Assert.Equal("请输入SQL Server服务器名称或地址！", refusal.GetBaseException().Message);
        }

        [Fact]
        public void TheSessionPageKeepsThePasteSourceAndNoOtherEntry()
        {
            // ajaxSession.aspx as templets.js asks it to keep a copied form, with the signed-in user's entry in the query too
            Site.Session = Site.NewSession();
            try
            {
                Site.Run("ajaxSession.aspx?SourceTemplet=" + HttpUtility.UrlEncode("copy|7") + "&user=guest");
                var session = (System.Web.SessionState.IHttpSessionState)Site.Session;
                Assert.Equal("copy|7", session["SourceTemplet"]);
                Assert.Null(session["user"]);
            }
            finally { Site.Session = null; }
        }
    }
}
