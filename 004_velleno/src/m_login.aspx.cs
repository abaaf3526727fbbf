/*
 * Handles sign-in for the mobile front end. A first load carrying user and code tries a sign-in
 * against the *.pair files in App_Data; otherwise it only prepares the form. toLogin checks the
 * verify code and credentials, and holds back a user still on the initial password by storing the
 * name in ViewState and opening the password dialog, whose ChangePwd reads it back. nextStep runs
 * the recovery wizard, resetting the password by security answer or directly and mailing it
 * through SendMail, and ResetPwdRecovery returns the wizard to its start.
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Security;
using System.IO;
using velleno.Model;
using System.Net.Mail;
using System.Web.UI.HtmlControls;


namespace velleno
{
    public partial class m_login : MobilePage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                string userName = Request["user"];
                if (!string.IsNullOrEmpty(userName) && !string.IsNullOrEmpty(Request["code"]))
                //使用扫码登录使用http://ip/m_login.aspx?user={*}&code={**}通过验证
                {
                    MembershipUser mu = Membership.GetUser(userName);
                    if (mu == null) ToShowMsg("指定的用户不存在！", PromptType.Error);
                    // Each *.pair file's base name is a key, and the code must equal Util.MD5 of
                    // the name as typed followed by that key; user amy with k1.pair needs
                    // Util.MD5("amyk1"). A match redirects, which ends the request, so the message
                    // after the loop appears only when no file matches.
                    string[] files = Directory.GetFiles(Server.MapPath("~/App_Data/"), "*.pair");
                    foreach (string fn in files)
                    {
                        string id = Path.GetFileNameWithoutExtension(fn);
                        if (Util.MD5(userName + id) == Request["code"])
                        {
                            userName = Users.getUserName(userName);
                            Session.Abandon();
                            FormsAuthentication.SignOut();
                            FormsAuthentication.SetAuthCookie(userName, false);
                            ui.UserLogined(userName);
                            Response.Redirect("m.aspx");
                            break;
                        }
                    }
                    ToShowMsg("自动登录验证信息无效！", PromptType.Error);
                }
                // The order-verify link appears only when ReturnUrl is exactly OrderVerify.aspx,
                // ignoring case.
                toOrderVerify.Visible = String.Equals("OrderVerify.aspx", Request["ReturnUrl"], StringComparison.OrdinalIgnoreCase);
                ui.SetVisible(Sys.EnPasswordRecovery, forgetPwd);
                this.vcodeArea.Visible = Sys.UseLoginVerifyCode;
                aReg.Visible = Sys.EnableUserReg;
            }
            else ui.ChangePasswordByFiles();
            // Registered on every request, first load and postback alike, so the login and reset
            // buttons post back asynchronously.
            sm.RegisterAsyncPostBackControl(btnLogin);
            sm.RegisterAsyncPostBackControl(resetPwdRecovery);
        }

        protected void toLogin(object sender, EventArgs e)
        {
            // The trimmed input is compared to Session["vcode"] ignoring case; when the session
            // holds no code, Equals with null is false and the login fails.
            if (Sys.UseLoginVerifyCode && !tbVcode.Value.Trim().Equals((string)this.Session["vcode"], StringComparison.OrdinalIgnoreCase))
                throw new Exception("验证码错误!");

            string u = tbUser.Value.Trim(), p = tbPassword.Value;
            if (u == "" || p == "") throw new Exception("必须输入用户名和密码！");

            // The typed name goes through Users.getUserName first; an empty result gets the same
            // message as a wrong password.
            u = Users.getUserName(u);
            if (string.IsNullOrEmpty(u)) throw new Exception("用户名或密码错误！");

            if (Membership.ValidateUser(u, p))
            {
                // A correct login still on the initial password goes to the change-password dialog
                // unless the system is demo or developing or the user is in the public account
                // role; the name waits in ViewState for ChangePwd.
                if (p == Users.getInitData(UserFields.Password) && !Sys.IsDemo && !Sys.IsDeveloping)////初始密码允许演示版帐户登录
                {
                    if (!Roles.IsUserInRole(u, ui.PublicAccountRoleName))//允许公共帐户使用初始密码登录
                    {
                        ViewState["uid"] = u;
                        pwd.RegisterScript("$('#loginArea').remove();");
                        pwd.Show();
                        return;
                    }
                }

                // The cookie persists only when remb is checked, and the session is emptied after
                // it is set.
                FormsAuthentication.SetAuthCookie(u, remb.Checked);
                Session.RemoveAll();
                ui.UserLogined(u);

                string url = Request["ReturnUrl"];
                // A missing ReturnUrl or one containing login.aspx falls back to default.aspx, so
                // a successful login never lands on a login page again.
                if (string.IsNullOrEmpty(url) || url.IndexOf("login.aspx", StringComparison.OrdinalIgnoreCase) > -1)
                    url = "default.aspx";
                Response.Redirect(url);
                return;
            }

            MembershipUser user = Membership.GetUser(u);
            if (user == null) throw new Exception("用户名或密码错误！");
            if (!user.IsLockedOut)
            {
                // For unlocked Access-database sysadmins the first failure sets loginTried; the
                // second clears it and explains the Reset_ file, giving the full server path only
                // to local requests.
                if (Sys.DatabaseType == DatabaseType.Access && Power.getRolePowerForUser(u).SysAdmin)
                {
                    if (Session["loginTried"] != null)
                    {
                        Session["loginTried"] = null;
                        if (Util.IsLocalRequest(Request)) throw new Exception("用户名或密码错误！如果您忘记了密码，请在" + Server.MapPath("~/App_Data") + "下放置一个名为“Reset_" + u + ".txt”的文本文件（其中输入不低于6位的新密码），然后使用新密码来登录！");
                        else throw new Exception("用户名或密码错误！若忘记了密码，可联系管理员在系统的App_Data下放置一个 Reset_" + u + ".txt 文件（其中输入新密码），然后用新密码登录！");
                    }
                    Session["loginTried"] = true;
                    throw new Exception("用户名或密码错误！");
                }
                else throw new Exception("用户名或密码错误！");
            }
            // Locked-out sysadmins are told about the Reset_ file; other users are sent to an
            // administrator or, when enabled, to password recovery.
            if (Power.getRolePowerForUser(u).SysAdmin)
            {
                if (Util.IsLocalRequest(Request)) throw new Exception("该用户已被锁定！请在" + Server.MapPath("~/App_Data") + "下放置一个名为“Reset_" + u + ".txt”的文本文件（其中输入不低于6位的新密码），然后使用新密码来登录！");
                else throw new Exception("该用户已被锁定！请联系管理员在服务器上系统的App_Data文件夹下放置一个名为“Reset_" + u + ".txt”的文本文件（其中输入不低于6位的新密码），然后使用新密码来登录！");
            }
            else throw new Exception("该用户已被锁定，请联系管理员解锁" + (Sys.EnPasswordRecovery ? "，或尝试找回密码。" : "！"));
        }

        protected void nextStep(object sender, WizardNavigationEventArgs e)
        {
            TextBox tbUser = (TextBox)PwdRecovery.FindControl("tbUserName");
            string userName = tbUser.Text.Trim();
            if (string.IsNullOrEmpty(userName))
                throw new Exception("请输入要找回密码的用户名！");

            // Passing false leaves the user's last-activity time unchanged during the lookup.
            MembershipUser user = Membership.GetUser(userName, false);
            switch (e.CurrentStepIndex)
            {
                // Step 0 shows the stored question and leaves the normal move to step 1, or, when
                // no question is required, resets the password at once, mails it and jumps to step
                // 2.
                case 0:
                    if (user != null)
                    {
                        if (Membership.RequiresQuestionAndAnswer)
                        {
                            if (string.IsNullOrEmpty(user.PasswordQuestion)) throw new Exception("您没有填写密码安全问题，无法找回密码！");
                            HtmlTableCell htc = (HtmlTableCell)PwdRecovery.FindControl("question");
                            htc.InnerText = user.PasswordQuestion;
                        }
                        else
                        {
                            string newPwd;
                            try
                            {
                                newPwd = Users.ResetPassword(user, null);
                            }
                            catch (Exception ex)
                            {
                                throw new Exception("重设密码失败：" + ex.Message);
                            }
                            string msg = SendMail(user, newPwd);
                            // SendMail's text counts as failed when it contains 失败; in this branch
                            // the new password is not shown, only a note to contact an
                            // administrator.
                            if (!string.IsNullOrEmpty(msg) && msg.Contains("失败"))
                                _msg.InnerHtml = "找回密码邮件发送失败！您的密码已被重置，请联系管理员重置密码。";

                            PwdRecovery.ActiveStepIndex = 2;
                        }
                    }
                    else throw new Exception("不存在该用户！");
                    break;
                case 1:
                    TextBox tbAnswer = (TextBox)PwdRecovery.FindControl("tbAnswer");
                    if (tbAnswer.Text == "") throw new Exception("请输入密码答案！");

                    string pwd;
                    try
                    {
                        pwd = Users.ResetPassword(user, tbAnswer.Text);
                    }
                    catch
                    {
                        // When the answer fails on a locked account, the account is unlocked and
                        // the reset retried once.
                        if (user.IsLockedOut)
                        {
                            user.UnlockUser();
                            try { pwd = Users.ResetPassword(user, tbAnswer.Text); }
                            catch
                            {
                                // If the retry also fails, MaxInvalidPasswordAttempts failed
                                // validations with "*" are recorded against the account before
                                // reporting the wrong answer.
                                for (int i = 0; i < Membership.MaxInvalidPasswordAttempts; i++)
                                    Membership.ValidateUser(userName, "*");
                                throw new Exception("无效的密码答案！");
                            }
                        }
                        else throw new Exception("无效的密码答案！");
                    }

                    // Unlike step 0, a failed or throwing mail here shows the new password on the
                    // page through Util.ToHtml; otherwise the mail address is shown.
                    try
                    {
                        string msg = SendMail(user, pwd);
                        if (!string.IsNullOrEmpty(msg) && msg.Contains("失败"))
                            _msg.InnerHtml = "找回密码邮件发送失败！您的密码已被重置为“<span class='red'>" + Util.ToHtml(pwd) + "</span>”，请登录后及时修改。";
                        else
                            _msg.InnerHtml = "密码已发送到您的邮箱：" + user.Email;
                    }
                    catch (Exception)
                    {
                        _msg.InnerHtml = "找回密码邮件发送失败！您的密码已被重置为“<span class='red'>" + Util.ToHtml(pwd) + "</span>”，请登录后及时修改。";
                    }
                    break;
            }
        }
        /// <summary>
        /// Returns the status text of MailTask.SendMail; callers only look for 失败 in it.
        /// </summary>
        private string SendMail(MembershipUser user, string newPassword)
        {
            string content = Sys.PasswordRecoveryMailTemplet;
            if (string.IsNullOrEmpty(content)) content = ui.getInitFindPwdMail();
            // Placeholders are $name$ of word characters, lowercased before matching, so
            // $UserName$ and $username$ both become the HTML-encoded user name; unknown ones such
            // as $foo$ stay as written. An empty configured template falls back to the built-in
            // one.
            content = Regex.Replace(content, @"\$(?<var>\w+)\$", delegate(Match m)
            {
                string varName = m.Groups["var"].Value.ToLower(), varValue;
                switch (varName)
                {
                    case "username": varValue = user.UserName; break;
                    case "password": varValue = newPassword; break;
                    case "userrealname": varValue = Users.getDisplayName(user.UserName); break;
                    case "orgname": varValue = Sys.OrgName; break;
                    case "sysname": varValue = Sys.SysName; break;
                    default: return m.Value;
                }
                return Server.HtmlEncode(varValue);
            }, RegexOptions.IgnoreCase);

            string subject = Sys.OrgName + Sys.SysName + " - 找回密码";
            _ = Sys.SmtpInfo;
            MailTask c = new MailTask(user.Email, content, subject, "找回密码", null, true, true);
            return c.SendMail(out _);
        }

        protected void ResetPwdRecovery(object sender, EventArgs e)
        {
            // Puts the wizard back at step 0 and clears both text boxes before calling pop.Update.
            PwdRecovery.ActiveStepIndex = 0;
            TextBox tbUser = (TextBox)PwdRecovery.FindControl("tbUserName");
            tbUser.Text = "";
            TextBox tbAnswer = (TextBox)PwdRecovery.FindControl("tbAnswer");
            tbAnswer.Text = "";
            this.pop.Update();
        }

        /// <summary>
        /// Completes the forced change begun in toLogin: the user comes from ViewState, and the old
        /// password passed to ChangePassword is the initial password.
        /// </summary>
        protected void ChangePwd(object sender, EventArgs e)
        {
            string newPwd = tbNew.Text;
            string verifyPwd = tbVerify.Text;
            if (newPwd != verifyPwd)
                throw new Exception("两次输入的新密码不一致！");
            int length = Membership.MinRequiredPasswordLength;
            // Length must lie between the membership minimum and 128; the non-alphanumeric count
            // is only named in the message and left to ChangePassword.
            if (newPwd.Length < length || newPwd.Length > 128)
            {
                string msg = "新密码要求至少" + length + "位";
                int nonAlphanumericLength = Membership.MinRequiredNonAlphanumericCharacters;
                msg += nonAlphanumericLength > 0 ? "，并至少包含" + nonAlphanumericLength + "个非字母和数字的字符。" : "。";
                throw new Exception(msg);
            }

            string uid = ViewState["uid"] as string;
            string initPwd = Users.getInitData(UserFields.Password);
            if (string.IsNullOrEmpty(uid)) throw new Exception("操作已过期，请重新登录操作！");
            // Keeping the initial password is refused, since toLogin would send the user back to
            // this dialog on the next login.
            if (newPwd == initPwd) throw new Exception("您输入的密码与初始密码相同，这是不允许的！");

            MembershipUser user = Membership.GetUser(uid);
            if (user == null) throw new Exception("操作已过期，请重新登录操作！");
            bool rs;
            // An exception from ChangePassword counts as a plain failure and gives the rule
            // message below.
            try
            {
                rs = user.ChangePassword(initPwd, newPwd);
            }
            catch
            {
                rs = false;
            }
            // On success the user is signed in as in toLogin, tokens are cleared, and a script
            // moves the browser to ReturnUrl, or m.aspx, after 3000 ms; the URL is
            // JavaScript-string encoded first.
            if (rs)
            {
                Users.OperaLog("修改密码");
                FormsAuthentication.SetAuthCookie(uid, remb.Checked);
                Session.RemoveAll();
                ui.UserLogined(uid);
                string url = Request["ReturnUrl"];
                if (string.IsNullOrEmpty(url)) url = "m.aspx";
                Apis.ClearToken(user.UserName);
                pwd.Title = "密码修改成功！";
                pwd.ShowOkButton = false;
                pwd.Message = "三秒后自动进入系统…";
                pwd.RegisterScript("setTimeout(function(){location='" + HttpUtility.JavaScriptStringEncode(url) + "';},3000);");
                pwd.Update();
            }
            else
            {
                string msg = "密码无效。要求至少" + length + "位";
                int nonAlphanumericLength = Membership.MinRequiredNonAlphanumericCharacters;
                msg += nonAlphanumericLength > 0 ? "，并至少包含" + nonAlphanumericLength + "个非字母和数字的字符。" : "。";
                throw new Exception(msg);
            }
        }
    }
}
