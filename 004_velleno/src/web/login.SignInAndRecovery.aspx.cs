/*
 * Signs members in and resets forgotten passwords. On a first request, Page_Load does one of four
 * things: it signs the visitor out when clear=true, marks a visitor returning from an order as
 * anonymous, replays remembered U and PW cookies into the form, or logs in through an emailed
 * link. For the emailed link, Users turns the u and pw query values into a password, and
 * Memberships checks it before the session, cookies and forms ticket are set. Posting the OK
 * button runs toLoginClient, which checks the captcha, logs in, refreshes the member record held
 * in Session and redirects. The PwdRecovery wizard, driven by nextStep, checks the user name, then
 * the security answer, then emails a newly generated password.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using velleno.BLL;
using velleno.Model;
using velleno.web.comm;
using velleno.Common;

namespace velleno.web
{
    /// <summary>
    /// Login 的摘要说明
    /// </summary>
    public partial class Login : VELLENOBasepage
    {
        /// <summary>
        /// Holds the Memberships instance built by whichever path runs. Page_Load and toLoginClient
        /// each create their own, so no value carries from one to the other within a request.
        /// </summary>
        private Memberships memberService;

        protected void Page_Load(object sender, EventArgs e)
        {
            // Request["..."] searches the query string, form, cookies and server variables in
            // turn, so oi, vcode and hideVcode can come from any of them. u and pw are read from
            // the query string alone.
            string oi, vcode, hideVcode, u, pw;

            oi = Request["OrderIndex"];
            vcode = Request["vcode"];
            hideVcode = Request["hideVcode"];
            u = Request.QueryString["u"];
            pw = Request.QueryString["pw"];

            if (!IsPostBack)
            {
                string p;
                MembersAct memberAct;

                //退出
                if (Request.QueryString["clear"] == "true")
                {
                    // Session.Clear drops session values but keeps the session itself.
                    // Response.Cookies.Clear empties only the outgoing cookie list, so it does not
                    // remove cookies already stored in the browser.
                    Session.Clear();
                    //移除当前用户的所有Cookie
                    Response.Cookies.Clear();
                    // Indexing Response.Cookies creates the cookie if it is absent. Each of U and
                    // PW is therefore sent back with yesterday's expiry, which makes the browser
                    // delete it.
                    Response.Cookies["U"].Expires = DateTime.Now.AddDays(-1);
                    Response.Cookies["PW"].Expires = DateTime.Now.AddDays(-1);
                    FormsAuthentication.SignOut();
                    HttpContext.Current.User = null;
                }

                //从订单页面回转的用户。
                else if (value(oi) != "" && value(vcode) != "" && value(hideVcode) != "")
                {
                    // This branch needs value to return a non-empty string for all three of
                    // OrderIndex, vcode and hideVcode.
                    tbUser.Text = "anonymous";
                }
                else if (Request.Cookies["U"] != null && Request.Cookies["PW"] != null && Request.Cookies["PW"].Values[0] != "")
                {
                    // The outer test needs both cookies present and the first value of PW
                    // non-empty. A non-empty U then means a remembered named login. An empty U
                    // leads into the anonymous paths below.
                    if (Request.Cookies["U"].Value != "")
                    {
                        tbUser.Text = Request.Cookies["U"].Value;
                        // The password goes into the rendered input's value attribute rather than
                        // Text, so it shows up in the browser field.
                        tbPassword.Attributes.Add("value", Request.Cookies["PW"].Value);
                        // Triggers a click on the element with id box_btn as the page loads, so
                        // the filled credentials are submitted without the user acting.
                        Page.RegisterStartupScript("AddValue", "<script>document.getElementById('box_btn').click();</script>");
                    }
                    else
                    {
                        tbUser.Text = "anonymous";

                        //邮箱点击登录
                        if (!string.IsNullOrEmpty(u) && !string.IsNullOrEmpty(pw))
                        {
                            Users _User = new Users();
                            // pw arrives URL-encoded and is decoded first. A null result means the
                            // email and link value did not resolve to a password, so the link is
                            // reported as invalid.
                            p = _User.GetLoginPasswordByEmailAndPasswordAndHours(u, HttpContext.Current.Server.UrlDecode(pw));
                            if (p == null)
                            {
                                Response.Write("<script type=\"text/javascript\">alert('无效的链接');</script>");
                            }
                            else
                            {
                                memberService = new Memberships();
                                // The resolved password p is checked like a typed one. A null user
                                // stops the page after the alert.
                                MembershipUser user = memberService.Login(u, p);
                                if (user == null)
                                {
                                    Response.Write("<script type=\"text/javascript\">alert('无效的链接');</script>");
                                    return;
                                }
                                else
                                {
                                    // SetSession_Member loads the member into the session and
                                    // returns its MembersAct. That return value is needed just
                                    // below for the forms ticket's LoginID.
                                    memberAct = SetSession_Member(u);
                                    Response.Cookies["U"].Value = u;
                                    Response.Cookies["PW"].Value = p;
                                    // Both cookies last seven days. That lets a later first
                                    // request take the remembered-cookie branch above.
                                    Response.Cookies["PW"].HttpOnly = true;
                                    Response.Cookies["U"].Expires = DateTime.Now.AddDays(7);
                                    Response.Cookies["PW"].Expires = DateTime.Now.AddDays(7);
                                    FormsAuthentication.RedirectFromLoginPage(memberAct.Member.LoginID, RememberMe.Checked);
                                    // Passing true ends the response here, so nothing after this
                                    // line runs for a successful link login.
                                    Response.Redirect("~/memberDetail.aspx", true);
                                }
                            }
                        }
                        else
                        {
                            // The PW cookie value seeds this Memberships instance. A non-empty
                            // email from it triggers the redirect below.
                            memberService = new Memberships(Request.Cookies["PW"].Value);
                            if (memberService.GetCurrentMemberEmail() != "")
                            {
                                //使用该重定向地址直接修改地址栏的用户信息。
                                Response.Redirect("~/login.aspx?U=anonymous&PW=" + Server.UrlEncode(Request.Cookies["PW"].Value) + "&hideVcode=1", true);
                            }
                        }
                    }
                }
                else
                {
                    // This path runs when no usable cookies exist. It repeats the email-link login
                    // above with its own alert texts.
                    tbUser.Text = "anonymous";
                    //邮箱点击登录
                    if (!string.IsNullOrEmpty(u) && !string.IsNullOrEmpty(pw))
                    {
                        Users _User = new Users();
                        p = _User.GetLoginPasswordByEmailAndPasswordAndHours(u, HttpContext.Current.Server.UrlDecode(pw));
                        if (p == null)
                        {
                            Response.Write("<script type=\"text/javascript\">alert('无效的url');</script>");
                        }
                        else
                        {
                            memberService = new Memberships();
                            MembershipUser user = memberService.Login(u, p);
                            if (user == null)
                            {
                                Response.Write("<script type=\"text/javascript\">alert('无效的谅解');</script>");
                                return;
                            }
                            else
                            {
                                memberAct = SetSession_Member(u);
                                Response.Cookies["U"].Value = u;
                                Response.Cookies["PW"].Value = p;
                                Response.Cookies["PW"].HttpOnly = true;
                                Response.Cookies["U"].Expires = DateTime.Now.AddDays(7);
                                Response.Cookies["PW"].Expires = DateTime.Now.AddDays(7);
                                FormsAuthentication.RedirectFromLoginPage(memberAct.Member.LoginID, RememberMe.Checked);
                                Response.Redirect("~/memberDetail.aspx", true);
                            }
                        }
                    }
                }
            }
            else //(IsPostBack)
            {
                // A missing form value counts as empty. If the drop-down's selected value differs
                // from the posted one (ignoring case and surrounding spaces), ClearValue resets
                // the remembered login and ends the session.
                if (ddlUsers.SelectedValue.ToLower() != (Request.Form["ddlUsers"] ?? "").Trim().ToLower())
                {
                    ClearValue();
                }
            }

        }
        /// <summary>
        /// Handler wired to the page's login control. It only forwards to toLoginClient.
        /// </summary>
        protected void toLogin(object sender, EventArgs e)
        {
            toLoginClient();
        }

        /// <summary>
        /// Per-request fields that toLoginClient fills. user is assigned only in the credentials
        /// branch, so in the order branch it stays null.
        /// </summary>
        Members mMembers;
        MembersPersonal mMembersPersonal;
        MembersCompany mMembersCompany;
        MembershipUser user;

        public void toLoginClient()
        {
            MembersAct memberAct;

            // Postbacks raised by any other control return at once. Only a postback whose
            // __EVENTTARGET is box_OkButton continues.
            if (Request.Form["__EVENTTARGET"] != "box_OkButton")
            {
                return;
            }

            memberService = new Memberships();

            //判断验证码是否正确。
            if (divVcode.Style["display"] == "block" && (Session["CheckCode"] == null || tbVcode.Text.ToUpper() != Session["CheckCode"].ToString().ToUpper()))
            {
                //结束当前脚本运行。
                alertScript("验证码不正确，请重新输入。");
                return;
            }
            if (!string.IsNullOrEmpty(tbUser.Text) && !string.IsNullOrEmpty(tbPassword.Text))
            {
                user = memberService.Login(tbUser.Text, tbPassword.Text);
                // SetSession_Member runs whether or not Login returned a user.
                memberAct = SetSession_Member(tbUser.Text);
            }
            else if (Session["orderNo"] != null && Session["orderNo"].ToString() != "")
            {
                // With a pending order number, a non-empty toOrderVerify form field sets Session
                // T. This branch does not assign user, so execution then reaches the error alert
                // below.
                if (!string.IsNullOrEmpty(Request.Params["ctl00$toOrderVerify"]))
                {
                    Session["T"] = "1";
                }
            }
            else
            {
                alertScript("用户名或密码错误，请检测后重新输入。");
                return;
            }

            //正常用户登陆。
            if (user != null)
            {
                // Starts from the member object already in Session and overwrites the listed
                // fields. The download time is pushed back by the configured number of days.
                mMembers = new Members(Session["memberInfo"])
                {
                    Email = tbUser.Text,
                    LastModified = (DateTime)user.LastActivityDate,  //上次往这里显示的是活动日期,可能显得混乱,还是显示最近的登录时间好一点.
                    DownLoadFlag = 0,
                    LastDownLoadTime = DateTime.Now.AddDays(-WorkingDaysAndDueDate.GetCookieHourOrMinute(HoursType.日, 1)), //为了当天能够更新
                    IfRest = 0
                };

                mMembersPersonal = new MembersPersonal(Session["MembersPersonal"])
                {
                    LastLoginTime = (DateTime)user.LastLoginDate
                };

                // The member saved by UpdateMembersAndSendLogindate replaces the session copy.
                // Session Password is taken from the object built here, before mMembers is swapped
                // for the stored one.
                Session["memberInfo"] = memberService.UpdateMembersAndSendLogindate(mMembers);
                Session["Password"] = mMembers.LoginPassword;
                mMembers = (Members)Session["memberInfo"];

                IS.SaveFormsAuthenticationCookies(tbUser.Text, user.UserName, RememberMe.Checked);

                //获取mUserAct
                MembersAct act = new MembersAct(tbUser.Text, HttpContext.Current.Request.UserHostAddress);
                // Records the login name and the client's address in Session for later pages.
                Session["MembersAct"] = act;

                // Issues the forms authentication ticket, persistent when RememberMe is checked,
                // and redirects the browser.
                FormsAuthentication.RedirectFromLoginPage(tbUser.Text, RememberMe.Checked);

            }            
            else
            {
                alertScript("用户名或密码错误，请检测后重新输入。");
                return;
            }
         
           


        }



        private void ClearValue()
        {
            // Blanks the U cookie and the pre-filled password, then Session.Abandon ends the
            // session at the close of this request.
            Response.Cookies["U"].Value = "";
            tbPassword.Attributes.Clear();
            Session.Abandon();
        }
        protected void ResetPwdRecovery(object sender, EventArgs e)
        {
            // Undoes what a completed reset sets: the step marker goes, and both wizard steps
            // allow going back again.
            ViewState.Remove("ResetStep");
            WizardStep1.AllowReturn = true;
            WizardStep2.AllowReturn = true;
        }


        /// <summary>
        /// The wizard handler for moving forward. Setting e.Cancel keeps the wizard on the current
        /// step after an alert.
        /// </summary>
        protected void nextStep(object sender, WizardNavigationEventArgs e)
        {
            if (e.CurrentStepIndex == 0)
            {
                tbAnswer.Text = "";
                // Step 1 is processed below only when this marker shows that step 0 succeeded.
                ViewState["ResetStep"] = "step1";

                Users mUser = new Users();

                if ((tbUserName.Text.Trim().Length == 0))
                {
                    alertScript("请输入您的用户名");
                    e.Cancel = true;
                    return;
                }
                // GetUserName returns null for an unknown name. Otherwise the same lookup also
                // supplies the security question.
                if ((mUser.GetUserName(tbUserName.Text) == null))
                {
                    alertScript("无效的用户名");
                    e.Cancel = true;
                    return;
                }
                question.Text = mUser.GetUserName(tbUserName.Text).Question;

            }
            else if (e.CurrentStepIndex == 1 && ViewState["ResetStep"].ToString() == "step1")
            {
                Users mUser = new Users();
                Members mMember = new Members(mUser.GetUserName(tbUserName.Text).Email);

                // Both answers are trimmed and compared with case kept, so 'Blue' and 'blue' do
                // not match.
                if (tbAnswer.Text.Trim() != mUser.GetUserName(tbUserName.Text).Answer.Trim())
                {
                    alertScript("密码回答不正确，请重新输入。");
                    e.Cancel = true;
                    return;
                }
                HtmlFillter h = new HtmlFillter();

                // The stored password is passed through HtmlFillter.ConvertTo and then decrypted.
                // ModifyPassword receives it in that plain form.
                mMember.LoginPassword = CryptoPwd.Decrypt(h.ConvertTo(mMember.LoginPassword));
                string Password = "";
                // The generator gets 5 or 7 when Comment equals one of the two named values, and 6
                // otherwise. ModifyPassword returns the new password that is emailed below.
                if (mUser.GetUserName(tbUserName.Text).Comment == "法律事务所")
                {
                    Password = mUser.GetUserName(tbUserName.Text).ModifyPassword(mMember.LoginPassword, SecurityHelper.GeneratPasswordByUpLowLetterNoNum(5));
                }
                else if (mUser.GetUserName(tbUserName.Text).Comment == "鉴定所")
                {
                    Password = mUser.GetUserName(tbUserName.Text).ModifyPassword(mMember.LoginPassword, SecurityHelper.GeneratPasswordByUpLowLetterNoNum(7));
                }
                else
                {
                    Password = mUser.GetUserName(tbUserName.Text).ModifyPassword(mMember.LoginPassword, SecurityHelper.GeneratPasswordByUpLowLetterNoNum(6));
                }

                mMember.LoginPassword = CryptoPwd.Encrypt(Password);

                string txtEmail, txtBody, strEmailServicePasssword;

                //from email
                strEmailServicePasssword = CryptoPwd.Decrypt("<ENCRYPTED_SMTP_PASSWORD>");
                System.Web.Mail.MailMessage msg = new System.Web.Mail.MailMessage();
                msg.From = "administrator@mail.example";
                msg.To = mMember.Email;
                msg.Subject = "【示例平台】新密码发送";
                // {0} becomes the member's login id and {1} the new password, shown in red in the
                // HTML body.
                txtEmail = string.Format(@"    尊敬的会员{0}:<br>
&nbsp;&nbsp;&nbsp;&nbsp;感谢您使用示例平台. 请您的新登录用密码为<font color=""red"">{1}</font>.
请妥善保存您的密码，保护您账户的安全。", mMember.LoginId, Password);
                //换行符
                txtBody = txtEmail + "<br>-----------------------------------------<br><br>";
                txtBody += @"活动积分将于您每日去第一次登陆时进行返赠. 签到后将会有相应的积分奖励呦! 重要活动期间特送可兑换抵用券(目前是100活动积分兑换1张5折优惠券)的积分.<br><br>
示例公司<br>
全国：400-000-0000<br>
北京：010-00000000 010-00000001<br>
上海：021-00000000 021-00000001<br>
service@mail.example";

                msg.BodyFormat = System.Web.Mail.MailFormat.Html;
                msg.Body = txtBody;
                msg.Priority = System.Web.Mail.MailPriority.High;

                // CDO settings: port 25, sendusing 2 (send over the network) and smtpauthenticate
                // 1 (basic authentication with the user name and password that follow).
                msg.Fields.Clear();
                msg.Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpserverport", "25");
                msg.Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendusing", 2);
                msg.Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpauthenticate", 1);
                msg.Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendusername", "administrator@mail.example");
                msg.Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendpassword", strEmailServicePasssword);

                try
                {
                    // SmtpServer is a static property, so this setting applies to every later send
                    // in the process.
                    System.Web.Mail.SmtpMail.SmtpServer = "smtp.mxhichina.com";
                    System.Web.Mail.SmtpMail.Send(msg);
                    // These steps run only after Send succeeds. They sign the user out, block
                    // going back and jump to the final wizard step, index 2.
                    Session.Clear();
                    FormsAuthentication.SignOut();
                    Session["ResetStep"] = "step3";
                    WizardStep1.AllowReturn = false;
                    WizardStep2.AllowReturn = false;
                    PwdRecovery.ActiveStepIndex = 2;

                }
                catch (Exception ex)
                {
                    // Rethrows the send failure. The wizard does not advance and the request ends
                    // in an error.
                    throw ex;

                }


            }
        }


    }
}
