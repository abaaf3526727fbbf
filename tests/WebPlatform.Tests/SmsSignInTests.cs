using System;
using System.Collections.Generic;
using System.Linq;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Signing in by an SMS code: the code that ajax.aspx's sendSmsVcode keeps in the session for a phone number
    /// signs in that phone's user through the sign-in page's SMS box (login.aspx?way=sms), which logs the phone as verified
    /// (Users.AddSmsVerifyLog, UserExInfo.More), each time the user signs in so; a wrong code is refused.
    /// </summary>
    public class SmsSignInTests
    {
        static SmsSignInTests() { Site.Ready(); }

        /// <summary>获取验证码 for the phone (ajax.aspx), then the sign-in page's SMS box posted with the phone and the code
        /// sent (read from the phone: the one the session keeps) or another typed: what the page answers.</summary>
        static string SignInBySms(string phone, bool wrong)
        {
            Util.SetPrincipal(null);
            Site.Session = Site.NewSession();
            try
            {
                Site.Run("ajax.aspx?action=sendSmsVcode&tel=" + phone);
                string code = ((Dictionary<string, Dictionary<string, DateTime>>)((System.Web.SessionState.IHttpSessionState)Site.Session)["SmsVcode"])[phone].Keys.Single();
                if (wrong) code = (int.Parse(code) + 1).ToString();
                string page = Site.Run("login.aspx?way=sms");
                return Site.Run("login.aspx?way=sms", "__VIEWSTATE", Site.ViewState(page), "box$tbPhone", phone, "box$tbSmsCode", code,
                    "__EVENTTARGET", "box$btnSmsLogin", "s1", "box$upPop|box$btnSmsLogin");
            }
            finally { Site.Session = null; }
        }

        [Fact]
        public void AnSmsCodeSignsInThePhonesUserEachTimeAndAWrongCodeIsRefused()
        {
            // SMS sign-in on (smsadmin, admin.aspx); the administrator's phone, as the API's me saves it (the free edition's
            // user limit leaves no room for another user)
            Sys.SmsSetting = new SmsSetting { SmsPlatform = SmsPlatform.A, UserID = "u1", Enabled = true };
            Sys.SmsLogin = true;
            Users.UpdateUserExInfo("admin", false, "13800138009", "", "", "", false);

            Assert.Contains("returnTo(", SignInBySms("13800138009", false));
            Assert.Contains("returnTo(", SignInBySms("13800138009", false));
            Assert.True(Users.getUserExtInfo("admin").Value.UserMore.ValidatedInfo.ContainsKey("13800138009"));

            Assert.Contains("|error|500|短信验证码不正确！|", SignInBySms("13800138009", true));
        }

        [Fact]
        public void SeveralNumbersAreTakenOnAPlatformThatJoinsThemWithPipes()
        {
            Sys.SmsSetting = new SmsSetting { SmsPlatform = SmsPlatform.A, UserID = "u1", Enabled = true };
            Assert.Equal("13800138009|13800138010", new SmsTask("13800138009, 13800138010", "你好", "admin").Numbers);
        }
    }
}
