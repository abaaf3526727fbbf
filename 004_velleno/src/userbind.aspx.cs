/*
 * Links an account of this system to a WeChat or Feishu app user, identified by the app and
 * appuser query parameters, and then signs that account in. Page_Load picks the app type from the
 * type parameter, checks that the page runs inside the matching client or that the session's
 * appuser equals the requested one, and shows the agreement prompt. Bind repeats these checks on
 * postback, resolves the typed name, phone or e-mail to an account, creates one through CreateUser
 * when registration is open, binds it and sets the forms cookie. Errors in Bind are raised as
 * exceptions and shown in a script alert.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.SessionState;
using System.Text.RegularExpressions;
using System.IO;

namespace velleno
{
    public partial class userbind : MyPage, IRequiresSessionState
    {
        /// <summary>
        /// Set on every request from the type parameter before either handler runs, so Bind sees
        /// the same app type as Page_Load.
        /// </summary>
        private AppType appType;

        protected void Page_Load(object sender, EventArgs e)
        {
            appType = AppType.Weixin;
            if (string.Equals(Request["type"], "feishu", StringComparison.OrdinalIgnoreCase))
                appType = AppType.Feishu;
            if (!IsPostBack)
            {
                string app = Request["app"], appUser = Request["appuser"];
                if (string.IsNullOrEmpty(app) || string.IsNullOrEmpty(appUser))
                    ToShowMsg("缺少必需的调用参数！", PromptType.Info);

                // When the session's appuser matches the query appuser, a request from an ordinary
                // browser outside the app client is accepted as well.
                bool legalClick = (Session["appuser"] as string) == appUser;
                if (appType == AppType.Feishu)
                {
                    if (!Sys.Feishu.Enabled)
                        ToShowMsg("当前未启用飞书功能，无法绑定账户！", PromptType.Info);

                    // The Feishu client is detected by Lark in the user agent, matched
                    // case-sensitively here; a mobile browser is told to use Feishu, a desktop one
                    // that the operation has expired.
                    bool inFs = !string.IsNullOrEmpty(Request.UserAgent) && Request.UserAgent.IndexOf("Lark") > -1;
                    if (!inFs && !legalClick)
                    {
                        string info = IsMobile ? "请在飞书中进行此操作！" : "操作过期，请重试！";
                        ToShowMsg(info, PromptType.Info);
                    }
                }
                else
                {
                    if (!Sys.Weixin.Enabled)
                        ToShowMsg("当前未启用微信功能，无法绑定账户！", PromptType.Info);

                    bool inWx = !string.IsNullOrEmpty(Request.UserAgent) && Request.UserAgent.IndexOf("MicroMessenger", StringComparison.OrdinalIgnoreCase) > -1;
                    if (!inWx && !legalClick)
                    {
                        string info = IsMobile ? "请在微信中进行此操作！" : "操作过期，请重试！";
                        ToShowMsg(info, PromptType.Info);
                    }
                }

                // If agreement.htm exists in the application folder, the agreement block and pmt2
                // show; otherwise pmt1 shows. When self-registration is off, neither prompt
                // appears.
                bool anyAgree = File.Exists(Sys.AppPath + "agreement.htm");
                agreement.Visible = anyAgree;
                if (Sys.EnableUserReg)
                {
                    pmt1.Visible = !anyAgree;
                    pmt2.Visible = anyAgree;
                }
                else
                    ui.SetVisible(false, pmt1, pmt2);
            }
            // Registered on every load, postbacks included, so the bind button posts back
            // asynchronously and Bind's result reaches the browser as startup script.
            s1.RegisterAsyncPostBackControl(btnBind);
        }

        protected void Bind(object sender, EventArgs e)
        {
            try
            {
                string uInfo = tbName.Value.Trim();
                string pwd = tbPwd.Value.Trim();
                if (string.IsNullOrEmpty(uInfo))
                    throw new Exception("必须输入用户名！");
                if (string.IsNullOrEmpty(pwd))
                    throw new Exception("必须输入密码！");

                // Input that looks like a mobile number or e-mail is first looked up as such, and
                // the result is combined with a plain user-name lookup through Util.NoneAs;
                // anything else is taken as a user name. An empty uName means no account was
                // found.
                bool phoneMode = Regs.mobilePhone.IsMatch(uInfo), mailMode = Regs.mailAddr.IsMatch(uInfo);
                string uName;
                if (phoneMode)
                {
                    string uByPhone = Users.getUserByPhone(uInfo);
                    uName = Util.NoneAs(uByPhone, Users.getUserName(uInfo));
                }
                else if (mailMode)
                {
                    string uByMail = System.Web.Security.Membership.GetUserNameByEmail(uInfo);
                    uName = Util.NoneAs(uByMail, Users.getUserName(uInfo));
                }
                else
                    uName = Users.getUserName(uInfo);
                // The app parameters and the client-or-session check are repeated because the
                // postback is a new request; here the user agent match is case-insensitive for
                // both apps.
                string app = Request["app"], appUser = Request["appuser"];
                bool inApp = !string.IsNullOrEmpty(Request.UserAgent) && Request.UserAgent.IndexOf(appType == AppType.Feishu ? "Lark" : "MicroMessenger", StringComparison.OrdinalIgnoreCase) > -1;
                if (string.IsNullOrEmpty(app) || string.IsNullOrEmpty(appUser) || !inApp && (Session["appuser"] as string) != appUser)
                    throw new Exception("操作过期，请重试！");
                bool isNew = false;
                // An unknown name creates a new account only when self-registration is on and this
                // app user is not already bound; with registration off, the reply is the same
                // wrong-password message used for a bad password.
                if (string.IsNullOrEmpty(uName))
                {
                    if (!Sys.EnableUserReg)
                        throw new Exception("密码错误！");

                    string byWx = Users.getUser(app, appUser);
                    if (!string.IsNullOrEmpty(byWx))
                        throw new Exception("您已绑定账户 " + byWx + "，若要更换，请输入已注册的用户名。");

                    // The typed text itself becomes the new user name, so a phone number or e-mail
                    // entered here becomes the login name.
                    CreateUser(uInfo, pwd);
                    uName = uInfo;
                    isNew = true;
                }
                else if (!System.Web.Security.Membership.ValidateUser(uName, pwd))
                {
                    // Lockout is checked only after validation fails, so a locked account gets its
                    // own message instead of the wrong-password one.
                    System.Web.Security.MembershipUser mu = System.Web.Security.Membership.GetUser(uName);
                    if (mu != null && mu.IsLockedOut)
                        throw new Exception("该用户已被锁定！");

                    throw new Exception("密码错误！");
                }
                if (!Users.bindUser(app, appUser, uName, appType))
                    throw new Exception("绑定失败，请稍后重试！");

                // Any existing forms login is ended before the persistent cookie for the bound
                // account is issued.
                System.Web.Security.FormsAuthentication.SignOut();
                System.Web.Security.FormsAuthentication.SetAuthCookie(uName, true);
                if (appType == AppType.Weixin)
                    ui.UserLogined(uName, isNew ? "注册并绑定微信，自动登录…" : "绑定微信，自动登录…");
                else
                    ui.UserLogined(uName, isNew ? "注册并绑定飞书，自动登录…" : "绑定飞书，自动登录…");

                // Inside WeChat the window is closed after the alert; every other client, the
                // Feishu client included, is sent to default.aspx in the top frame.
                string inWxRedirUrl = !string.IsNullOrEmpty(Request.UserAgent) && Request.UserAgent.IndexOf("MicroMessenger", StringComparison.OrdinalIgnoreCase) > -1 ?
                    "winalert('绑定成功！');closeWin();" : "top.location = 'default.aspx';";

                ScriptManager.RegisterStartupScript(this, this.GetType(), "success", inWxRedirUrl, true);
            }
            catch (Exception ex)
            {
                // The exception text passes through ui.ProcessMsgForJs before it is placed inside
                // the quoted winalert call.
                ScriptManager.RegisterStartupScript(this, this.GetType(), "err", "winalert('" + ui.ProcessMsgForJs(ex.Message) + "');", true);
            }
        }

        /// <summary>
        /// Checks the password against the membership minimum length, a maximum of 128 characters
        /// and the configured strength expression, then calls Users.CreateUser with default field
        /// values from Users.getInitData. The length message mentions the non-alphanumeric minimum,
        /// but only the length and the strength expression are tested here.
        /// </summary>
        private void CreateUser(string userName, string pwd)
        {
            int minLength = System.Web.Security.Membership.MinRequiredPasswordLength;
            if (pwd.Length < minLength || pwd.Length > 128)
            {
                string emsg = "密码要求至少" + minLength + "位";
                int minNonAlNum = System.Web.Security.Membership.MinRequiredNonAlphanumericCharacters;
                if (minNonAlNum > 0)
                {
                    emsg += "，并至少包含" + minNonAlNum + "个非字母和数字的字符。";
                }
                else
                    emsg += "。";
                throw new Exception(emsg);
            }
            if (!string.IsNullOrEmpty(System.Web.Security.Membership.PasswordStrengthRegularExpression))
            {
                Regex reStrongPassword = new Regex(System.Web.Security.Membership.PasswordStrengthRegularExpression);
                if (!reStrongPassword.IsMatch(pwd))
                    throw new ArgumentException("密码无效！请尝试加入大/小写字母、特殊字符，增加密码强度。");
            }
            string unitId = Users.getInitData(UserFields.UnitId);
            string group = Users.getInitData(UserFields.UserGroup);
            string gender = Users.getInitData(UserFields.Sex);
            bool enable = true;
            try
            {
                // A missing or unparseable Enable default leaves the new account enabled.
                enable = bool.Parse(Users.getInitData(UserFields.Enable));
            }
            catch { }
            string tel = Users.getInitData(UserFields.Phone);
            string mobiTel = Users.getInitData(UserFields.Phone);
            string email = Users.getInitData(UserFields.Email);

            string realName = null;
            // When real names are enabled and required, a placeholder of U followed by
            // Util.RanCode(5) fills the field.
            if (Sys.EnRealName && Sys.UserFieldRequired(UserFields.RealName))
                realName = "U" + Util.RanCode(5);   //随机字符串
            Users.CreateUser(userName, realName, 0, pwd, enable, tel, mobiTel, email, group, gender, unitId, false, Sys.DefaultRole);
        }
    }
}
