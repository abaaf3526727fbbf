/*
 * Runs a mobile sign-in page on ASP.NET membership and forms authentication. It offers a
 * link-based automatic login, a password login with an optional captcha, a forced change away from
 * the initial password, and a password recovery wizard. toLogin either issues the auth cookie or
 * stores the user in ViewState["uid"] and opens the pwd popup; ChangePwd depends on that stored
 * value. nextStep resets the password through Users.ResetPassword and mails it with SendMail.
 * Failures are signalled by throwing Exception with the message text.
 */
using System;
using System.Net.NetworkInformation;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.Security;
using System.Text.RegularExpressions;
namespace velleno.web
{
    public partial class m_login : MobilePage
    {
        /// <summary>
        /// Handles both first loads and postbacks. The async postback registrations at the end run
        /// on every request.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            // The automatic login and the visibility settings run only on the first GET, not on
            // postbacks.
            if (!IsPostBack)
            {
                //自动登录
                string user = Request["user"];
                // Automatic login is attempted only when both the user and code query values are
                // non-empty; otherwise the normal form is prepared.
                if (!string.IsNullOrEmpty(user) && !string.IsNullOrEmpty(Request["code"]))
                {
                    MembershipUser us = Membership.GetUser(user);
                    // An unknown user shows an error here but does not return, so the file check
                    // below still runs.
                    if (us == null)
                    {
                        ToShowMsg("指定的用户不存在！", PromptType.Error);
                    }

                    // Every *.pair file in App_Data supplies a secret: its file name without the
                    // extension.
                    string[] pairs = System.IO.Directory.GetFiles(Server.MapPath("~/App_Data/"), "*.pair");

                    foreach (string pf in pairs)
                    {
                        string pattern = System.IO.Path.GetFileNameWithoutExtension(pf);

                        // The expected code is the MD5 hex of the user value followed by that
                        // secret. For example, user "u1" and file "k1.pair" give MD5("u1k1").
                        // HashPasswordForStoringInConfigFile returns uppercase hex and == is
                        // case-sensitive, so the code must match exactly.
                        string s = FormsAuthentication.HashPasswordForStoringInConfigFile(user + pattern, "MD5");
                        if (s == Request["code"])
                        {
                            // The cookie is issued for the name returned by Users.getUserName, not
                            // for the raw query value.
                            string loginname = Users.getUserName(user);
                            // The old session is abandoned and any existing auth ticket is cleared
                            // before the new non-persistent cookie is set.
                            Session.Abandon();
                            FormsAuthentication.SignOut();
                            FormsAuthentication.SetAuthCookie(loginname, false);
                            ui.UserLogined(loginname);

                            // Response.Redirect(string) ends the response. The failure message
                            // after the loop is therefore reached only when no file produced a
                            // matching code.
                            Response.Redirect("m.aspx");
                            break;
                        }
                    }
                    ToShowMsg("自动登录验证信息无效！", PromptType.Error);
                }

                // Matches only the exact text "OrderVerify.aspx", ignoring case. A ReturnUrl with
                // a path prefix or a query string leaves toOrderVerify hidden.
                toOrderVerify.Visible = "OrderVerify.aspx".Equals(Request["ReturnUrl"], StringComparison.OrdinalIgnoreCase);
                ui.SetVisibility(Sys.EnPasswordRecovery, forgetPwd);
                vcodeArea.Visible = Sys.UseLoginVerifyCode;
                aReg.Visible = Sys.EnableUserReg;
            }
            else
            {
                // Page_Load runs before control event handlers, so this call happens on every
                // postback before toLogin, nextStep or ChangePwd.
                ui.ChangePasswordByFiles();
            }
            // Registered on every request so that btnLogin and resetPwdRecovery keep posting back
            // asynchronously through sm.
            sm.RegisterAsyncPostBackControl(btnLogin);
            sm.RegisterAsyncPostBackControl(resetPwdRecovery);
        }

