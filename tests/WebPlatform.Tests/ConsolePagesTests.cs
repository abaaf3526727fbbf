using System;
using System.Reflection;
using System.Web;
using System.Web.UI.WebControls;
using velleno;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Signing in and the setup page through the pages' own server code: where signing in goes on to (the
    /// address that returnTo gets), and the setup page's refusal of an empty server name, whose message its error
    /// handler leaves for the answer to the browser. (The side bar's tree and the admin console's statistics read the
    /// user's profile, whose class the ASP.NET host compiles: they are tried in the browser.)
    /// </summary>
    public class ConsolePagesTests
    {
        public ConsolePagesTests() { Site.Ready(); Util.SetPrincipal("admin"); }

        [Fact]
        public void SigningInGoesOnToTheStartPageOrThePageAskedFor()
        {
            Site.Request(null, "login.aspx", () => Assert.Equal("default.aspx", ui.getReturnUrl()));
            // a page asked for opens in the start page's frame; the sign-in page itself is never gone back to
            Site.Request(null, "login.aspx?returnUrl=" + HttpUtility.UrlEncode("dir.aspx?id=3"),
                () => Assert.Equal("default.aspx?src=" + HttpUtility.UrlEncode("dir.aspx?id=3"), ui.getReturnUrl()));
            Site.Request(null, "login.aspx?returnUrl=login.aspx", () => Assert.Equal("default.aspx", ui.getReturnUrl()));
        }

        [Fact]
        public void SetupRefusesAnEmptyServerNameAndLeavesTheMessageForTheBrowser()
        {
            var page = new setup();
            Site.Request(page, "setup.aspx", () =>
            {
                Site.Set(page, "rbAccess", new RadioButton { Checked = false });
                Site.Set(page, "rbSqlServer", new RadioButton { Checked = true });
                Site.Set(page, "tbServer", new TextBox { Text = "  " });
                var ex = Assert.ThrowsAny<Exception>(() => page.GetType().GetMethod("btnOk_Clicked", BindingFlags.Instance | BindingFlags.NonPublic)
                    .Invoke(page, new object[] { null, EventArgs.Empty }));
                Exception refusal = ex is TargetInvocationException ? ex.InnerException : ex;
                Assert.Equal("请输入SQL Server服务器名称或地址！", refusal.Message);

                // the asynchronous postback's error handler: the message goes back, the error stays for the answer to carry
                HttpContext.Current.AddError(refusal);
                // (System.Web.Extensions, which the test project does not reference: its types by name)
                const string ext = ", System.Web.Extensions, Version=4.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35";
                object sm = Activator.CreateInstance(Type.GetType("System.Web.UI.ScriptManager" + ext, true));
                object args = Activator.CreateInstance(Type.GetType("System.Web.UI.AsyncPostBackErrorEventArgs" + ext, true), refusal);
                page.GetType().GetMethod("AsyncError", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(page, new[] { sm, args });
                Assert.Equal(refusal.Message, sm.GetType().GetProperty("AsyncPostBackErrorMessage").GetValue(sm));
                Assert.Same(refusal, HttpContext.Current.Error);
            });
        }
    }
}
