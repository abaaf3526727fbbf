using System;
using System.Text.RegularExpressions;
using System.Web.Security;
using velleno;
using velleno.Model;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// Registering a user: the registration page's path (regPage.submit: Users.CreateUser, then the new user's
    /// last sign-in date through Membership) makes a membership user in the Access providers and its extended
    /// information in the platform's database; that user then signs in with the password given.
    /// </summary>
    public class RegisterTests
    {
        static RegisterTests() { Site.Ready(); }

        [Fact]
        public void ARegisteredUserSignsInAndTheNameIsNotTakenTwice()
        {
            Users.CreateUser("alice", "", 0, "alice#2026", false, "一号路", "100000", "13800138000",
                "宠物名", "旺财", "alice@velleno.cn", false, null);
            MembershipUser mu = Membership.GetUser("alice");
            mu.LastLoginDate = DateTime.Now.AddSeconds(1);
            Membership.UpdateUser(mu);

            Assert.True(Membership.ValidateUser("alice", "alice#2026"));
            Assert.False(Membership.ValidateUser("alice", "alice#2025"));
            Assert.Equal("alice@velleno.cn", Membership.GetUser("alice").Email);
            var info = Users.getUserExtInfo("alice");
            Assert.True(info.HasValue);
            Assert.Equal("13800138000", info.Value.Phone);
            Assert.False(info.Value.Sex);

            Assert.ThrowsAny<Exception>(() => Users.CreateUser("alice", "", 0, "other#2026", true, "", "", "", "", "", "", false, null));
            Assert.True(Membership.ValidateUser("alice", "alice#2026"));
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