        /// <summary>
        /// Login button handler. It checks the captcha, maps the typed name to a login name,
        /// validates the credentials, and then either signs the user in or starts the forced
        /// password change.
        /// </summary>
        protected void toLogin(object sender, EventArgs e)
        {
            // The input is trimmed and compared case-insensitively. If Session["vcode"] is null,
            // Equals returns false and the captcha is rejected.
            if (Sys.UseLoginVerifyCode && !tbVcode.Value.Trim().Equals((string)Session["vcode"], StringComparison.OrdinalIgnoreCase))
                throw new Exception("验证码错误!");
            string user = tbUser.Value.Trim();
            string pwd = tbPassword.Value;
            // The user name is trimmed before this check; the password is not.
            if ((user == "") || (pwd == ""))
            {
                throw new Exception("必须输入用户名和密码！");
            }

            user = Users.getUserName(user);
            // An unmapped name gets the same message as a wrong password.
            if (string.IsNullOrEmpty(user)) throw new Exception("用户名或密码错误！");

            if (Membership.ValidateUser(user, pwd))
            {
                // The forced change applies only when the typed password equals the configured
                // initial password. It is skipped in demo or development mode and for members of
                // the public account role.
                if (pwd == Users.getInitData(velleno.Model.UserFields.Password) && !(Sys.IsDemo || Sys.IsDeveloping || Roles.IsUserInRole(user, ui.PublicAccountRoleName)))
                {
                    //验证成功，但是输入的是初始密码,引导用户修改初始密码 
                    ViewState["uid"] = user;
                    // Removes the login area on the client and shows the pwd popup; ChangePwd
                    // later reads the user back from ViewState["uid"].
                    this.pwd.RegisterScript("$('#loginArea').remove();");
                    this.pwd.Show();
                }
                else
                {
                    //验证成功
                    FormsAuthentication.SetAuthCookie(user, remb.Checked);
                    // Clears session values, including vcode and loginTried, after the cookie is
                    // set.
                    Session.RemoveAll();
                    ui.UserLogined(user);

                    string returnUrl = Request["ReturnUrl"];
                    // Only URLs accepted by IsLocalUrl are followed; anything else falls back to
                    // default.aspx.
                    if (String.IsNullOrEmpty(returnUrl) || !IsLocalUrl(returnUrl))
                        returnUrl = "default.aspx";
                    Response.Redirect(returnUrl);
                }
            }
            else
            {
                // Reached only when validation failed. The membership record decides which message
                // is shown.
                MembershipUser u = Membership.GetUser(user);
                if (u == null)
                    throw new Exception("用户名或密码错误！");

                if (u.IsLockedOut)
                {//该用户已被锁定！
                    // System administrators are told to create a Reset_<user>.txt file in
                    // App_Data. The physical path from Server.MapPath is included only for local
                    // requests.
                    if (Power.getRolePowerForUser(user).SysAdmin)
                    {
                        if (Util.IsLocalRequest(Request))
                            throw new Exception("该用户已被锁定！请在" + Server.MapPath("~/App_Data") + "下放置一个名为“Reset_" + user + ".txt”的文本文件（其中输入不低于6位的新密码），然后使用新密码来登录！");
                        else
                            throw new Exception("该用户已被锁定！请联系管理员在服务器上系统的App_Data文件夹下放置一个名为“Reset_" + user + ".txt”的文本文件（其中输入不低于6位的新密码），然后使用新密码来登录！");
                    }
                    else
                    {
                        // The hint about recovering the password is appended only when password
                        // recovery is enabled.
                        throw new Exception("该用户已被锁定，请联系管理员解锁" + (Sys.EnPasswordRecovery ? "，或尝试找回密码。" : "！"));
                    }
                }
                else
                {
                    // On SQL Server, a system administrator's failures alternate between messages.
                    // The first failure sets loginTried and shows the plain message; the second
                    // clears it and adds the Reset file hint; the third is plain again, and so on.
                    if (Sys.DatabaseType == velleno.Model.DatabaseType.SQLServer && Power.getRolePowerForUser(user).SysAdmin)
                    {
                        if (Session["loginTried"] != null)
                        {
                            Session["loginTried"] = null;
                            if (Util.IsLocalRequest(Request))
                                throw new Exception("用户名或密码错误！如果您忘记了密码，请在" + Server.MapPath("~/App_Data") + "下放置一个名为“Reset_" + user + ".txt”的文本文件（其中输入不低于6位的新密码），然后使用新密码来登录！");
                            else
                                throw new Exception("用户名或密码错误！若忘记了密码，可联系管理员在系统的App_Data下放置一个 Reset_" + user + ".txt 文件（其中输入新密码），然后用新密码登录！");
                        }
                        Session["loginTried"] = true;
                        throw new Exception("用户名或密码错误！");
                    }
                    else
                    {
                        //该密码不匹配。
                        throw new Exception("用户名或密码错误！");
                    }
                }
            }
        }

