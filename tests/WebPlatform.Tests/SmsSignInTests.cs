using System;
using System.Collections.Generic;
using System.Reflection;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using velleno;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Signing in by an SMS code: the code that ajax.aspx's sendSmsVcode keeps in the session for a phone number
    /// signs in that phone's user through the sign-in page's LoginBySms, which logs the phone as verified
    /// (Users.AddSmsVerifyLog, UserExInfo.More), each time the user signs in so; a wrong code is refused.
    /// </summary>
    public class SmsSignInTests
    {
        static SmsSignInTests() { Site.Ready(); }

        /// <summary>The sign-in page's SMS box posted with the phone and the code typed, after the code sent was kept in
        /// the session: the user signed in (the forms cookie's name).</summary>
        static string SignInBySms(string phone, string sent, string typed)
        {
            var page = new Login();
            Site.Controls(page);
            var box = (Control)typeof(Login).GetField("box", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(page);
            box.Controls.Add(new HtmlInputText { ID = "tbPhone", Value = phone });
            box.Controls.Add(new HtmlInputText { ID = "tbSmsCode", Value = typed });
            HttpContext ctx = Site.Request(page, "login.aspx?way=sms", () =>
            {
                HttpContext.Current.Session["SmsVcode"] = new Dictionary<string, Dictionary<string, DateTime>>
                    { { phone, new Dictionary<string, DateTime> { { sent, DateTime.Now } } } };
                try { typeof(Login).GetMethod("LoginBySms", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(page, new object[] { null, EventArgs.Empty }); }
                catch (TargetInvocationException e) { throw e.InnerException; }
            });
            return FormsAuthentication.Decrypt(ctx.Response.Cookies[FormsAuthentication.FormsCookieName].Value).Name;
        }

        [Fact]
        public void AnSmsCodeSignsInThePhonesUserEachTimeAndAWrongCodeIsRefused()
        {
            // the administrator's phone, as the API's me saves it (the free edition's user limit leaves no room for another user)
            Users.UpdateUserExInfo("admin", false, "13800138009", "", "", "", false);

            Assert.Equal("admin", SignInBySms("13800138009", "123456", "123456"));
            Assert.Equal("admin", SignInBySms("13800138009", "234567", "234567"));
            Assert.True(Users.getUserExtInfo("admin").Value.UserMore.ValidatedInfo.ContainsKey("13800138009"));

            Assert.Equal("短信验证码不正确！", Assert.ThrowsAny<Exception>(() => SignInBySms("13800138009", "345678", "345679")).Message);
        }
    }
}
