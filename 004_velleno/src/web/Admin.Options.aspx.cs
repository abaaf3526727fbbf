/*
 * Lets a system administrator view and change the site-wide settings in Comm.Vars.
 * initEditControls fills the form from Comm.Vars on the first load. The custom links are kept in
 * ViewState between postbacks and edited by AddLink and rptLinks_cmd. saveOption validates
 * everything on a full clone and copies it into Comm.Vars only when every check passes. It does
 * the copy under a static lock, and it also rewrites web.config when anonymous access changes.
 * SmtpTest builds the same SMTP settings without saving them and sends a test mail.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using velleno.web;
using System.Net.Mail;
using velleno.Model;
using System.Net;

namespace velleno.web
{
    public partial class Admin : MyPage
    {
        protected static object objLock = new object(); //POST全局置的加锁对象
        protected void Page_Load(object sender, EventArgs e)
        {
            if(!IsPostBack)
            {
                // Non-administrators get the alert, but the code goes on to fill the form
                // regardless.
                if(!comm.UserContext.RolePower.SysAdmin)
                {
                    ToShowMsg("没有权限！", PromptType.Alert, 1);
                }
                initEditControls();
                cbEnPwdRecovery.Attributes["onclick"] = "setPwdRecovery();";
                this.eShop.Attributes["onclick"] = "setEshoplink();";
                this.sms.Attributes["onclick"] = "setSmslink();";
                cbDisPophelp.Attributes["onclick"] = "promptPophelp(this);";
                toEShopSetting.Attributes["onclick"] = "return confirm('即将转到另一页面！建议先保存当前设置。是否继续？');";
                hlsms.Attributes["onclick"] = "return confirm('即将转到另一页面！建议先保存当前设置。是否继续？');";
                // Only the first load reaches initEditControls. Postbacks skip it, so values the
                // user has typed are not overwritten by the stored settings.
                return;
            }
            // The link cells are HyperLinks created in rptLinks_Bound while data binds, so each
            // postback binds again from ViewState to show them.
            BindLinks();
        }

        protected void saveOption(object sender, EventArgs e)
        {
            // All edits go to a full clone, so any exception thrown before the lock leaves the
            // live Comm.Vars untouched.
            EnvironmentVars ev = (EnvironmentVars)Util.FullClone(Comm.Vars);
            ev.OrgName = orgName.Text.Trim();
            if(string.IsNullOrEmpty(ev.OrgName))
            {
                throw new Exception("必须输入单位名称！");
            }
            ev.SysName = sysName.Text.Trim();
            // The radio values must be LoginMode names, which initEditControls relies on when it
            // selects Comm.Vars.LoginMode.ToString().
            ev.LoginMode = (LoginMode)System.Enum.Parse(typeof(LoginMode), rblLoginMode.SelectedValue);
            ev.AllowPopHelp = !(cbDisPophelp.Checked);
            ev.DenyAnonymous = cbDenyAnons.Checked;
            ev.UseLoginVerifyCode = cbVcode.Checked;
            ev.EnableUserReg = UserReg.Checked;
            ev.AllowChangeRealNameBySelf = cbEnChange.Checked;
            ev.DefaultRole = ddlRoles.SelectedValue;
            ev.EnableEShop = this.eShop.Checked;
            ev.EnableMessage = innersms.Checked;
            ev.EnableSms = this.sms.Checked;
            ev.InfoCenterText = infoCenter.Text.Trim();
            if(ev.InfoCenterText == "")
            {
                ev.InfoCenterText = "信息中心";
            }
            ev.InfoType = ddlInfoType.SelectedValue;
            ev.AllowAdminCommentOwn = cbAdminCommentOwn.Checked;
            ev.AllowAuthorDelComment = cbAuthorDelComment.Checked;
            ev.DataCenterText = dataCenter.Text.Trim();
            if(ev.DataCenterText == "")
            {
                ev.DataCenterText = "数据中心";
            }
            ev.RootDirName = rootDir.Text.Trim();
            if(ev.RootDirName == "")
                ev.RootDirName = "目录";
            ev.EditorMode = (EditorMode)System.Enum.Parse(typeof(EditorMode), editorMode.SelectedValue);
            // Spaces and "|" are removed, and ASCII or full-width commas are trimmed from the
            // ends. For example, " jpg, png ,|" becomes "jpg,png,|", then "jpg,png,", then
            // "jpg,png".
            ev.UploadAllowedExtensions = tbAllowExts.Text.Replace(" ", "").Replace("|", "").Trim(new char[] { ',', '，' });
            // Without links in ViewState, the clone keeps the Links it already had.
            if(this.ViewState["Links"] != null)
            {
                ev.Links = (Dictionary<string, string>)this.ViewState["Links"];
            }
            ev.EnPasswordRecovery = cbEnPwdRecovery.Checked;
            ev.EnDirPower = cbEnDirPower.Checked;
            ev.PasswordRecoveryMailTemplet = ckPrMailTemplet.Text;
            // The placeholder is matched ignoring case, so "$password$" also passes.
            if(ev.EnPasswordRecovery && ev.PasswordRecoveryMailTemplet.IndexOf("$PassWord$", StringComparison.CurrentCultureIgnoreCase) == -1)
            {
                throw new Exception("允许用户找回密码，必须设置有效的找回密码邮件模板（该模板中至少应包含字符串\"$PassWord$\"）！");
            }
            ev.EnFavorites = cbFavorites.Checked;
            // -1 stores "no limit". initEditControls treats any value that is not above 0 as
            // unchecked.
            if(this.cbPhotoLimit.Checked)
            {
                if(!Util.IsNumeric(this.tbPhotoLimit.Text.Trim()))
                {
                    throw new Exception("图片尺寸限制值必须输入正整数！");
                }
                ev.PhotoLimit = int.Parse(this.tbPhotoLimit.Text);
                // Values below 1, such as 0, are rejected after parsing.
                if(ev.PhotoLimit < 1)
                {
                    throw new Exception("图片尺寸限制值必须大于1！");
                }
            }
            else
            {
                ev.PhotoLimit = -1;
            }
            // A key's presence means the field is enabled, and its value means required. Unchecked
            // fields are simply absent.
            ev.EnabledUserFields = new Dictionary<UserFields, bool>();
            if(cbAddress.Checked)
            {
                ev.EnabledUserFields.Add(UserFields.Address, cbAddress_r.Checked);
            }
            if(cbEmail.Checked)
            {
                ev.EnabledUserFields.Add(UserFields.Email, cbEmail_r.Checked);
            }
            if(cbPasswordAnswer.Checked)
            {
                ev.EnabledUserFields.Add(UserFields.PasswordAnswer, cbPasswordAnswer_r.Checked);
            }
            if(cbPasswordQuestion.Checked)
            {
                ev.EnabledUserFields.Add(UserFields.PasswordQuestion, cbPasswordQuestion_r.Checked);
            }
            if(cbPhone.Checked)
            {
                ev.EnabledUserFields.Add(UserFields.Phone, cbPhone_r.Checked);
            }
            if(cbSex.Checked)
            {
                ev.EnabledUserFields.Add(UserFields.Sex, cbSex_r.Checked);
            }
            if(cbZip.Checked)
            {
                ev.EnabledUserFields.Add(UserFields.Zip, cbZip_r.Checked);
            }
            if(cbRealName.Checked)
            {
                ev.EnabledUserFields.Add(UserFields.RealName, cbRealName_r.Checked);
            }
            // This pairing check runs after the map is filled, but it throws before the lock, so
            // nothing is saved.
            if(cbPasswordAnswer.Checked != cbPasswordQuestion.Checked)
            {
                throw new Exception("密码问题和密码答案必须成对启用或禁用！");
            }
            // Password recovery sends mail, so the e-mail field must be both enabled and required.
            if(ev.EnPasswordRecovery)
            {
                if(!cbEmail.Checked || !cbEmail_r.Checked)
                {
                    throw new Exception("设置了启用找回密码功能，则必须启用用户信息的“邮箱”字段，并将其设为必填项！");
                }
            }
            SmtpInfo si = new SmtpInfo();
            try
            {
                si.Email = this.tbFromEamil.Text.Trim();
            }
            catch
            {
                // Any exception from the Email setter is reported as an invalid sender address.
                throw new Exception("邮件发送设置错误：发件邮箱地址输入无效！");
            }
            si.DisplayName = this.tbDisplayName.Text;
            si.SmtpHost = this.tbSmtpHost.Text.Trim();
            try
            {
                // Empty or non-numeric port text fails int.Parse and is reported as an invalid
                // port.
                si.SmtpPort = int.Parse(tbSmtpPort.Text);
            }
            catch
            {
                throw new Exception("邮件发送设置错误：SMTP端口号输入无效！");
            }
            si.NeedAuthentication = this.cbNeedAuth.Checked;
            si.UserName = tbUserName.Text;
            si.PassWord = tbPassWord.Text;
            // For the developer mail account, initEditControls shows the placeholder "Password"
            // instead of the real password, so the real one is put back here rather than storing
            // the placeholder.
            if(si.Email.Equals(MailTask.DeveloperSmtp.Email, StringComparison.CurrentCultureIgnoreCase))
            {
                si.PassWord = MailTask.DeveloperSmtp.PassWord;
            }
            si.EnableSSL = cbSSL.Checked;
            ev.SmtpInfo = si;
            // Invalid SMTP settings block saving only when password recovery is on. Otherwise they
            // are saved, and the message at the end warns about them.
            if(ev.EnPasswordRecovery && !(si.IsValid))
            {
                throw new Exception("要启用找回密码功能，必须设置有效的邮件发送信息！");
            }
            lock(objLock)
            {
                // ap and rnp compare the live values with the edited ones inside the lock, before
                // the copy below overwrites them.
                bool ap = !(Comm.Vars.DenyAnonymous == ev.DenyAnonymous);
                bool rnp = !(Comm.Vars.EnRealName == ev.EnRealName);

                // Fields are copied one by one into the shared Comm.Vars rather than replacing the
                // object, and Comm.setVars is called once all are set.
                Comm.Vars.SysName = ev.SysName;
                Comm.Vars.OrgName = ev.OrgName;
                Comm.Vars.LoginMode = ev.LoginMode;
                Comm.Vars.AllowPopHelp = ev.AllowPopHelp;
                Comm.Vars.DenyAnonymous = ev.DenyAnonymous;
                Comm.Vars.UseLoginVerifyCode = ev.UseLoginVerifyCode;
                Comm.Vars.EnableUserReg = ev.EnableUserReg;
                Comm.Vars.AllowChangeRealNameBySelf = ev.AllowChangeRealNameBySelf;
                Comm.Vars.DefaultRole = ev.DefaultRole;
                Comm.Vars.EnableEShop = ev.EnableEShop;
                Comm.Vars.EnableMessage = ev.EnableMessage;
                Comm.Vars.EnableSms = ev.EnableSms;
                Comm.Vars.EditorMode = ev.EditorMode;
                Comm.Vars.UploadAllowedExtensions = ev.UploadAllowedExtensions;
                Comm.Vars.InfoCenterText = ev.InfoCenterText;
                Comm.Vars.InfoType = ev.InfoType;
                Comm.Vars.AllowAdminCommentOwn = ev.AllowAdminCommentOwn;
                Comm.Vars.AllowAuthorDelComment = ev.AllowAuthorDelComment;
                Comm.Vars.DataCenterText = ev.DataCenterText;
                Comm.Vars.RootDirName = ev.RootDirName;
                Comm.Vars.Links = ev.Links;
                Comm.Vars.EnabledUserFields = ev.EnabledUserFields;
                Comm.Vars.SmtpInfo = ev.SmtpInfo;
                Comm.Vars.EnPasswordRecovery = ev.EnPasswordRecovery;
                Comm.Vars.EnDirPower = ev.EnDirPower;
                Comm.Vars.PasswordRecoveryMailTemplet = ev.PasswordRecoveryMailTemplet;
                Comm.Vars.EnFavorites = ev.EnFavorites;
                Comm.Vars.PhotoLimit = ev.PhotoLimit;
                Comm.setVars();
                // Only a change of DenyAnonymous rewrites web.config. ASP.NET normally restarts
                // the application when that file is saved.
                if(ap)
                {
                    System.Configuration.Configuration conf = System.Web.Configuration.WebConfigurationManager.OpenWebConfiguration("~");
                    System.Web.Configuration.AnonymousIdentificationSection anis = (System.Web.Configuration.AnonymousIdentificationSection)conf.GetSection("system.web/anonymousIdentification");
                    anis.Enabled = !(ev.DenyAnonymous);
                    System.Web.Configuration.ProfileSection ps = (System.Web.Configuration.ProfileSection)conf.GetSection("system.web/profile");
                    foreach(System.Web.Configuration.ProfilePropertySettings pps in ps.PropertySettings)
                    {
                        // Each profile property follows anis.Enabled, since ASP.NET rejects a
                        // property that allows anonymous users while anonymous identification is
                        // off.
                        pps.AllowAnonymous = anis.Enabled;
                    }
                    conf.Save();
                }
                if(rnp)
                {
                    // Refreshes the current user's cached real name so the changed real-name
                    // setting applies at once.
                    comm.UserContext.RealName = UserAndRole.getRealName(User.Identity.Name);
                }
            }
            string sp = "设置已保存！";
            if(!(ev.SmtpInfo.IsValid))
            {
                sp += "但邮件发送设置无效，在需要发送邮件时将出现错误。";
            }
            string showscript = "ShowMsgPop('" + sp + "<br /><br />');";
            // The script is registered against up4, so it also runs when the save comes through
            // that panel's partial postback.
            ScriptManager.RegisterStartupScript(this.up4, this.GetType(), "prompt", showscript, true);
        }

        protected void cbChanged(object src, EventArgs e)
        {
            CheckBox cb = (CheckBox)src;
            // The "required" box shares the ID plus "_r" and the same parent. A box without such a
            // partner changes nothing here.
            CheckBox ccb = (CheckBox)cb.Parent.FindControl(cb.ID + "_r");
            if(ccb != null)
            {
                ccb.Enabled = cb.Checked;
                if(cb == cbRealName)
                {
                    this.cbEnChange.Enabled = cb.Checked;
                }
            }
        }

        protected void initEditControls()
        {
            this.orgName.Text = Comm.Vars.OrgName;
            this.sysName.Text = Comm.Vars.SysName;
            this.rblLoginMode.SelectedValue = Comm.Vars.LoginMode.ToString();
            this.cbDisPophelp.Checked = !(Comm.Vars.AllowPopHelp);
            this.cbDenyAnons.Checked = Comm.Vars.DenyAnonymous;
            this.cbVcode.Checked = Comm.Vars.UseLoginVerifyCode;
            this.eShop.Checked = Comm.Vars.EnableEShop;
            this.innersms.Checked = Comm.Vars.EnableMessage;
            this.sms.Checked = Comm.Vars.EnableSms;
            this.UserReg.Checked = Comm.Vars.EnableUserReg;
            this.cbFavorites.Checked = Comm.Vars.EnFavorites;
            // The "未设置" item with an empty value is inserted after binding, so that with no
            // default role saveOption stores "".
            this.ddlRoles.DataSource = Roles.GetAllRoles();
            this.ddlRoles.DataBind();
            this.ddlRoles.Items.Insert(0, new ListItem("未设置", ""));
            Util.TrySetListValue(this.ddlRoles, Comm.Vars.DefaultRole);
            this.editorMode.SelectedValue = Comm.Vars.EditorMode.ToString();
            this.tbAllowExts.Text = Comm.Vars.UploadAllowedExtensions;
            this.infoCenter.Text = Comm.Vars.InfoCenterText;
            this.dataCenter.Text = Comm.Vars.DataCenterText;
            this.rootDir.Text = Comm.Vars.RootDirName;
            Util.TrySetListValue(this.ddlInfoType, Comm.Vars.InfoType);
            this.cbAdminCommentOwn.Checked = Comm.Vars.AllowAdminCommentOwn;
            this.cbAuthorDelComment.Checked = Comm.Vars.AllowAuthorDelComment;
            // The links live in ViewState from here on. Adding and deleting change only that copy
            // until saveOption reads it back.
            this.ViewState["Links"] = Comm.Vars.Links;

            this.BindLinks();
            this.cbEnPwdRecovery.Checked = Comm.Vars.EnPasswordRecovery;
            this.cbEnDirPower.Checked = Comm.Vars.EnDirPower;
            ckPrMailTemplet.Text = Comm.Vars.PasswordRecoveryMailTemplet;
            // A limit of 0 or -1 both show as unchecked with an empty box.
            if(Comm.Vars.PhotoLimit > 0)
            {
                this.cbPhotoLimit.Checked = true;
                this.tbPhotoLimit.Text = Comm.Vars.PhotoLimit.ToString();
            }
            else
            {
                this.cbPhotoLimit.Checked = false;
                this.tbPhotoLimit.Text = "";
            }
            // Each user field has an "enabled" box and a "required" box. The required box is
            // enabled only while its field is, the same rule cbChanged applies later.
            cbAddress.Checked = Comm.Vars.UserFieldEnabled(UserFields.Address);
            cbAddress_r.Checked = Comm.Vars.UserFieldRequired(UserFields.Address);
            cbAddress_r.Enabled = cbAddress.Checked;
            cbEmail.Checked = Comm.Vars.UserFieldEnabled(UserFields.Email);
            cbEmail_r.Checked = Comm.Vars.UserFieldRequired(UserFields.Email);
            cbEmail_r.Enabled = cbEmail.Checked;
            cbPasswordAnswer.Checked = Comm.Vars.UserFieldEnabled(UserFields.PasswordAnswer);
            cbPasswordQuestion.Checked = Comm.Vars.UserFieldEnabled(UserFields.PasswordQuestion);
            cbPhone.Checked = Comm.Vars.UserFieldEnabled(UserFields.Phone);
            cbPhone_r.Checked = Comm.Vars.UserFieldRequired(UserFields.Phone);
            cbPhone_r.Enabled = cbPhone.Checked;
            cbSex.Checked = Comm.Vars.UserFieldEnabled(UserFields.Sex);
            cbSex_r.Checked = Comm.Vars.UserFieldRequired(UserFields.Sex);
            cbSex_r.Enabled = cbSex.Checked;
            cbZip.Checked = Comm.Vars.UserFieldEnabled(UserFields.Zip);
            cbZip_r.Checked = Comm.Vars.UserFieldRequired(UserFields.Zip);
            cbZip_r.Enabled = cbZip.Checked;
            // The real-name box comes from EnRealName rather than UserFieldEnabled, and it also
            // enables cbEnChange.
            cbRealName.Checked = Comm.Vars.EnRealName;
            cbRealName_r.Checked = Comm.Vars.UserFieldRequired(UserFields.RealName);
            cbRealName_r.Enabled = cbEnChange.Enabled = cbRealName.Checked;
            cbEnChange.Checked = Comm.Vars.AllowChangeRealNameBySelf;
            // When the membership provider demands a question and answer, both boxes are forced on
            // and locked. This keeps saveOption's pairing check satisfied.
            if(Membership.RequiresQuestionAndAnswer)
            {
                cbPasswordAnswer.Checked = true;
                cbPasswordAnswer.Enabled = false;
                cbPasswordQuestion.Checked = true;
                cbPasswordQuestion.Enabled = false;
            }
            SmtpInfo si = Comm.Vars.SmtpInfo;
            if(si != null)
            {
                tbFromEamil.Text = si.Email;
                tbDisplayName.Text = si.DisplayName;
                if(tbDisplayName.Text == "")
                {
                    tbDisplayName.Text = Comm.Vars.OrgName;
                }
                tbSmtpHost.Text = si.SmtpHost;
                tbSmtpPort.Text = si.SmtpPort.ToString();
                cbNeedAuth.Checked = si.NeedAuthentication;
                tbUserName.Text = si.UserName;
                // The value attribute is set as well, because a TextBox in password mode leaves
                // its Text out of the rendered markup.
                tbPassWord.Text = tbPassWord.Attributes["value"] = si.PassWord;
                if(si.Email.Equals(MailTask.DeveloperSmtp.Email, StringComparison.OrdinalIgnoreCase))
                {
                    tbPassWord.Text = tbPassWord.Attributes["value"] = "Password";
                }
                cbSSL.Checked = si.EnableSSL;
            }
            else
            {
                // Without stored SMTP settings, the form starts at the common SMTP port 25.
                tbSmtpPort.Text = "25";
            }
            authInfo.Visible = cbNeedAuth.Checked;
        }

        protected void cbNeedAuth_changed(object sender, EventArgs e)
        {
            authInfo.Visible = cbNeedAuth.Checked;
        }

        private void BindLinks()
        {
            Dictionary<string, string> vls = (Dictionary<string, string>)this.ViewState["Links"];
            this.rptLinks.DataSource = vls;
            this.rptLinks.DataBind();
            // The add row disappears once there are 3 links. For example, with 3 links it is
            // hidden, and after a deletion leaves 2 it shows again.
            this.linksFooter.Visible = vls.Count < 3;
        }

        protected void rptLinks_Bound(object sender, RepeaterItemEventArgs e)
        {
            // Only data rows carry a DataItem. Header and footer rows are skipped.
            if(e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                var kv = (KeyValuePair<string, string>)e.Item.DataItem;
                HtmlTableCell td = (HtmlTableCell)e.Item.FindControl("linkUrl");
                HyperLink hl = new HyperLink();
                hl.Text = Util.TrimStr(kv.Value, 20);
                hl.NavigateUrl = kv.Value;
                if(kv.Value.IndexOf("://") > 0)
                {
                    hl.Target = "_blank";
                }
                else
                {
                    hl.Target = "_self";
                }
                td.Controls.Add(hl);
                LinkButton lb1 = (LinkButton)e.Item.FindControl("lbDel");
                // The link text is the dictionary key, so it alone identifies the row to delete.
                lb1.CommandArgument = kv.Key;
            }
        }

        protected void rptLinks_cmd(object sender, RepeaterCommandEventArgs e)
        {
            if(e.CommandName == "del")
            {
                string k = (string)e.CommandArgument;
                ((Dictionary<string, string>)this.ViewState["Links"]).Remove(k);
                this.BindLinks();
            }
        }

        protected void AddLink(object sender, EventArgs e)
        {
            // The link text becomes the key, so it must be unique. The URL is the value.
            string k = this.tbText.Text.Trim();
            string v = this.tbUrl.Text.Trim();
            if(k == "" || v == "")
            {
                throw new Exception("必须输入链接的文字和URL地址！");
            }
            if(!Util.RegexValidate(Util.ValidateType.Url, v, null, true))
            {
                throw new Exception("URL地址输入无效！");
            }
            // The map is created here when ViewState holds none yet.
            if(this.ViewState["Links"] == null)
            {
                this.ViewState["Links"] = new Dictionary<string, string>();
            }
            Dictionary<string, string> vls = (Dictionary<string, string>)this.ViewState["Links"];
            if(vls.ContainsKey(k))
            {
                throw new Exception("要添加的链接文本已存在！");
            }
            vls.Add(k, v);
            // The inputs are cleared only after a successful add. Each earlier check throws first
            // and keeps what was typed.
            this.tbText.Text = "";
            this.tbUrl.Text = "";
            this.BindLinks();
        }

        protected void SmtpTest(object sender, EventArgs e)
        {
            // These steps build the SMTP settings exactly as saveOption does, including the
            // developer-account password, but the result is never stored.
            SmtpInfo si = new SmtpInfo();
            try
            {
                si.Email = this.tbFromEamil.Text.Trim();
            }
            catch
            {
                throw new Exception("邮件发送设置错误：发件邮箱地址输入无效！");
            }
            si.DisplayName = this.tbDisplayName.Text;
            si.SmtpHost = this.tbSmtpHost.Text.Trim();
            try
            {
                si.SmtpPort = int.Parse(tbSmtpPort.Text);
            }
            catch
            {
                throw new Exception("邮件发送设置错误：SMTP端口号输入无效！");
            }
            si.NeedAuthentication = this.cbNeedAuth.Checked;
            si.UserName = tbUserName.Text;
            si.PassWord = tbPassWord.Text;
            if(si.Email.Equals(MailTask.DeveloperSmtp.Email, StringComparison.CurrentCultureIgnoreCase))
            {
                si.PassWord = MailTask.DeveloperSmtp.PassWord;
            }
            si.EnableSSL = cbSSL.Checked;
            if(!(si.IsValid))
            {
                throw new Exception("设置无效！");
            }
            // Code page 936 is used for the address, subject and body.
            Encoding encoding = Encoding.GetEncoding(936);
            MailAddress addr = new MailAddress(si.Email, si.DisplayName, encoding);
            // The mail is sent from and to the same sender address, so no other mailbox is needed
            // for the test.
            using(MailMessage msg = new MailMessage(addr, addr))
            {
                msg.Subject = Comm.Vars.OrgName + Comm.Vars.SysName + "SMTP测试邮件";
                msg.IsBodyHtml = false;
                msg.BodyEncoding = encoding;
                msg.SubjectEncoding = encoding;
                msg.Body = "恭喜！您在" + Comm.Vars.OrgName + Comm.Vars.SysName + "中已正确设置了邮件发送选项。";
                SmtpClient smtpCli = new SmtpClient();
                smtpCli.Host = si.SmtpHost;
                // The port is set only when it differs from 25, which is SmtpClient's default
                // port.
                if(si.SmtpPort > 0 && si.SmtpPort != 25)
                {
                    smtpCli.Port = si.SmtpPort;
                }
                if(si.NeedAuthentication)
                {
                    smtpCli.UseDefaultCredentials = false;
                    smtpCli.Credentials = new NetworkCredential(si.UserName, si.PassWord);
                }
                smtpCli.EnableSsl = si.EnableSSL;
                try
                {
                    smtpCli.Send(msg);
                }
                catch(Exception ex)
                {
                    throw new Exception("邮件发送测试失败：" + ex.Message);
                }
            }
            // Success also ends the handler with a thrown exception, carrying the success text
            // instead of an error.
            throw new Exception("邮件发送测试成功！");
        }
    }
}