        /// <summary>
        /// Wizard navigation handler. Step 0 takes the user name and step 1 takes the security
        /// answer. When no question is required, step 0 resets the password at once and jumps to
        /// step 2.
        /// </summary>
        protected void nextStep(object sender, WizardNavigationEventArgs e)
        {
            TextBox tb = (TextBox)PwdRecovery.FindControl("tbUserName");
            string user = tb.Text.Trim();

            if (String.IsNullOrEmpty(user))
                throw new Exception("请输入要找回密码的用户名！");

            // Fetched with userIsOnline set to false, so looking the user up does not mark them
            // active.
            MembershipUser mUser = Membership.GetUser(user, false);
            switch (e.CurrentStepIndex)
            {
                case 0:
                    if (mUser == null)
                        throw new Exception("不存在该用户！");
                    // When a question is required, the question is written into the step-1 cell
                    // and the wizard advances normally.
                    if (Membership.RequiresQuestionAndAnswer)
                    {
                        if (string.IsNullOrEmpty(mUser.PasswordQuestion))
                            throw new Exception("您没有填写密码安全问题，无法找回密码！");

                        HtmlTableCell cell = (HtmlTableCell)PwdRecovery.FindControl("question");
                        cell.InnerText = mUser.PasswordQuestion;
                    }
                    else
                    {
                        string np;
                        //重置密码。
                        try
                        {
                            // Passing null as the answer is used because no question is required
                            // in this branch.
                            np = Users.ResetPassword(mUser, null);
                        }
                        catch (Exception ex)
                        {
                            throw new Exception("重设密码失败：" + ex.Message);
                        }

                        string msg = SendMail(mUser, np);
                        // SendMail reports mail failure by returning text that contains the
                        // failure word. Here the new password is not shown; the user is told to
                        // contact the administrator.
                        if (!string.IsNullOrEmpty(msg) && msg.Contains("失败"))
                        {
                            _msg.InnerHtml =
                                 "找回密码邮件发送失败！您的密码已被重置，请联系管理员获取新密码。";
                        }
                        // Skips the answer step and goes straight to the result step.
                        PwdRecovery.ActiveStepIndex = 2;
                    }
                    break;
                case 1:
                    TextBox anTb = (TextBox)PwdRecovery.FindControl("tbAnswer");
                    if (anTb.Text == "")
                        throw new Exception("请输入密码答案！");
                    try
                    {
                        // A wrong answer makes this throw, which leads to the catch below.
                        string np = Users.ResetPassword(mUser, anTb.Text);
                        try
                        {
                            string msg = SendMail(mUser, np);
                            if (!string.IsNullOrEmpty(msg) && msg.Contains("失败"))
                            {
                                // After a mail failure the new password is shown HTML-encoded,
                                // since this is the only way the user can receive it.
                                _msg.InnerHtml =
                                     "找回密码邮件发送失败！您的密码已被重置为“<span class='red'>" + Util.ToHtml(np)
                                    + "</span>”，请登录后及时修改。";
                            }
                            else
                                _msg.InnerHtml = "密码已发送到您的邮箱：" + mUser.Email;
                        }
                        catch (Exception)
                        {
                            _msg.InnerHtml =
                                "找回密码邮件发送失败！您的密码已被重置为“<span class='red'>" + Util.ToHtml(np)
                               + "</span>”，请登录后及时修改。";
                        }
                    }
                    catch
                    {
                        // A failed reset is retried only for a locked-out user: the account is
                        // unlocked and the same answer is tried once more.
                        if (mUser.IsLockedOut)
                        {
                            mUser.UnlockUser();
                            try
                            {
                                string np = Users.ResetPassword(mUser, anTb.Text);
                                try
                                {
                                    string msg = SendMail(mUser, np);
                                    if (!string.IsNullOrEmpty(msg) && msg.Contains("失败"))
                                    {
                                        _msg.InnerHtml =
                                             "找回密码邮件发送失败！您的密码已被重置为“<span class='red'>" + Util.ToHtml(np)
                                            + "</span>”，请登录后及时修改。";
                                    }
                                    else
                                        _msg.InnerHtml = "密码已发送到您的邮箱：" + mUser.Email;
                                }
                                catch (Exception)
                                {
                                    _msg.InnerHtml =
                                        "找回密码邮件发送失败！您的密码已被重置为“<span class='red'>" + Util.ToHtml(np)
                                       + "</span>”，请登录后及时修改。";
                                }
                            }
                            catch
                            {
                                // 锁定状态下输入错误安全问题答案多次后，再输入正确的安全答案仍报错的问题
                                // 原理：连续输入正确的 username 与错误的 password 达到设置的最大次数，使得在下一次输入正确的 password 前保持正确状态
                                // 测试最大次数为 Membership.MaxInvalidPasswordAttempts
                                for (int i = 0; i < Membership.MaxInvalidPasswordAttempts; i++)
                                {
                                    // Makes exactly MaxInvalidPasswordAttempts validation calls
                                    // with the password "*" before reporting the answer as
                                    // invalid.
                                    Membership.ValidateUser(user, "*");
                                }
                                throw new Exception("无效的密码答案！");
                            }
                        }
                        else throw new Exception("无效的密码答案！");
                    }
                    break;
                default:
                    break;
            }
        }

