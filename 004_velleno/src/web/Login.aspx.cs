/*
 * Runs the login page: the first load tries an automatic sign-in from query values, then sets up
 * the login box from system settings, while postbacks go to the handlers below. toLogin checks the
 * optional verification code and resolves the entered name to an account name. It then validates
 * the password through Membership. A user still on the initial password is sent to the pwd dialog,
 * with the account name passed to ChangePwd through ViewState["uid"]; any other user gets the auth
 * cookie and a scripted redirect of the parent window. nextStep drives the password-recovery
 * wizard, resetting passwords and mailing them through SendMail. Failures are reported by throwing
 * exceptions that carry the message text.
 */
using System;
using System.IO;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using velleno.Utility;
using velleno.DAL;
using velleno.Model;
using System.Text.RegularExpressions;

namespace velleno.web
{
    public partial class Login : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                // Automatic sign-in is tried only when both the user and code query values are
                // present.
                string userName = Request["user"];
                if (!string.IsNullOrEmpty(userName) && !string.IsNullOrEmpty(Request["code"]))
                {
                    if (Membership.GetUser(userName) == null)
                        ToShowMsg("指定的用户不存在！", PromptType.Error);
                    // Each *.pair file in App_Data supplies its file name, without extension, as a
                    // value appended to the user name before MD5 hashing. For example, user "u"
                    // with file "k.pair" needs code equal to the upper-case hex MD5 of "uk"; the
                    // comparison is case-sensitive.
                    string[] files = Directory.GetFiles(Server.MapPath("~/App_Data/"), "*.pair");
                    foreach (string file in files)
                    {
                        string exp = Path.GetFileNameWithoutExtension(file);
                        if (FormsAuthentication.HashPasswordForStoringInConfigFile(userName + exp, "MD5") == Request["code"])
                        {
                            // The old session and cookie are dropped before a new non-persistent
                            // cookie is issued, so no earlier identity is carried over.
                            userName = Users.getUserName(userName);
                            Session.Abandon();
                            FormsAuthentication.SignOut();
                            FormsAuthentication.SetAuthCookie(userName, false);
                            ui.UserLogined(userName);
                            // Response.Redirect ends the response here, so the message below is
                            // reached only when no pair file matched.
                            Response.Redirect("~/default.aspx");
                            break;
                        }
                    }
                    ToShowMsg("自动登录验证信息无效！", PromptType.Error);
                }

                // The order-verify hint shows only when ReturnUrl is OrderVerify.aspx, compared
                // without regard to case.
                toOrderVerify.Visible = string.Equals("OrderVerify.aspx", Request["ReturnUrl"], StringComparison.OrdinalIgnoreCase);
                // When anonymous access is allowed, a guest button sends the top window to
                // default.aspx.
                if (!Sys.DenyAnonymous)
                {
                    box.CustomButtonA_Text = "游客";
                    box.CustomButtonA_OnClick = "top.location=\"default.aspx\";";
                }
                // Leaving the name box, or choosing a name from the list, moves focus to the
                // password box on the client.
                this.tbUser.Attributes["onblur"] = this.ddlUsers.Attributes["onchange"] = "$f('" + tbPassword.ClientID + @"').focus();";
                this.tbUser.Visible = Sys.LoginMode == LoginMode.UserAccount;
                this.divVcode.Visible = Sys.UseLoginVerifyCode;
                this.ddlUsers.Visible = !this.tbUser.Visible;
                if (this.ddlUsers.Visible)
                {
                    // The drop-down is filled only for at most 100 users; above that the page
                    // falls back to the text box even in list mode.
                    if (Users.getUserCount() <= 100)
                    {//因为ddl只支持小于100的用户
                        this.ddlUsers.DataSource = Users.getUserNames(100).Keys;
                        this.ddlUsers.DataBind();
                    }
                    else
                    {
                        tbUser.Visible = true;
                        ddlUsers.Visible = false;
                    }
                }
                if (Sys.EnRealName)
                    this.tbUser.ToolTip = "输入用户名或用户实名";

                this.hlReg.Visible = Sys.EnableUserReg;
                this.ui.SetVisibility(Sys.EnPasswordRecovery, this.forgetPwd, this.pop);

