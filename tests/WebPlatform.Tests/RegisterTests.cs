using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Registering a user through the registration page (reg.aspx's 注 册): the new user signs in with the password given;
    /// a name taken is refused; with the phone required, the SMS code sent to the phone typed registers and another is refused.
    /// </summary>
    public class RegisterTests
    {
        static RegisterTests() { Site.Ready(); }

        /// <summary>reg.aspx opened by a browser not signed in, the image code read from the image it shows (vcode.aspx),
        /// with a phone typed its 获取验证码 (ajax.aspx's sendSmsVcode for that phone, as the link asks it) and the code the
        /// SMS gateway is sent (or, wrong, another), the form posted (注 册) with the name and password typed: what the page answers.</summary>
        static string Register(string name, string password, string phone = "", bool wrong = false)
        {
            Util.SetPrincipal(null);
            Site.Session = Site.NewSession();
            try
            {
                string page = Site.Run("reg.aspx"), sms = "";
                Site.Run("vcode.aspx");
                string code = (string)((System.Web.SessionState.IHttpSessionState)Site.Session)["vcode"];
                if (phone != "")
                {
                    // the address the link asks, with the phone box's value (enc($f('<the box's id>').value))
                    string box = Regex.Match(page, "<input [^>]*name=\"phone\" id=\"(\\w+)\"").Groups[1].Value;
                    string ask = Regex.Match(page, "id=\"aSms\" onclick=\"getText\\('([^']*)' \\+ enc\\(\\$f\\('" + box + "'\\)\\.value\\)").Groups[1].Value;
                    string posted = WorkTests.Gateway("0,1", () => Site.Run(System.Web.HttpUtility.HtmlDecode(ask) + phone));
                    sms = Regex.Match(System.Web.HttpUtility.UrlDecode(posted), "验证码是：(\\d+)").Groups[1].Value;
                    if (wrong) sms = (int.Parse(sms) + 1).ToString();
                }
                return Site.Run("reg.aspx", Site.Form(page, "userName", name, "passWord", password, "rePassWord", password, "realName", name, "address", "一号路", "zip", "100000",
                    "question", "宠物名", "answer", "旺财", "email", name + "@velleno.cn", "vcode", code, "phone", phone, "smscode", sms, "s1", "footup|btnSubmit", "btnSubmit", "注 册"));
            }
            finally { Site.Session = null; }
        }

        /// <summary>users.aspx's 删除 of the user, as the administrator (the free licence has room for 5 users).</summary>
        internal static void Delete(string name)
        {
            Util.SetPrincipal("admin");
            Site.Request("users.aspx/delUser", () => Assert.Equal("", users.delUser(name)));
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
            Delete("alice");
        }

        [Fact]
        public void TheDefaultUserInformationIsSavedWithThePasswordQuestionTurnedOff()
        {
            // admin.aspx: 密码问题 and 密码答案 off, no defaults saved yet; then users.aspx's 设置默认用户信息 (reg.aspx?mode=init),
            // its boxes filled and 保存
            var fields = new Dictionary<UserFields, bool>(Sys.EnabledUserFields);
            var defaults = Sys.InitUserData;
            Sys.EnabledUserFields.Remove(UserFields.PasswordQuestion);
            Sys.EnabledUserFields.Remove(UserFields.PasswordAnswer);
            Sys.InitUserData = new Dictionary<UserFields, string>();
            Util.SetPrincipal("admin");
            try
            {
                string page = Site.Run("reg.aspx?mode=init");
                string answer = Site.Run("reg.aspx?mode=init", Site.Form(page, "passWord", "init#2026", "phone", "13800138000", "address", "一号路",
                    "zip", "100000", "email", "init@velleno.cn", "s1", "footup|btnSubmit", "btnSubmit", "保存"));
                Assert.Contains("默认用户信息保存成功", answer);
                Assert.Equal("init#2026", Users.getInitData(UserFields.Password));
                Assert.Equal("", Users.getInitData(UserFields.PasswordQuestion));
            }
            finally
            {
                Sys.EnabledUserFields = fields;
                Sys.InitUserData = defaults;
                Sys.Save();
            }
        }

        [Fact]
        public void WithTheSmsAccountSavedAndThePhoneRequiredTheCodeSentToThePhoneRegisters()
        {
            // smsadmin.aspx's account saved; admin.aspx: registration on, the phone enabled and required
            Sys.SmsSetting = new SmsSetting { SmsPlatform = SmsPlatform.蜘蛛, EnterpriseCode = "velleno", UserID = "velleno", Password = "velleno123", Enabled = true };
            Sys.EnableUserReg = true;
            Sys.EnabledUserFields[UserFields.Phone] = true;

            Assert.Contains("|error|500|手机验证码错误！|", Register("carol", "carol#2026", "13900139001", true));
            Assert.Contains("prompt.aspx?type=Success", Register("carol", "carol#2026", "13900139001"));
            Delete("carol");
        }
    }
}