        //发送找回密码的邮件。
        private string SendMail(MembershipUser user, string newPassword)
        {
            // A configured template takes precedence; when it is empty, the default from
            // ui.getInitFindPwdMail is used.
            string templet = Sys.PasswordRecoveryMailTemplet;
            if (string.IsNullOrEmpty(templet))
                templet = ui.getInitFindPwdMail();

            // Replaces $name$ tokens whose names match \w+, without regard to case. For example,
            // "Hi $UserName$" for user "u1" becomes "Hi u1". Unknown names such as $foo$ are
            // returned unchanged.
            templet = Regex.Replace(templet, @"\$(?<var>\w+)\$", delegate(Match m)
            {
                string varName = m.Groups["var"].Value.ToLower();
                string varValue;
                switch (varName)
                {
                    case "username":
                        varValue = user.UserName;
                        break;
                    case "password":
                        varValue = newPassword;
                        break;
                    case "userrealname":
                        varValue = Users.getDisplayName(user.UserName);
                        break;
                    case "orgname":
                        varValue = Sys.OrgName;
                        break;
                    case "sysname":
                        varValue = Sys.SysName;
                        break;
                    default:
                        return m.Value;
                }
                // Every substituted value is HTML-encoded because the template is treated as HTML.
                return Server.HtmlEncode(varValue);
            }, RegexOptions.IgnoreCase);

            string subject = Sys.OrgName + Sys.SysName + " - 找回密码";
            //生产给指定邮件地址

            MailTask mt = new MailTask(user.Email, templet, subject, "找回密码", null, true, true);
            // Returns MailTask's result text, which callers scan for the failure word.
            return mt.SendMail();
        }

