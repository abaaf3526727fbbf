using System.IO;
using velleno;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Signing in through the sign-in page (login.aspx's 登录 box) and the Access providers that Web.config names, over
    /// App_Data/ASPNetDB.mdb made from its schema: a wrong password is refused; a password put in App_Data/Reset_&lt;user&gt;.txt
    /// is the user's from the next sign-in on.
    /// </summary>
    public class SignInTests
    {
        static SignInTests()
        {
            Site.Ready();
            string here = System.AppDomain.CurrentDomain.BaseDirectory;
            if (Jet.Program.Main(new[] { Path.Combine(Site.Root, "App_Data", "ASPNetDB.mdb"), Path.Combine(here, "ASPNetDB.access.sql") }) != 0)
                throw new System.InvalidOperationException("the membership database could not be made from ASPNetDB.access.sql");
        }

        /// <summary>The sign-in page (url: login.aspx and its query) opened by a browser not signed in, its box posted
        /// (登 录) with the user and password typed: what the page answers.</summary>
        internal static string SignIn(string url, string user, string password)
        {
            Util.SetPrincipal(null);
            string page = Site.Run(url);
            return Site.Run(url, Site.Form(page, "box$tbUser", user, "box$tbPassword", password, "s1", "box$upPop|box$btnOK", "box$btnOK", "登 录"));
        }

        [Fact]
        public void AWrongPasswordIsRefusedAndAResetFileSetsThePassword()
        {
            // the second wrong password in a session names the file that resets it
            Site.Session = Site.NewSession();
            string page;
            try
            {
                Assert.Contains("showError('用户名或密码错误！", SignIn("login.aspx", "admin", "wrong password"));
                page = SignIn("login.aspx", "admin", "wrong password");
            }
            finally { Site.Session = null; }
            string reset = Path.Combine(Site.Root, "App_Data", System.Text.RegularExpressions.Regex.Match(page, "名为 (\\S+) 的文件").Groups[1].Value);
            File.WriteAllText(reset, "changed1");
            try { Assert.Contains("returnTo('default.aspx'", SignIn("login.aspx", "admin", "changed1")); }
            finally
            {
                File.WriteAllText(reset, "velleno123");
                Assert.Contains("returnTo('default.aspx'", SignIn("login.aspx", "admin", "velleno123"));
            }
        }
    }
}
