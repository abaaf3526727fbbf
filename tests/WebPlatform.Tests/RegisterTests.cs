using System;
using System.Text.RegularExpressions;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Registering a user through the registration page (reg.aspx's 注 册): the new user signs in with the password given;
    /// a name taken is refused.
    /// </summary>
    public class RegisterTests
    {
        static RegisterTests() { Site.Ready(); }

        /// <summary>reg.aspx opened by a browser not signed in, the image code read from the image it shows (vcode.aspx),
        /// the form posted (注 册) with the name and password typed: what the page answers.</summary>
        static string Register(string name, string password)
        {
            Util.SetPrincipal(null);
            Site.Session = Site.NewSession();
            try
            {
                string page = Site.Run("reg.aspx");
                Site.Run("vcode.aspx");
                string code = (string)((System.Web.SessionState.IHttpSessionState)Site.Session)["vcode"];
                return Site.Run("reg.aspx", Site.Form(page, "userName", name, "passWord", password, "rePassWord", password, "realName", "爱丽丝", "address", "一号路", "zip", "100000",
                    "question", "宠物名", "answer", "旺财", "email", name + "@velleno.cn", "vcode", code, "s1", "footup|btnSubmit", "btnSubmit", "注 册"));
            }
            finally { Site.Session = null; }
        }

        [Fact]
        public void ARegisteredUserSignsInAndTheNameIsNotTakenTwice()
        {
            // admin.aspx: registration on, no phone field (the image code is asked)
            Sys.EnableUserReg = true;
            Sys.EnabledUserFields[UserFields.Phone] = false;

            Assert.Contains("prompt.aspx?type=Success", Register("alice", "alice#2026"));
            Assert.Contains("returnTo('default.aspx'", SignInTests.SignIn("login.aspx", "alice", "alice#2026"));
            Assert.Contains("|error|500|系统中已存在用户名\"alice\"！|", Register("alice", "other#2026"));
        }

        [Fact]
        public void WithTheSmsAccountSavedAndThePhoneRequiredTheCodeRowSendsACodeToThePhoneTyped()
        {
            // smsadmin.aspx's account saved; admin.aspx: registration on, the phone enabled and required
            Sys.SmsSetting = new SmsSetting { SmsPlatform = SmsPlatform.蜘蛛, EnterpriseCode = "velleno", UserID = "velleno", Password = "velleno123", Enabled = true };
            Sys.EnableUserReg = true;
            Sys.EnabledUserFields[UserFields.Phone] = true;

            string text = Site.Run("reg.aspx");   // as the site's host runs it

            // the code that 注 册 requires (the row's box: 填写手机短信验证码) is sent by ajax.aspx's sendSmsVcode to the number in the phone box
            Assert.Contains("填写手机短信验证码", text);
            string phone = Regex.Match(text, "<input [^>]*name=\"phone\" id=\"(\\w+)\"").Groups[1].Value;
            Assert.Matches(@"ajax\.aspx\?action=sendSmsVcode&amp;tel=' \+ enc\(\$f\('" + phone + @"'\)\.value\)", text);
        }
    }
}