        private static bool IsLocalUrl(string url)
        {
            // Rejects empty input, a leading whitespace character and any control character
            // anywhere in the URL.
            if (string.IsNullOrEmpty(url) || char.IsWhiteSpace(url[0]))
                return false;
            foreach (char c in url)
            {
                if (char.IsControl(c))
                    return false;
            }
            // Backslashes are read as slashes, so "\\host" becomes "//host" and is rejected as a
            // protocol-relative URL.
            string u = url.Replace('\\', '/');
            if (u.StartsWith("//"))
                return false;
            int colon = u.IndexOf(':');
            int end = u.IndexOfAny(new[] { '/', '?', '#' });
            return colon < 0 || (end >= 0 && colon > end);
        }

        protected void ResetPwdRecovery(object sender, EventArgs e)
        {
            // Returns the wizard to step 0 and clears both text boxes, then calls pop.Update().
            PwdRecovery.ActiveStepIndex = 0;
            TextBox tb = (TextBox)PwdRecovery.FindControl("tbUserName");
            tb.Text = "";
            TextBox tb2 = (TextBox)PwdRecovery.FindControl("tbAnswer");
            tb2.Text = "";
            pop.Update();
        }


        protected void ChangePwd(object sender, EventArgs e)
        {
            string newPwd = tbNew.Text;
            string verify = tbVerify.Text;
            if (newPwd != verify)
                throw new Exception("两次输入的新密码不一致！");

            // Only the length is enforced here, between the membership minimum and 128. The
            // message also states the non-alphanumeric minimum, which this method does not count.
            // With a minimum of 6 and 0 non-alphanumerics, the message asks only for 6 characters.
            int minLength = Membership.MinRequiredPasswordLength;
            if (newPwd.Length < minLength || newPwd.Length > 128)
            {
                string msg = "新密码要求至少" + minLength + "位";
                int nonAlphaNum = Membership.MinRequiredNonAlphanumericCharacters;
                msg += nonAlphaNum <= 0 ? "。" : ",并至少包含" + nonAlphaNum + "个既非字母也非数字的字符。";
                throw new Exception(msg);
            }

            // The uid comes from toLogin's forced-change branch; if it is missing, the operation
            // is treated as expired.
            string uid = ViewState["uid"] as string;
            string init = Users.getInitData(velleno.Model.UserFields.Password);
            if (string.IsNullOrEmpty(uid))
                throw new Exception("操作已过期，请重新登录操作！");
            // The new password may not equal the initial password.
            if (newPwd == init)
                throw new Exception("您输入的密码与初始密码相同，这是不允许的！");
            MembershipUser u = Membership.GetUser(uid);
            if (u == null)
                throw new Exception("操作已过期，请重新登录操作！");

            // The initial password serves as the old password, which matches what toLogin
            // validated.
            if (u.ChangePassword(init, newPwd))
            {
                //更改成功。
                FormsAuthentication.SetAuthCookie(uid, remb.Checked);
                Session.RemoveAll();
                ui.UserLogined(uid);
                string returnUrl = Request["ReturnUrl"];
                if (String.IsNullOrEmpty(returnUrl) || !IsLocalUrl(returnUrl))
                    returnUrl = "m.aspx";

                pwd.Title = "密码修改成功！";
                pwd.ShowOkButton = false;
                pwd.Message = "三秒后自动进入系统…";
                // JavaScriptStringEncode escapes quotes and backslashes in the URL before it is
                // placed inside the single-quoted script literal. The redirect fires after 3000
                // ms.
                pwd.RegisterScript("setTimeout(function(){location='" + HttpUtility.JavaScriptStringEncode(returnUrl) + "';},3000);");
                pwd.Update();
            }
            else
            {
                // Reached when ChangePassword returns false; the same requirement text is built as
                // in the length check above.
                string msg = "密码无效。要求至少" + minLength + "位";
                int nonAlphaNum = Membership.MinRequiredNonAlphanumericCharacters;
                msg += nonAlphaNum <= 0 ? "。" : ",并至少包含" + nonAlphaNum + "个既非字母也非数字的字符。";
                throw new Exception(msg);
            }
        }
    }
}
