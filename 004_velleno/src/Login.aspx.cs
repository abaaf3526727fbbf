/*
 * Code-behind for a login page that signs users in by name and password, by SMS code, or through
 * Weixin or Feishu QR panels, and also runs password recovery, forced password change and an admin
 * layout editor. Page_Load configures the form from Sys settings and calls AddOtherLogin on every
 * request, because that method creates the extra login panels and the SMS button that LoginBySms
 * and the partial postbacks depend on. After a password check, toLogin either sets the Forms auth
 * cookie or passes the user to the change-password popup. It hands over the user name in ViewState
 * and the old password in Session, and ChangePwd reads both back. nextStep drives the recovery
 * wizard, and SendPassword chooses SMS, mail or both to deliver the reset password. DoSave lets a
 * SysAdmin persist layout choices back into Sys.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.Security;
using velleno.Model;

namespace velleno
{

    public partial class Login : MyPage
    {
        /// <summary>
        /// Runs the first-render setup only when the request is not a postback, but some steps run
        /// on every request. AddOtherLogin and the async postback registrations must be repeated on
        /// each request so that the dynamic controls and their events exist again.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            // Layout (edit) mode needs all four conditions: a mode=edit query value, an
            // authenticated request, SysAdmin power and a non-mobile client. Otherwise the page
            // renders as a normal login form.
            bool isLayoutMode = Request["mode"] == "edit" && Request.IsAuthenticated && ui.My.RolePower.SysAdmin && !IsMobile;

            if (!IsPostBack)
            {
                // The skip element appears only when returnUrl is OrderVerify.aspx, compared
                // without regard to case.
                skip.Visible = string.Equals("OrderVerify.aspx", Request["returnUrl"], StringComparison.OrdinalIgnoreCase);
                // Without DenyAnonymous, the box gets a guest-access button that sends the top
                // window to default.aspx.
                if (!Sys.DenyAnonymous)
                {
                    box.CustomButtonA_Text = "游客访问";
                    box.CustomButtonA_OnClick = "getTop().location=\"default.aspx\";";
                }

                hlReg.Visible = Sys.EnableUserReg;
                // Leaving the name box or choosing a name from the list moves focus to the
                // password box on the client.
                tbUser.Attributes["onblur"] = ddlUsers.Attributes["onchange"] = "$f('" + tbPassword.ClientID + "').focus();";

                // The login mode decides between a free-text name box and a drop-down of user
                // names. The two are kept mutually exclusive.
                tbUser.Visible = Sys.LoginMode == LoginMode.InputName;
                divVcode.Visible = Sys.UseLoginVerifyCode;

                ddlUsers.Visible = !tbUser.Visible;
                if (ddlUsers.Visible)
                {
                    // The drop-down is filled only when there are at most 100 users. With 101 or
                    // more it falls back to the text box, so a long list is never rendered.
                    if (Users.getUserCount() <= 100)
                    {
                        ddlUsers.DataSource = Users.getUserNames(100).Keys;
                        ddlUsers.DataBind();
                        if (!hlReg.Visible)
                            ddlUsers.Attributes["class"] = "wider";
                    }
                    else
                    {
                        // This override makes the page use the text box even though the configured
                        // mode is SelectName. DoSave refuses to save that mode when there are more
                        // than 100 users.
                        tbUser.Visible = true;
                        ddlUsers.Visible = false;
                    }
                }

                if (Sys.EnRealName)
                    tbUser.ToolTip = "输入用户名/实名/手机/邮箱";

                // The forgot-password link and the recovery popup are shown only when password
                // recovery is enabled.
                ui.SetVisible(Sys.EnPasswordRecovery, forgetPwd, this.pop);

                // The help popup runs automatically only for local requests, and only while the
                // WelcomeShown app setting is not "true".
                if (Util.IsLocalRequest(Request) && !string.Equals(ConfigurationManager.AppSettings["WelcomeShown"], "true", StringComparison.OrdinalIgnoreCase))
                    box.RegisterScript("ShowPopHelp('login',0);");

                box.Title = Sys.FullName;

                // In edit mode the editor scripts are injected and the side and bottom boxes
                // become contenteditable. The option controls are loaded from the current Sys
                // values so that the admin edits the saved state.
                if (isLayoutMode)
                {
                    Header.Controls.Add(new LiteralControl("<script src='ckeditor/ckeditor.js'></script><script src='Ckeditor/Ckfinder/ckfinder.js'></script>"));

                    lbox.Attributes["contenteditable"] = "true";
                    bbox.Attributes["contenteditable"] = "true";
                    lbox.InnerHtml = Sys.LoginLayout.SideHtml;
                    bbox.InnerHtml = Sys.LoginLayout.BottomHtml;
                    Util.TrySetListValue(rblTheme, Sys.LoginLayout.Theme);
                    Util.TrySetListValue(rblInput, Sys.LoginMode.ToString());
                    cbVcode.Checked = Sys.UseLoginVerifyCode;

                    this.wxLogin.Checked = Sys.WeixinLogin;
                    this.fsLogin.Checked = Sys.FeishuLogin;
                    this.smsLogin.Checked = Sys.SmsLogin;

                    velleno.Model.QyApp app = Sys.Weixin.getDefaultQyApp();
                    velleno.Model.FeishuApp fsapp = Sys.Feishu.getDefaultApp();
                    // These flags only hide the option checkboxes for channels that cannot work,
                    // such as missing app config, an empty InternetUrl or an SMS account with no
                    // UserID. AddOtherLogin applies its own, stricter Weixin check.
                    bool enWx = Sys.Weixin.Enabled && app != null && !string.IsNullOrEmpty(Sys.InternetUrl);
                    bool enFs = Sys.Feishu.Enabled && fsapp != null && !string.IsNullOrEmpty(Sys.InternetUrl);
                    bool enSms = Sys.SmsSetting.Enabled && !string.IsNullOrEmpty(Sys.SmsSetting.UserID);
                    if (!enWx) wxLogin.CssClass = "hide";
                    if (!enFs) fsLogin.CssClass = "hide";
                    if (!enSms) smsLogin.CssClass = "hide";

                    box.OnClientUpdated = "initEditor();";

                    // The base URL comes from the full login.aspx URL with "login.aspx" trimmed
                    // off the end. The client script presumably builds per-way login links from
                    // it.
                    rblWays.Attributes["baseurl"] = Util.TrimEnd(Comm.getFullUrl("login.aspx", true), "login.aspx");
                }
                else
                {
                    // In normal mode the save button and the editing toolbar are hidden. Because
                    // btnDo is then invisible, it is not registered for async postback further
                    // down.
                    btnDo.Visible = false;
                    tbox.Visible = false;
                    if (Sys.IsDemo)
                    {
                        lbox.InnerHtml = "<h1 style='color:#e6f0ff'>当全世界都在说放弃的时候，</h1><h1 style='font-weight:400'>轻轻的对自己说一句：</h1><h1 style='font-weight:400'>再试一次！</h1><br /><br /><h2 style='color:#ccc;font-weight:400'>ps：如果你忘记了密码，那就别试了^_^</h2>";
                        bbox.InnerHtml = "<a href='http://beian.miit.gov.cn' target='_blank'>渝ICP备00000000号-1</a>";
                    }
                    else
                    {
                        // Empty configured HTML hides its box completely instead of rendering an
                        // empty block.
                        if (string.IsNullOrEmpty(Sys.LoginLayout.SideHtml))
                            lbox.Visible = false;
                        else
                            lbox.InnerHtml = Sys.LoginLayout.SideHtml;

                        if (string.IsNullOrEmpty(Sys.LoginLayout.BottomHtml))
                            bbox.Visible = false;
                        else
                            bbox.InnerHtml = Sys.LoginLayout.BottomHtml;
                    }
                }
                // The link-maker anchor and the linker popup are visible only in layout mode.
                ui.SetVisible(isLayoutMode, aMakeLink, linker);
                AddOtherLogin(isLayoutMode);
            }
            else
            {
                // On postbacks the dynamic panels are rebuilt before event handling. Without this,
                // LoginBySms could not find tbPhone and tbSmsCode, and the SMS button's
                // ServerClick would never fire.
                AddOtherLogin(isLayoutMode);
                ui.ChangePasswordByFiles();
            }
            // resetPwdRecovery is always registered for async postback. btnDo is registered only
            // when the page is in layout mode.
            if (btnDo.Visible)
                s1.RegisterAsyncPostBackControl(btnDo);
            s1.RegisterAsyncPostBackControl(resetPwdRecovery);
        }

        /// <summary>
        /// Builds the floating QR and SMS login panels plus their icons inside the box's "more"
        /// container. The container is cleared first, so calling this on every request rebuilds the
        /// panels without duplicating them.
        /// </summary>
        private void AddOtherLogin(bool isLayoutMode)
        {
            velleno.Model.QyApp app = Sys.Weixin.getDefaultQyApp();
            velleno.Model.FeishuApp fsapp = Sys.Feishu.getDefaultApp();
            // Weixin QR login also requires a non-mobile client and an app whose type is not Work.
            // Feishu needs only to be enabled and to have a default app.
            bool enWx = Sys.Weixin.Enabled && !IsMobile && app != null && app.Type != WeixinAppType.Work && !string.IsNullOrEmpty(Sys.InternetUrl);
            bool enSms = Sys.SmsSetting.Enabled && !string.IsNullOrEmpty(Sys.SmsSetting.UserID);
            bool enFs = Sys.Feishu.Enabled && fsapp != null;
            // In normal mode each channel also needs its admin toggle. In layout mode the toggles
            // are ignored so every usable channel can be previewed, and the radio items for
            // channels that cannot work are disabled.
            if (!isLayoutMode)
            {
                enWx = enWx && Sys.WeixinLogin;
                enSms = enSms && Sys.SmsLogin;
                enFs = enFs && Sys.FeishuLogin;
            }
            else
            {
                ListItem item = rblWays.Items.FindByValue("sms");
                if (item != null)
                    item.Enabled = enSms;
                item = rblWays.Items.FindByValue("weixin");
                if (item != null)
                    item.Enabled = enWx;
                item = rblWays.Items.FindByValue("feishu");
                if (item != null)
                    item.Enabled = enFs;
            }

            // Nothing is added to the container when no channel is usable. In that case the
            // existing "more" contents are also left as they are.
            if (enWx || enSms || enFs)
            {
                bool showSms = false;
                bool showWx = false;
                bool showFs = false;
                if (!isLayoutMode)
                {
                    // An explicit way query value takes priority over the DefaultLoginWay app
                    // setting. For example, ?way=SMS opens the SMS panel regardless of the
                    // setting. In layout mode no panel starts open.
                    string way = Request["way"];
                    if (string.IsNullOrEmpty(way))
                    {
                        string defaultWay = ConfigurationManager.AppSettings["DefaultLoginWay"];
                        showSms = string.Equals(defaultWay, "sms", StringComparison.OrdinalIgnoreCase);
                        showWx = string.Equals(defaultWay, "weixin", StringComparison.OrdinalIgnoreCase);
                        showFs = string.Equals(defaultWay, "feishu", StringComparison.OrdinalIgnoreCase);
                    }
                    else
                    {
                        showSms = "sms".Equals(way, StringComparison.OrdinalIgnoreCase);
                        showWx = "weixin".Equals(way, StringComparison.OrdinalIgnoreCase);
                        showFs = "feishu".Equals(way, StringComparison.OrdinalIgnoreCase);
                    }
                }

                // This direct cast assumes the box template contains a "more" element rendered as
                // an HtmlGenericControl.
                HtmlGenericControl moreCtrl = (HtmlGenericControl)box.FindControl("more");
                moreCtrl.Controls.Clear();

                if (enWx)
                {
                    HtmlGenericControl divWxQr = new HtmlGenericControl("div");
                    divWxQr.ID = "wxqr";
                    moreCtrl.Controls.Add(divWxQr);
                    divWxQr.Attributes["class"] = "floatdiv " + app.Type.ToString().ToLower();
                    string redirectUri = Server.UrlEncode(Comm.getFullUrl(ui.getReturnUrl(), true));
                    // Service-type apps get an agentid in the client args, while other types get
                    // scope snsapi_login. Both pass the app ID as the OAuth state and the
                    // URL-encoded return URL as redirect_uri.
                    if (app.Type == WeixinAppType.Service)
                        divWxQr.Attributes["args"] = Util.ToJson(new { divId = divWxQr.ClientID, appid = app.CorpID, agentid = app.AgentID.ToString(), redirect_uri = redirectUri, state = app.ID }, false);
                    else
                        divWxQr.Attributes["args"] = Util.ToJson(new { divId = divWxQr.ClientID, appid = app.CorpID, redirect_uri = redirectUri, scope = "snsapi_login", state = app.ID }, false);

                    // In layout mode, a channel whose admin toggle is off keeps its icon but adds
                    // the hide class. The client editor can then toggle the icon without a
                    // postback.
                    moreCtrl.Controls.Add(new LiteralControl("<i class=\"f-weixin" + (isLayoutMode && !Sys.WeixinLogin ? " hide" : "") + "\" id=\"iconWx\" title=\"微信扫码登录\" onclick=\"showFloatLogin('" + divWxQr.ClientID + "');\"></i>"));
                    if (showWx)
                        divWxQr.Style["display"] = "block";
                }

                if (enFs)
                {
                    fsjs.Visible = true;
                    HtmlGenericControl divFsQr = new HtmlGenericControl("div");
                    divFsQr.ID = "fsqr";
                    moreCtrl.Controls.Add(divFsQr);
                    divFsQr.Attributes["class"] = "floatdiv";
                    string redirectUri = Comm.getFullUrl(ui.getReturnUrl(), true);
                    // The Feishu authorize URL is built with the app ID as client_id, the encoded
                    // return URL as redirect_uri and the app ID as state. It is stored on the div
                    // for the client to load.
                    string s = string.Format("https://passport.feishu.cn/suite/passport/oauth/authorize?client_id={0}&redirect_uri={1}&response_type=code&state={2}", fsapp.AppID, Server.UrlEncode(redirectUri), fsapp.ID);
                    divFsQr.Attributes["url"] = s;

                    moreCtrl.Controls.Add(new LiteralControl("<i class=\"f-feishu" + (isLayoutMode && !Sys.FeishuLogin ? " hide" : "") + "\" id=\"iconFs\" title=\"飞书扫码登录\" onclick=\"showFloatLogin('" + divFsQr.ClientID + "');\"></i>"));
                    if (showFs)
                    {
                        // On mobile a requested Feishu login skips the QR panel entirely.
                        // Response.Redirect ends the response here, so the remaining panels are
                        // not built.
                        if (this.IsMobile)
                        {
                            Response.Redirect(s);
                        }
                        else
                        {
                            divFsQr.Style["display"] = "block";
                        }
                    }
                }

                if (enSms)
                {
                    HtmlGenericControl div = new HtmlGenericControl("div");
                    div.ID = "smsvcode";
                    moreCtrl.Controls.Add(div);
                    div.Attributes["class"] = "floatdiv sms center";

                    HtmlGenericControl labSms = new HtmlGenericControl("div");
                    labSms.Attributes["class"] = "smsTitle";
                    labSms.InnerText = "短信验证登录";
                    div.Controls.Add(labSms);

                    var tbPhone = new HtmlInputText();
                    tbPhone.ID = "tbPhone";

                    tbPhone.Attributes["placeholder"] = "手机号";
                    tbPhone.Attributes["onkeydown"] = "return enterTo(event,\"box_btnSmsLogin\");";
                    tbPhone.MaxLength = 11;
                    tbPhone.Style["background-color"] = "transparent !important";
                    div.Controls.Add(tbPhone);

                    HtmlGenericControl divSmsCode = new HtmlGenericControl("div");
                    divSmsCode.ID = "divSmsCode";
                    div.Controls.Add(divSmsCode);

                    var tbSmsCode = new HtmlInputText();
                    tbSmsCode.ID = "tbSmsCode";
                    tbSmsCode.Attributes["placeholder"] = "验证码";
                    tbSmsCode.Attributes["onkeydown"] = "return enterTo(event,\"box_btnSmsLogin\");";
                    divSmsCode.Controls.Add(tbSmsCode);

                    divSmsCode.Controls.Add(new LiteralControl("<a href='#' id='aSms' onclick='return sendSmsCode();'>获取验证码</a>"));

                    // The agreement checkbox is offered only when self-registration is on and
                    // agreement.htm exists in the app path. LoginBySms checks the same two
                    // conditions.
                    if (Sys.EnableUserReg && System.IO.File.Exists(Sys.AppPath + "agreement.htm"))
                        div.Controls.Add(new LiteralControl("<div id=\"divAgree\" class=\"middle\"><input type=\"checkbox\" id=\"cbAgree\" /><label for=\"cbAgree\" id=\"lAgree\">我是新用户, 同意</label><a href=\"agreement.htm\" class=\"base\" onclick=\"return toPopup(this.href); \">用户协议</a></div>"));

                    var lbtnSmsLogin = new HtmlButton();
                    lbtnSmsLogin.Attributes["type"] = "button";
                    lbtnSmsLogin.Attributes["class"] = "btn sec";
                    lbtnSmsLogin.ID = "btnSmsLogin";
                    lbtnSmsLogin.InnerText = Sys.EnableUserReg ? "注册 / 登录" : "立即登录";
                    lbtnSmsLogin.Attributes["onclick"] = "return loginBySms();";
                    // The ServerClick handler is attached on every request, which lets the handler
                    // run when this dynamically created button posts back.
                    lbtnSmsLogin.ServerClick += LoginBySms;
                    s1.RegisterAsyncPostBackControl(lbtnSmsLogin);

                    div.Controls.Add(lbtnSmsLogin);

                    moreCtrl.Controls.Add(new LiteralControl("<i class=\"f-shouji" + (isLayoutMode && !Sys.SmsLogin ? " hide" : "") + "\" id=\"iconSms\" title=\"短信验证登录\" onclick=\"showFloatLogin('" + div.ClientID + "');\"></i>"));

                    if (showSms)
                        div.Style["display"] = "block";
                }

                HtmlGenericControl iClose = new HtmlGenericControl("div");
                iClose.Attributes["class"] = "f-close floatx";
                iClose.Attributes["title"] = "关闭";
                iClose.Attributes["onclick"] = "closeFloatLogin();";
                // The close button starts visible only when some panel was opened by the way or
                // DefaultLoginWay choice.
                if (showSms || showWx || showFs)
                    iClose.Style["display"] = "block";
                moreCtrl.Controls.Add(iClose);
            }
        }


        /// <summary>
        /// Validates a phone and SMS code pair against the Session store. On success it logs in or
        /// auto-registers the user. Every failure path, including a missing store, ends in the same
        /// "code incorrect" exception.
        /// </summary>
        protected void LoginBySms(object sender, EventArgs e)
        {
            // The Session store maps each phone to its issued codes, and each code to the time it
            // was issued. The sending side is not part of this page.
            var vcodes = (Dictionary<string, Dictionary<string, DateTime>>)Session["SmsVcode"];
            if (vcodes != null)
            {
                var tbSmsCode = (HtmlInputText)box.FindControl("tbSmsCode");
                var tbPhone = (HtmlInputText)box.FindControl("tbPhone");
                var phone = tbPhone.Value;
                var code = tbSmsCode.Value;
                Dictionary<string, DateTime> codeDic;
                DateTime dt;
                // A match requires both the exact phone string and the exact code string.
                if (vcodes.TryGetValue(phone, out codeDic) && codeDic.TryGetValue(code, out dt))
                {
                    // A code is accepted for 10 minutes after it was issued. For example, a code
                    // issued at 10:00 passes at 10:09 and fails at 10:11.
                    if (dt > DateTime.Now.AddMinutes(-10))
                    {
                        var userName = Users.getUserByPhone(phone);
                        if (string.IsNullOrEmpty(userName))
                        {
                            // When no user has this phone, registration must be enabled. If
                            // agreement.htm exists, the post argument must also be "true", which
                            // signals that the agreement box was ticked.
                            if (!Sys.EnableUserReg)
                                throw new Exception("该手机号未在系统中注册！");

                            if (System.IO.File.Exists(Sys.AppPath + "agreement.htm"))
                            {
                                var agree = Request.Form[postEventArgumentID];
                                if (agree != "true")
                                    throw new Exception("该手机号尚未注册，如需注册请勾选\"同意用户协议\"！");
                            }

                            // The new account is named after the phone number. If that name is
                            // already taken, random "U" plus five-character names are tried until
                            // one is free.
                            userName = phone;
                            while (Users.ExistName(userName))
                                userName = "U" + Util.RanCode(5);
                            Users.CreateInitUser(userName, 0, null);
                        }

                        // The SMS login cookie is never persistent; RememberMe is not consulted
                        // here.
                        FormsAuthentication.SetAuthCookie(userName, false);
                        bool noBar = (Session["nobar"] as string) == "1";
                        ScriptManager.RegisterStartupScript(this, GetType(), "redirect", "returnTo('" + ui.getReturnUrl() + "', " + noBar.ToString().ToLower() + ");", true);

                        // The redirect script is registered before Session.RemoveAll. This is why
                        // noBar is read from Session first.
                        Session.RemoveAll();
                        ui.UserLogined(userName, "通过短信验证登录…");
                        Users.AddSmsVerifyLog(userName, phone);
                        return;
                    }
                }
            }
            // Reached when there is no code store, no entry for the phone or code, or the code has
            // expired.
            throw new Exception("短信验证码不正确！");
        }

        /// <summary>
        /// Handles the password login. It checks the verify code, resolves the typed identity to a
        /// user name, validates it, and then either signs in or diverts to the forced password
        /// change.
        /// </summary>
        protected void toLogin(object sender, EventArgs e)
        {
            // A missing Session code counts as a mismatch, so the login fails whenever the verify
            // code is on and no code is stored. The comparison ignores case and surrounding spaces
            // of the input.
            if (Sys.UseLoginVerifyCode && !tbVcode.Text.Trim().Equals((string)Session["vcode"], StringComparison.OrdinalIgnoreCase))
            {
                showError("验证码错误！"); return;
            }

            bool useTb = tbUser.Visible;
            string u = useTb ? tbUser.Text.Trim() : ddlUsers.SelectedValue;
            string p = tbPassword.Text;
            if (u == "" || p == "") throw new Exception("必须输入用户名和密码！");

            // Phone or email matching applies only to the free-text box, never to a name picked
            // from the list. The phone or email lookup result is combined with Users.getUserName
            // on the raw input through Util.NoneAs.
            bool isPhone = useTb && Regs.mobilePhone.IsMatch(u), isEmail = useTb && Regs.mailAddr.IsMatch(u);
            if (isPhone) { string userName = Users.getUserByPhone(u); u = Util.NoneAs(userName, Users.getUserName(u)); }
            else if (isEmail) { string userName = Membership.GetUserNameByEmail(u); u = Util.NoneAs(userName, Users.getUserName(u)); }
            else u = Users.getUserName(u);

            // An unresolved name gets the same generic message as a wrong password.
            if (string.IsNullOrEmpty(u))
            {
                showError("用户名或密码错误！");
                return;
            }

            if (Membership.ValidateUser(u, p))
            {
                MembershipUser user = Membership.GetUser(u);
                bool isInitPwd = p == Users.getInitData(UserFields.Password);
                // 管理员重置的随机密码：备注中为其摘要（早先重置的为密码本身）
                bool isRandomPwd = p == user.Comment || Util.MD5(user.UserName + p) == user.Comment;
                // Expiry is on only when PwdExpireDays is below int.MaxValue. For example, with 90
                // days and a last change 100 days ago, 100 >= 90 makes the password expired.
                bool isExpired = ui.PwdExpireDays < int.MaxValue && System.DateTime.Now.Subtract(user.LastPasswordChangedDate).Days >= ui.PwdExpireDays;
                // Demo and developing systems and members of the public-account role are never
                // forced to change. Everyone else with an initial, random or expired password is.
                if (!Sys.IsDemo && !Sys.IsDeveloping && (isInitPwd || isRandomPwd || isExpired) && !Roles.IsUserInRole(u, ui.PublicAccountRoleName))
                {
                    // The initial-password case keeps the popup's default title. Only random or
                    // expired passwords set a specific one.
                    if (!isInitPwd)
                        pwd.Title = isRandomPwd ? "您的密码是随机密码，请修改…" : "您的密码已过期，请修改…";
                    // ChangePwd reads this user name and the old password back. Its "operation
                    // expired" error shows when the ViewState value is missing.
                    ViewState["uid"] = u;
                    Session["chgPwd"] = p;
                    box.Hide();
                    pwd.Show();
                    return;
                }

                FormsAuthentication.SetAuthCookie(u, RememberMe.Checked);
                bool noBar = (Session["nobar"] as string) == "1";
                box.RegisterScript("returnTo('" + ui.getReturnUrl() + "', " + noBar.ToString().ToLower() + ");");

                Session.RemoveAll();
                ui.UserLogined(u, "登录…");
            }
            else
            {
                string msg = "用户名或密码错误！";
                MembershipUser user = Membership.GetUser(u);
                if (user != null)
                {
                    if (!user.IsLockedOut)
                    {
                        // This hint applies only when Sys.IsAccess is on and the user is a
                        // SysAdmin. The first failure sets a Session flag. The next failure clears
                        // it and appends the Reset_<name>.txt hint, so the hint appears on every
                        // second failure.
                        if (Sys.IsAccess && Power.getRolePowerForUser(u).SysAdmin)
                        {
                            if (Session["loginTried"] != null)
                            {
                                Session["loginTried"] = null;
                                if (Util.IsLocalRequest(Request))
                                    msg += "如果您忘记了密码，请在 " + Server.MapPath("~/App_Data") + " 下放置一个名为 Reset_" + u + ".txt 的文件（其中输入不低于6位的新密码），然后用新密码登录！";
                                else
                                    msg += "如果您忘记了密码，可联系管理员在服务器上系统 App_Data 文件夹下放置一个名为 Reset_" + u + ".txt 的文件（其中输入不低于6位的新密码），然后用新密码登录！";
                            }
                            else
                                Session["loginTried"] = true;
                        }
                    }
                    else
                    {
                        //锁定到第二日解锁
                        bool today = user.LastLockoutDate.AddSeconds(3) >= DateTime.Now;
                        // When the lockout is within 3 seconds, it was caused by this attempt. The
                        // unlock time is then set to midnight at the start of the next day. For
                        // example, a lockout at 15:30 unlocks at 00:00 the following day.
                        if (today)
                        {
                            var dt = user.LastLockoutDate.AddDays(1);
                            dt = new DateTime(dt.Year, dt.Month, dt.Day);
                            Users.SetUserAutoUnlockTime(u, dt);
                        }
                        else
                        {
                            // For an older lockout, once the stored unlock time has passed, the
                            // user is unlocked and the time reset to DateTime.MaxValue. The login
                            // is then retried with the same inputs.
                            var dt = Users.getUserUnlockTime(u);
                            if (DateTime.Now > dt)
                            {
                                user.UnlockUser();
                                Users.SetUserAutoUnlockTime(u, DateTime.MaxValue);
                                // This recursion re-reads the same text boxes. It runs only once,
                                // because the account is no longer locked out on the second pass.
                                toLogin(null, null);
                                return;
                            }
                        }

                        // A locked SysAdmin is told about the Reset file. The path is shown only
                        // to local requests. Other users are pointed to an admin, or to recovery
                        // when it is enabled.
                        if (Power.getRolePowerForUser(u).SysAdmin)
                        {
                            if (Util.IsLocalRequest(Request))
                                msg = "该用户已被锁定！请在 " + Server.MapPath("~/App_Data") + " 下放置一个名为 Reset_" + u + ".txt 的文件（其中输入不低于6位的新密码），然后用新密码登录！";
                            else
                                msg = "该用户已被锁定！请联系管理员在服务器上系统 App_Data 文件夹下放置一个名为 Reset_" + u + ".txt 的文件（其中输入不低于6位的新密码），然后用新密码登录！";
                        }
                        else
                            msg = "该用户已被锁定，请联系管理员解锁" + (Sys.EnPasswordRecovery ? "，或<a href=\"#\" onclick=\"return ShowPop('pop_popup',true);\">找回密码</a>。" : "！");

                        // The auto-unlock note is added only for a lockout that has just happened.
                        if (today) msg += "明天自动解锁。";
                    }
                }
                showError(msg);
            }
        }

        /// <summary>
        /// Reports an error through a startup script. Any verify code is discarded, so the next
        /// attempt must match a newly issued one.
        /// </summary>
        private void showError(string msg)
        {
            if (Sys.UseLoginVerifyCode)
                Session.Remove("vcode");
            // The script key gets a random 3-character suffix because RegisterStartupScript
            // ignores a second script with the same type and key. Without it, several errors in
            // one response would not all show.
            ScriptManager.RegisterStartupScript(this, GetType(), "js_" + Util.RanCode(3), "showError('" + ui.ProcessMsgForJs(msg) + "');", true);
        }

        /// <summary>
        /// Handles the recovery wizard's Next button. Step 0 looks up the user and either shows the
        /// security question or resets and sends at once. Step 1 checks the answer by resetting the
        /// password with it.
        /// </summary>
        protected void nextStep(object sender, WizardNavigationEventArgs e)
        {
            TextBox tbUserName = (TextBox)PwdRecovery.FindControl("tbUserName");
            string username = tbUserName.Text.Trim();
            if (string.IsNullOrEmpty(username))
                throw new Exception("请输入要找回密码的用户名！");

            MembershipUser u = Membership.GetUser(username, false); //标记不在线就是我要找回密码。
            // Step indexes 0 and 1 are the question and answer steps. Step 2 is the result page,
            // which receives the _msg text.
            switch (e.CurrentStepIndex)
            {
                case 0:   //step1
                    if (u != null)
                    {
                        if (Membership.RequiresQuestionAndAnswer)
                        {
                            if (string.IsNullOrEmpty(u.PasswordQuestion))
                                throw new Exception("您未预设密码安全问题，无法找回密码！");
                            Literal literal = (Literal)PwdRecovery.FindControl("question");
                            literal.Text = "问题：" + u.PasswordQuestion;
                        }
                        else
                        {
                            // Without question-and-answer, the password is reset with no answer
                            // and sent. The wizard then jumps straight to step 2, skipping the
                            // answer step.
                            string pwd;
                            try { pwd = Users.ResetPassword(u, null); }
                            catch (Exception ex) { throw new Exception("重设密码失败：" + ex.Message); }
                            bool sent;
                            string sendMsg = SendPassword(u, pwd, out sent);
                            _msg.InnerHtml = sent ? sendMsg : "密码已被重置，但新密码发送失败！请联系管理员重置密码。";
                            // If delivery fails, the reset password is not shown here. The user is
                            // told to contact an admin instead.
                            PwdRecovery.ActiveStepIndex = 2;
                        }
                    }
                    else
                       throw new Exception("不存在该用户！");
                    break;
                case 1:  //step2
                    TextBox tbAnswer = (TextBox)PwdRecovery.FindControl("tbAnswer");
                    if (tbAnswer.Text == "")
                        throw new Exception("请输入密码答案！");
                    string pwd2;
                    try { pwd2 = Users.ResetPassword(u, tbAnswer.Text); }
                    catch
                    {
                        // A wrong answer on a locked account unlocks it and retries once. If the
                        // retry fails, the loop below makes one failed validation per allowed
                        // attempt, so that failure counts toward the lockout.
                        if (u.IsLockedOut)
                        {
                            u.UnlockUser();
                            try { pwd2 = Users.ResetPassword(u, tbAnswer.Text); }
                            catch
                            {
                                //重设密码时做的失败重试也计算在登录失败次数中！
                                for (int i = 0; i < Membership.MaxInvalidPasswordAttempts; i++)
                                    Membership.ValidateUser(username, "*");
                                throw new Exception("密码答案错误！");
                            }
                        }
                        else
                            throw new Exception("密码答案错误！");
                    }
                    // Unlike step 0, the message returned by SendPassword is shown whether or not
                    // delivery succeeded. On failure that message contains the new password.
                    _msg.InnerHtml = SendPassword(u, pwd2);
                    break;
            }
        }

        /// <summary>
        /// Convenience overload for callers that only need the message and not the sent flag.
        /// </summary>
        private string SendPassword(MembershipUser user, string newPassword)
        {
            bool sent;
            return SendPassword(user, newPassword, out sent);
        }

        /// <summary>
        /// Chooses the delivery channel from the PasswordFindTo app setting. SMS needs an enabled
        /// SMS account, a whole-word "sms" in the setting (or an empty setting) and a valid mobile
        /// number on the user. It returns the message from the last channel tried.
        /// </summary>
        private string SendPassword(MembershipUser user, string newPassword, out bool sent)
        {
            sent = false;
            string toPhone = null;
            string findPwdTo = ConfigurationManager.AppSettings["PasswordFindTo"];
            bool enableSms = Sys.SmsSetting.Enabled && !string.IsNullOrEmpty(Sys.SmsSetting.UserID)
                && (string.IsNullOrEmpty(findPwdTo) || Regex.IsMatch(findPwdTo, @"\bsms\b", RegexOptions.IgnoreCase));
            if (enableSms)
            {
                var extUser = Users.getUserExtInfo(user.UserName);
                if (extUser.HasValue)
                {
                    toPhone = extUser.Value.Phone;
                    if (string.IsNullOrEmpty(toPhone) || !Util.RegexValidate(Util.ValidateType.MobilePhone, toPhone, null, true))
                        enableSms = false;
                }
                else
                    enableSms = false;
            }
            // Mail is used when the setting is empty, when SMS is unusable, or when the setting
            // contains the whole word "email". For example, "sms" with a usable phone uses SMS
            // only, while "sms,email" uses both.
            bool enableMail = !(enableSms && !string.IsNullOrEmpty(findPwdTo)) || Regex.IsMatch(findPwdTo, @"\bemail\b", RegexOptions.IgnoreCase);

            string msg = "密码发送失败！您的密码已被重置为\"<span class='red'>" + newPassword + "</span>\"，请登录后及时修改。";
            if (enableSms && enableMail)
            {
                // When both channels are on, the setting's order decides which is tried first. An
                // empty setting, or one starting with "sms", tries SMS first and falls back to
                // mail; otherwise mail goes first.
                if (string.IsNullOrEmpty(findPwdTo) || findPwdTo.IndexOf("sms", StringComparison.OrdinalIgnoreCase) == 0)
                {
                    sent = SendSms(user, toPhone, newPassword, out msg);
                    if (!sent)
                        sent = SendMail(user, newPassword, out msg);
                }
                else
                {
                    sent = SendMail(user, newPassword, out msg);
                    if (!sent)
                        sent = SendSms(user, toPhone, newPassword, out msg);
                }
            }
            else if (enableSms)
                sent = SendSms(user, toPhone, newPassword, out msg);
            else if (enableMail)
                sent = SendMail(user, newPassword, out msg);

            return msg;
        }

        /// <summary>
        /// Sends the reset password by mail using the recovery template or the built-in default. A
        /// user without an email, or a failed or throwing send, returns false with a message that
        /// shows the new password.
        /// </summary>
        private bool SendMail(MembershipUser user, string newPassword, out string msg)
        {
            if (string.IsNullOrEmpty(user.Email))
            {
                msg = "您的密码已被重置为\"<span class='red'>" + newPassword + "</span>\"，请登录后及时修改。";
                return false;
            }

            string mailContent = Sys.PasswordRecoveryMailTemplet;
            if (string.IsNullOrEmpty(mailContent)) mailContent = ui.getInitFindPwdMail();
            // Placeholders take the form $name$ and are matched without regard to case. For
            // example, $UserName$ becomes the user name. Unknown placeholders are left unchanged.
            mailContent = Regex.Replace(mailContent, @"\$(?<var>\w+)\$", m =>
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
                // Values are HTML-encoded because the mail body is HTML.
                return Server.HtmlEncode(varValue);
            }, RegexOptions.IgnoreCase);

            string subject = Sys.FullName + " - 找回密码";
            var smtp = Sys.SmtpInfo;
            try
            {
                MailTask mt = new MailTask(user.Email, mailContent, subject, "找回密码", null, true, true);
                bool sent;
                mt.SendMail(out sent);
                if (sent)
                {
                    msg = "密码已发送到邮箱 " + user.Email;
                    return true;
                }
            }
            catch
            {
            }
            // Reached when the send reports not sent or throws. The exception itself is discarded.
            msg = "邮件发送失败！您的密码已被重置为\"<span class='red'>" + newPassword + "</span>\"，请登录后及时修改。";
            return false;
        }

        /// <summary>
        /// Sends the same recovery template as plain text by SMS. On success the SmsTask message is
        /// replaced with a phone confirmation; on failure or exception a message showing the new
        /// password is returned.
        /// </summary>
        private bool SendSms(MembershipUser user, string phone, string newPassword, out string msg)
        {
            string smsContent = Sys.PasswordRecoveryMailTemplet;
            if (string.IsNullOrEmpty(smsContent)) smsContent = ui.getInitFindPwdMail();
            smsContent = Regex.Replace(smsContent, @"\$(?<var>\w+)\$", m =>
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
                // No HTML encoding here, because the tags are stripped afterwards and SMS is plain
                // text.
                return varValue;
            }, RegexOptions.IgnoreCase);
            // Line breaks are removed after the tags are stripped, so the SMS is sent as a single
            // line.
            smsContent = Util.ClearHtmlTags(smsContent, false);
            smsContent = Regex.Replace(smsContent, @"\n|\r", "");

            try
            {
                var sms = new SmsTask(phone, smsContent, Sys.Identity.UserName);
                if (sms.SendSms(out msg))
                {
                    msg = "密码已发送到手机 " + phone;
                    return true;
                }
            }
            catch
            {
            }

            msg = "短信发送失败！您的密码已被重置为“<span class='red'>" + newPassword + "</span>”，请登录后及时修改。";
            return false;
        }

        /// <summary>
        /// Returns the recovery wizard to step 0 with empty inputs and refreshes the popup.
        /// </summary>
        protected void ResetPwdRecovery(object sender, EventArgs e)
        {
            PwdRecovery.ActiveStepIndex = 0;
            TextBox tbUserName = (TextBox)PwdRecovery.FindControl("tbUserName");
            tbUserName.Text = "";
            TextBox tbAnswer = (TextBox)PwdRecovery.FindControl("tbAnswer");
            tbAnswer.Text = "";
            pop.Update();
        }

        /// <summary>
        /// Completes the forced password change started in toLogin. It needs the uid from ViewState
        /// and the old password from Session, and signs the user in after a successful change.
        /// </summary>
        protected void ChangePwd(object sender, EventArgs e)
        {
            string newPassword = tbNew.Text, verify = tbVerify.Text;
            if (newPassword != verify)
                throw new Exception("两次输入的新密码不一致！");

            int len = Membership.MinRequiredPasswordLength;
            // The length must fall between the membership minimum and 128 characters. For example,
            // with a minimum of 6, "abc" is rejected.
            if (newPassword.Length < len || newPassword.Length > 128)
            {
                string errmsg = "新密码要求至少" + len + "位";
                int pm = Membership.MinRequiredNonAlphanumericCharacters;
                errmsg += pm > 0 ? "，并至少包含" + pm + "个非字母和数字的字符。" : "。";
                throw new Exception(errmsg);
            }

            // An empty uid means the ViewState was lost, or the page was reached without toLogin's
            // diversion.
            string u = ViewState["uid"] as string;
            string initpwd = Users.getInitData(UserFields.Password);
            string oldpwd = Session["chgPwd"] as string;
            if (string.IsNullOrEmpty(u))
                throw new Exception("操作已过期，请重新登录操作！");
            if (newPassword == initpwd)
                throw new Exception("您输入的密码与初始密码相同，这是不允许的！");
            // If the new password already validates, it equals the current one, so it is refused.
            if (Membership.ValidateUser(u, newPassword))
                throw new Exception("不允许使用与之前相同的密码！");

            MembershipUser user = Membership.GetUser(u);
            if (user == null)
                throw new Exception("操作已过期，请重新登录操作！");

            bool ok;
            try
            {
                // ChangePassword needs the old password saved in Session by toLogin. Any exception
                // is treated as a failed change.
                ok = user.ChangePassword(oldpwd, newPassword);
                Membership.ValidateUser(user.UserName, newPassword);
            }
            catch { ok = false; }
            if (ok)
            {
                Users.OperaLog(u, "修改密码");
                FormsAuthentication.SetAuthCookie(u, RememberMe.Checked);
                Session.RemoveAll();
                ui.UserLogined(u, "登录…");

                // Existing API tokens for the user are cleared after the password change.
                Apis.ClearToken(user.UserName);

                pwd.Title = "密码修改成功！";
                Control div = pwd.FindControl("Body");
                if (div is HtmlGenericControl) ((HtmlGenericControl)div).InnerHtml = "<p class=\"center mtop_l\">三秒后自动进入系统…</p>";
                // Redirects the parent window to the return URL after 3000 ms, matching the
                // three-second notice.
                pwd.RegisterScript("setTimeout(function(){parent.location='" + ui.getReturnUrl() + "';},3000);");
                pwd.Update();
            }
            else
            {
                string errmsg = "密码无效。";
                // The hint depends on the provider settings. With no strength regex, only the
                // non-alphanumeric count is mentioned, and only when it is above zero.
                if (string.IsNullOrEmpty(Membership.PasswordStrengthRegularExpression))
                {
                    int pm = Membership.MinRequiredNonAlphanumericCharacters;
                    if (pm > 0)
                        errmsg += "要求至少 " + pm + " 位非字母和数字的字符。";
                }
                else
                    errmsg += "请尝试包含大写/小写字母、数字和特殊字符，提高密码强度。";
                throw new Exception(errmsg);
            }
        }

        /// <summary>
        /// Saves the layout editor's options for a SysAdmin, then updates the visible controls so
        /// the change shows at once.
        /// </summary>
        protected void DoSave(object sender, EventArgs e)
        {
            if (!(Request.IsAuthenticated && ui.My.RolePower.SysAdmin))
                throw new Exception("没有权限！请以管理员身份登录后操作。");

            // The options arrive as JSON in the form field named by postEventArgumentID.
            string json = Request.Form[postEventArgumentID];
            LoginOption option = Util.ParseJson<LoginOption>(json, false);
            // Select-name mode is refused when there are more than 100 users, the same limit
            // Page_Load uses for filling the list.
            if (option.LoginMode == LoginMode.SelectName && Users.getUserCount() > 100)
                throw new Exception("当前用户数较多，只允许输入用户名登录！");
            // On a demo system only the theme value "Theme" is accepted; anything else is rejected
            // with the demo message.
            if (Sys.IsDemo && option.Theme != "Theme")
                throw new Exception("此为演示版，您的修改不会被保存！");

            // Both change flags are computed before the Sys values are overwritten, because
            // afterwards the comparison would always be equal.
            bool layoutChanged = option.LoginMode != Sys.LoginMode;
            bool enableVCodeChanged = option.UseVerifyCode != Sys.UseLoginVerifyCode;
            Sys.LoginLayout = new LoginLayout { Theme = option.Theme, SideHtml = option.SideHtml, BottomHtml = option.BottomHtml };
            Sys.LoginMode = option.LoginMode;
            Sys.UseLoginVerifyCode = option.UseVerifyCode;

            Sys.WeixinLogin = option.WeixinLogin;
            Sys.FeishuLogin = option.FeishuLogin;
            Sys.SmsLogin = option.SmsLogin;
            Sys.Save();

            // The drop-down is rebound only when the mode changes to SelectName. Otherwise the
            // existing binding stays.
            if (layoutChanged)
            {
                bool useTb = option.LoginMode == LoginMode.InputName;
                tbUser.Visible = useTb;
                ddlUsers.Visible = !useTb;
                if (ddlUsers.Visible)
                {
                    ddlUsers.DataSource = Users.getUserNames(100).Keys;
                    ddlUsers.DataBind();
                }
            }
            lbox.InnerHtml = option.SideHtml;
            bbox.InnerHtml = option.BottomHtml;
            divVcode.Visible = option.UseVerifyCode;

            // Client initialization runs again and the box refreshes only when the input mode or
            // the verify-code option changed.
            if (layoutChanged || enableVCodeChanged)
            {
                box.RegisterScript("initWxLogin();");
                box.Update();
            }
        }
    }
}
