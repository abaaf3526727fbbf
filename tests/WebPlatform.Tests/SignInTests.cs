using System.IO;
using velleno;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Signing in through the sign-in page (login.aspx's 登录 box) and the Access providers that Web.config names, over
    /// App_Data/ASPNetDB.mdb made from its schema: a wrong password is refused; a password put in App_Data/Reset_&lt;user&gt;.txt
    /// is the user's from the next sign-in on; one reset in users.aspx is to be changed at the next sign-in.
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

        [Fact]
        public void APasswordResetByTheAdministratorIsNotKeptReadableAndIsToBeChangedAtSignIn()
        {
            // users.aspx's 重置密码 in a user's 属性 box, as the administrator: the page shows the new password
            string user = "reset" + System.Guid.NewGuid().ToString("N").Substring(0, 6);
            Util.SetPrincipal("admin");
            Users.CreateUser(user, "", 0, user + "#2026", false, "", "", "", "q", "a", user + "@velleno.test", false, null);
            try
            {
                string page = Site.Run("users.aspx");
                page = Site.Run("users.aspx", Site.Form(page, "curUserName", user, "attr$btnResetPwd", "重置密码"));
                string password = System.Text.RegularExpressions.Regex.Match(page, "已将 " + user + " 的密码重置为：(\\d+)").Groups[1].Value;
                Assert.NotEqual("", password);

                // the membership user's comment does not hold it; signing in with it asks for a new one
                Assert.NotEqual(password, System.Web.Security.Membership.GetUser(user).Comment);
                Assert.Contains("您的密码是随机密码，请修改…", SignIn("login.aspx", user, password));
            }
            finally { RegisterTests.Delete(user); }
        }

        [Fact]
        public void TheMobilePagesPasswordRecoveryDoesNotShowTheNewPasswordWhenItsMailFails()
        {
            // 忘记密码 on the mobile sign-in page (m_login.aspx, no security question): the administrator's name with a mail
            // address and 下一步; no mail server answers, so the new password does not reach the address
            Sys.EnPasswordRecovery = true;
            Directory.CreateDirectory(Path.Combine(Site.Root, "App_Themes"));   // the mails' style sheet (MailTask inlines it)
            if (!File.Exists(Path.Combine(Site.Root, "App_Themes", "alone.css"))) File.WriteAllText(Path.Combine(Site.Root, "App_Themes", "alone.css"), "");
            var admin = System.Web.Security.Membership.GetUser("admin");
            string email = admin.Email;
            admin.Email = "admin@mail.example";
            System.Web.Security.Membership.UpdateUser(admin);
            try
            {
                Util.SetPrincipal(null);
                string page = Site.Run("m_login.aspx");
                page = Site.Run("m_login.aspx", Site.Form(page, "pop$PwdRecovery$tbUserName", "admin",
                    "pop$PwdRecovery$StartNavigationTemplateContainerID$StartNextButton", "下一步"));
                Assert.Contains("您的密码已被重置，请联系管理员重置密码", page);
                Assert.DoesNotContain("已被重置为", page);
            }
            finally
            {
                admin.Email = email;
                System.Web.Security.Membership.UpdateUser(admin);
                Users.SetPassword(admin, "velleno123");
            }
        }
    }
}