                // The help popup is scripted only for requests from the server machine while the
                // WelcomeShown setting is not the string True.
                if (Util.IsLocalRequest(Request) && ConfigurationManager.AppSettings["WelcomeShown"] != "True")
                {//在机器本地打开并且从未显示过欢迎对话框
                    box.RegisterScript("ShowPopHelp('login',0);");
                }
                box.Title = Sys.OrgName + " " + Sys.SysName;
                box.Show();
            }
            else
            {
                // Page_Load runs before postback event handlers, so this call happens before
                // toLogin, nextStep or ChangePwd on every postback.
                this.ui.ChangePasswordByFiles();
            }
            // Registered on every request, first load and postback alike, so the reset button
            // always posts back asynchronously.
            this.s1.RegisterAsyncPostBackControl(this.resetPwdRecovery);
        }

        protected void toLogin(object sender, EventArgs e)
        {
            // The trimmed input is compared with Session["vcode"] without regard to case; a
            // missing session value never matches.
            if (Sys.UseLoginVerifyCode && !tbVcode.Text.Trim().Equals((string)Session["vcode"], StringComparison.OrdinalIgnoreCase))
            {
                throw new Exception("验证码错误!");
            }
            string userName = this.tbUser.Visible ? this.tbUser.Text.Trim() : this.ddlUsers.SelectedValue;
            string password = tbPassword.Text;
            if (userName == "" || password == "")
                throw new Exception("必须输入用户名和密码！");
            // An empty result from Users.getUserName gets the same message as a wrong password, so
            // the response does not show whether the name exists.
            userName = Users.getUserName(userName);
            if (string.IsNullOrEmpty(userName))
                throw new Exception("用户名或密码错误！");
            if (Membership.ValidateUser(userName, password))
            {
                // A user who logs in with the initial password must change it first, unless the
                // system is in demo or developing mode or the user is in the public account role.
                // No cookie is set yet; the account name waits in ViewState for ChangePwd.
                if (password == Users.getInitData(UserFields.Password) && !Sys.IsDemo && !Sys.IsDeveloping && !Roles.IsUserInRole(userName, ui.PublicAccountRoleName))
                { //用户使用初始化的密码登录并非演示模式，要求修改密码
                    this.ViewState["uid"] = userName;
                    this.box.Hide();
                    this.pwd.Show();
                    return;
                }
                FormsAuthentication.SetAuthCookie(userName, RememberMe.Checked);
                string url = Request["ReturnUrl"];
                // With no ReturnUrl, the target is datacenter.aspx when Session["FrameInPage"] is
                // set, and default.aspx otherwise. A ReturnUrl that starts with default.aspx or
                // datacenter.aspx is used as is; any other is wrapped, so "report.aspx?id=1"
                // becomes "default.aspx?src=report.aspx%3fid%3d1". The result is
                // JavaScript-encoded inside quotes.
                string exp = string.IsNullOrEmpty(url) ? (Session["FrameInPage"] != null ? "'datacenter.aspx'" : "'default.aspx'") : ("'" + HttpUtility.JavaScriptStringEncode((string.IsNullOrEmpty(url) || Regex.IsMatch(url, @"^(default|datacenter)\.aspx", RegexOptions.IgnoreCase)) ? url : "default.aspx?src=" + Server.UrlEncode(url)) + "'");
                this.box.RegisterScript("parent.location=" + exp + ";");
                // The session is cleared after the target is chosen, because the choice reads
                // FrameInPage; this also drops the used verification code.
                Session.RemoveAll();
                ui.UserLogined(userName);
            }
            else
            {
                MembershipUser user = Membership.GetUser(userName);
                if (user == null)
                    throw new Exception("用户名或密码错误！");
                if (!user.IsLockedOut)
                {
                    // For system administrators on an Access database, the first failure only sets
                    // Session["loginTried"]. The second clears it and explains the
                    // Reset_<user>.txt file in App_Data, and only local requests see the physical
                    // path.
                    if (Sys.DatabaseType == DatabaseType.Access && Power.getRolePowerForUser(userName).SysAdmin)
                    {
                        if (Session["loginTried"] != null)
                        {
                            Session["loginTried"] = null;
                            if (Util.IsLocalRequest(Request))
                                throw new Exception("用户名或密码错误！如果您忘记了密码，请在" + Server.MapPath("~/App_Data") + "下放置一个名为“Reset_" + userName + ".txt”的文本文件（其中输入不低于6位的新密码），然后使用新密码来登录！");
                            else
                                throw new Exception("用户名或密码错误！如果您忘记了密码，可联系管理员在服务器上系统的App_Data文件夹下放置一个名为“Reset_" + userName + ".txt”的文本文件（其中输入不低于6位的新密码），然后使用新密码来登录！");
                        }
                        else
                        {
                            Session["loginTried"] = true;
                            throw new Exception("用户名或密码错误！");
                        }
                    }
                    else
                    {
                        throw new Exception("用户名或密码错误！");
                    }
                }
                else
                {
                    // A locked administrator is told about the reset file; any other locked user
                    // is told to ask for an unlock, and password recovery is mentioned only when
                    // it is enabled.
                    if (Power.getRolePowerForUser(userName).SysAdmin)
                    {
                        if (Util.IsLocalRequest(Request))
                            throw new Exception("该用户已被锁定！请在" + Server.MapPath("~/App_Data") + "下放置一个名为“Reset_" + userName + ".txt”的文本文件（其中输入不低于6位的新密码），然后使用新密码来登录！");
                        else
                            throw new Exception("该用户已被锁定！请联系管理员在服务器上系统的App_Data文件夹下放置一个名为“Reset_" + userName + ".txt”的文本文件（其中输入不低于6位的新密码），然后使用新密码来登录！");
                    }
                    else
                        throw new Exception("该用户已被锁定，请联系管理员解锁" + (Sys.EnPasswordRecovery ? "，或尝试找回密码。" : "！"));
                }
            }
        }

        protected void nextStep(object sender, WizardNavigationEventArgs e)
        {
            TextBox tbUserName = (TextBox)this.PwdRecovery.FindControl("tbUserName");
            string userName = tbUserName.Text.Trim();
            if (string.IsNullOrEmpty(userName))
                throw new Exception("请输入要找回密码的用户名！");
            MembershipUser user = Membership.GetUser(userName, false);
            // Step 0 checks the user. When question and answer are required, it shows the question
            // for step 1; otherwise it resets the password at once, mails it and jumps to the last
            // step, index 2.
            switch (e.CurrentStepIndex)
            {
                case 0:
                    if (user != null)
                        if (Membership.RequiresQuestionAndAnswer)
                        {
                            if (string.IsNullOrEmpty(user.PasswordQuestion))
                                throw new Exception("您没有填写密码安全问题，无法找回密码！");
                            Literal question = (Literal)this.PwdRecovery.FindControl("question");
                            question.Text = "问题：" + user.PasswordQuestion;
                        }
                        else
                        {
                            string newPassword;
                            try
                            {
                                newPassword = Users.ResetPassword(user, null);
                            }
                            catch (Exception ex)
                            {
                                throw new Exception("重设密码失败：" + ex.Message);
                            }
                            string msg = SendMail(user, newPassword);
                            // Only a returned message containing the failure word counts as a
                            // failed send; a null or empty result is treated as sent.
                            if (!string.IsNullOrEmpty(msg) && msg.Contains("失败"))
                                this._msg.InnerHtml = "找回密码邮件发送失败！您的密码已被重置，请联系管理员获取新密码。";
                            this.PwdRecovery.ActiveStepIndex = 2;
                        }
                    else
                        throw new Exception("不存在该用户！");
                    break;
                case 1:
                    TextBox tbAnswer = (TextBox)this.PwdRecovery.FindControl("tbAnswer");
                    if (tbAnswer.Text == "")
                        throw new Exception("请输入密码答案！");
                    string newPwd;
                    try
                    {
                        newPwd = Users.ResetPassword(user, tbAnswer.Text);
                    }
                    catch
                    {
                        // If the answer fails on a locked account, the user is unlocked and the
                        // reset is tried once more. If that also fails, ValidateUser is called
                        // with "*" MaxInvalidPasswordAttempts times, which matches the provider's
                        // count of failures before lockout.
                        if (user.IsLockedOut)
                        {
                            user.UnlockUser();
                            try
                            {//重设密码失败时重新解锁窜试，防止由于锁定时回答问题的不正确尝试失败导致重设密码失败
                                newPwd = Users.ResetPassword(user, tbAnswer.Text);
                            }
                            catch
                            {
                                for (int i = 0; i < Membership.MaxInvalidPasswordAttempts; i++)
                                    Membership.ValidateUser(userName, "*");
                                throw new Exception("无效的密码答案！");
                            }
                        }
                        else
                            throw new Exception("无效的密码答案！");
                    }
                    // When sending fails, whether reported or thrown, the new password is shown
                    // HTML-encoded on the page; on success only the mail address is shown.
                    try
                    {
                        string msg = SendMail(user, newPwd);
                        if (!string.IsNullOrEmpty(msg) && msg.Contains("失败"))
                            this._msg.InnerHtml = "找回密码邮件发送失败！您的密码已被重置为“<span class='red'>" + Util.ToHtml(newPwd) + "</span>”，请登录后及时修改。";
                        else
                            this._msg.InnerHtml = "密码已发送到您的邮箱：" + user.Email;
                    }
                    catch (Exception)
                    {
                        this._msg.InnerHtml = "找回密码邮件发送失败！您的密码已被重置为“<span class='red'>" + Util.ToHtml(newPwd) + "</span>”，请登录后及时修改。";
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Fills $name$ placeholders in the configured recovery template, or in the built-in one
        /// when none is set. Names match without regard to case, unknown names stay as written, and
        /// each value is HTML-encoded; for example, $UserName$ becomes the account name while $foo$
        /// is left unchanged. Returns whatever MailTask.SendMail returns, which the callers search
        /// for failure text.
        /// </summary>
        private string SendMail(MembershipUser user, string newPassword)
        {
            string mailTemplet = Sys.PasswordRecoveryMailTemplet;
            if (string.IsNullOrEmpty(mailTemplet))
                mailTemplet = ui.getInitFindPwdMail();
            string content = Regex.Replace(mailTemplet, @"\$(?<var>\w+)\$", delegate(Match m)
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
                return Server.HtmlEncode(varValue);
            }, RegexOptions.IgnoreCase);
            string subject = Sys.OrgName + Sys.SysName + " - 找回密码";
            // Marked to send at once, so the result reflects this send attempt.
            MailTask task = new MailTask(user.Email, content, subject, "找回密码", null, true, true);//强制立即发送
            return task.SendMail();
        }

        protected void ResetPwdRecovery(object sender, EventArgs e)
        {
            // Returns the wizard to its first step and empties both inputs; pop.Update then
            // refreshes the panel after the asynchronous postback.
            this.PwdRecovery.ActiveStepIndex = 0;
            TextBox tb1 = (TextBox)this.PwdRecovery.FindControl("tbUserName");
            tb1.Text = "";
            TextBox tb2 = (TextBox)this.PwdRecovery.FindControl("tbAnswer");
            tb2.Text = "";
            this.pop.Update();
        }

        protected void ChangePwd(object sender, EventArgs e)
        {
            string newPassword = tbNew.Text;
            string confirm = tbVerify.Text;
            if (newPassword != confirm)
                throw new Exception("两次输入的新密码不一致！");
            int minLen = Membership.MinRequiredPasswordLength;
            // Only length is checked here; the count of non-alphanumeric characters is named in
            // the message and left to ChangePassword.
            if (newPassword.Length < minLen || newPassword.Length > 128)
            {
                string exp = "新密码要求至少" + minLen + "位";
                int minChr = Membership.MinRequiredNonAlphanumericCharacters;
                exp += minChr <= 0 ? "。" : ",并至少包含" + minChr + "个既非字母也非数字的字符。";
                throw new Exception(exp);
            }
            string uid = ViewState["uid"] as string;
            string iniPass = Users.getInitData(UserFields.Password);
            // An empty uid means the page was not reached through toLogin's initial-password
            // branch, so it is reported as expired.
            if (string.IsNullOrEmpty(uid))
                throw new Exception("操作已过期，请重新登录操作！");
            if (newPassword == iniPass)
                throw new Exception("您输入的密码与初始密码相同，这是不允许的！");
            MembershipUser user = Membership.GetUser(uid);
            if (user == null)
                throw new Exception("操作已过期，请重新登录操作！");
            // The initial password serves as the old password, because toLogin sends users here
            // only after validating with it.
            if (user.ChangePassword(iniPass, newPassword))
            {
                FormsAuthentication.SetAuthCookie(uid, RememberMe.Checked);
                string url = Request["ReturnUrl"];
                string exp = string.IsNullOrEmpty(url) ? (Session["FrameInPage"] != null ? "'datacenter.aspx'" : "'default.aspx'") : ("'" + HttpUtility.JavaScriptStringEncode((string.IsNullOrEmpty(url) || Regex.IsMatch(url, @"^(default|datacenter)\.aspx", RegexOptions.IgnoreCase)) ? url : "default.aspx?src=" + Server.UrlEncode(url)) + "'");
                // The session is cleared before ui.UserLogined runs, as in toLogin.
                this.Session.RemoveAll();
                ui.UserLogined(uid);
                this.pwd.Title = "密码修改成功！";
                this.pwd.Message = "三秒后自动进入系统…";
                // The parent window is redirected after 3000 ms, matching the three-second message
                // above.
                this.pwd.RegisterScript("setTimeout(function(){parent.location=" + exp + ";},3000);");
                this.pwd.Update();
            }
            else
            {
                string exp = "密码无效。要求至少" + minLen + "位";
                int minChr = Membership.MinRequiredNonAlphanumericCharacters;
                exp += minChr <= 0 ? "。" : ",并至少包含" + minChr + "个既非字母也非数字的字符。";
                throw new Exception(exp);
            }
        }
    }
}
