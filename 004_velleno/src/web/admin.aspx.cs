/*
 * An ASP.NET admin page that loads system-wide settings into a form, checks them, and writes them
 * back. initEditControls fills every control from Sys on the first request. saveOption builds a
 * fresh EnvironmentVars from the form and throws an exception with a message on the first invalid
 * value. Only after all checks pass does it copy the values into Sys under a shared lock and
 * persist them. Top-bar links and workday adjustments are edited in a per-user working copy
 * (ViewState and Session respectively) and only reach Sys when saved.
 */
using System;
using System.Configuration;
using System.Web;
using System.Web.UI;
using System.Web.Security;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.Configuration;
using System.Collections.Generic;
using System.Net.Mail;
using System.Text;
using velleno.Model;
using velleno.Utility;

namespace velleno.web {
	/// <summary>
	/// Settings page restricted in intent to system administrators; it implements
	/// IRequiresSessionState because the workday-adjustment handlers keep their working list in
	/// Session.
	/// </summary>
	public class admin : MyPage, System.Web.SessionState.IRequiresSessionState {
		protected ScriptManager s1;
		protected TextBox orgName;
		protected TextBox sysName;
		protected TextBox dataCenter;
		protected TextBox rootDir;
		protected CheckBox UserReg;
		protected CheckBox cbEnPwdRecovery;
		protected TextBox ckPrMailTemplet;
		protected CheckBox cbRepeatlogin;
		protected CheckBox cbEnAnons;
		protected CheckBox cbVcode;
		protected CheckBox cbLog;
		protected RadioButtonList rblLoginMode;
		protected DropDownList ddlRoles;
		protected TextBox transCenter;
		protected TextBox tbInternetUrl;
		/// <summary>
		/// Each item's Value is parsed as a byte and used as a Colleague flag bit, so selecting
		/// several items ORs their bits together.
		/// </summary>
		protected CheckBoxList cblViewTask;
		protected CheckBox cbAsDirectly;
		protected HtmlAnchor aWorkday;
		protected UpdatePanel forWorkflow;
		protected TextBox infoCenter;
		protected DropDownList ddlInfoType;
		protected TextBox tbTypes;
		protected CheckBox cbAdminCommentOwn;
		protected CheckBox cbAuthorDelComment;
		protected CheckBox cbDisPophelp;
		protected CheckBox cbPhotoLimit;
		protected TextBox tbPhotoLimit;
		protected TextBox tbAllowExts;
		protected RadioButtonList editorMode;
		protected CheckBox cbViewable;
		protected TextBox tbHelp;
		protected Repeater rptLinks;
		protected TextBox tbText;
		protected TextBox tbUrl;
		protected LinkButton lbAddLink;
		protected HtmlTableRow linksFooter;
		protected UpdatePanel upLinks;
		protected CheckBox cbWf;
		protected CheckBox cbEnDirPower;
		protected CheckBox eShop;
		protected HyperLink toEShopSetting;
		protected CheckBox sms;
		protected HyperLink hlsms;
		protected CheckBox cbWeixin;
		protected HyperLink hlWeixin;
		protected CheckBox cbMsg;
		protected CheckBox cbFavorites;
		protected CheckBox cbEmail;
		protected CheckBox cbEmail_r;
		protected CheckBox cbPhone;
		protected CheckBox cbPhone_r;
		protected CheckBox cbAddress;
		protected CheckBox cbAddress_r;
		protected CheckBox cbZip;
		protected CheckBox cbZip_r;
		protected CheckBox cbSex;
		protected CheckBox cbSex_r;
		protected CheckBox cbPasswordQuestion;
		protected CheckBox cbPasswordQuestion_r;
		protected CheckBox cbPasswordAnswer;
		protected CheckBox cbPasswordAnswer_r;
		protected CheckBox cbWxAccount;
		protected CheckBox cbWxAccount_r;
		protected CheckBox cbRealName;
		protected CheckBox cbRealName_r;
		protected CheckBox cbEnChange;
		protected UpdatePanel userinfos;
		protected TextBox tbFromEamil;
		protected TextBox tbDisplayName;
		protected TextBox tbSmtpHost;
		protected TextBox tbSmtpPort;
		protected CheckBox cbSSL;
		protected CheckBox cbNeedAuth;
		protected TextBox tbUserName;
		protected TextBox tbPassWord;
		protected HtmlGenericControl authInfo;
		protected Button smtpTest;
		protected UpdatePanel mail;
		protected Button btnSave;
		protected UpdatePanel up4;
		protected DropDownList ddlWeekendAs;
		protected PlaceHolder phItems;
		protected TextBox tbSubject;
		protected TextBox tbStart;
		protected TextBox tbEnd;
		protected DropDownList ddlDayType;
		protected LinkButton lbAdd;
		protected Button btnDelAdjust;
		protected pop days;
		protected HtmlForm form1;
		protected AjaxControlToolkit.TabContainer tabs;
		protected CheckBox cbApi;
		protected TextBox tbApiSecret;
		protected TextBox tbApiKey;
		protected TextBox tbApiDomains;
		protected TextBox tbApiRoles;
		protected CheckBox cbAi;
		protected TextBox tbAiName;
		protected DropDownList ddlAiType;
		protected TextBox tbAiEndpoint;
		protected TextBox tbAiKey;
		protected TextBox tbAiModel;

		protected void Page_Load( object sender, EventArgs e ) {
			if ( !IsPostBack ) {
				// Non-administrators get the no-rights prompt; the rest of first-load
				// initialisation still follows.
				if ( !ui.My.RolePower.SysAdmin ) {
					ToShowMsg( ui.getNoRightMsg(), PromptType.Alert );
				}
				initEditControls();
				forWorkflow.ContentTemplateContainer.Visible = Sys.WorkFlow.Enabled;
				// The query value is appended to "tab" to form a control ID, e.g. ?target=mail
				// looks for a control with ID "tabmail"; its position in tabs.Controls becomes the
				// active tab index.
				Control target = FindControl( "tab" + Request.QueryString[ "target" ] );
				if ( target != null ) {
					tabs.ActiveTabIndex = tabs.Controls.IndexOf( target );
				}
			} 
			else {
				// The link rows' HyperLinks are created in rptLinks_Bound rather than declared in
				// markup, so the repeater is rebound from ViewState on every postback to recreate
				// them before events run.
				BindLinks();
			}
		}

		/// <summary>
		/// Only shows or hides the workflow options panel while editing; Sys.WorkFlow.Enabled
		/// changes only when saveOption runs.
		/// </summary>
		protected void cbWfChanged( object sender, EventArgs e ) {
			forWorkflow.ContentTemplateContainer.Visible = cbWf.Checked;
			forWorkflow.Update();
		}

		protected void saveOption( object sender, EventArgs e ) {
			// v collects the submitted values first, so a validation exception leaves Sys
			// untouched.
			EnvironmentVars v = Sys.getVars();
			v.OrgName = orgName.Text.Trim();
			if ( string.IsNullOrEmpty( v.OrgName ) ) {
				throw new Exception( "必须输入单位名称！" );
			}
			v.SysName = sysName.Text.Trim();
			// the pages join paths straight onto it (InternetUrl + "userbind.aspx")
			v.InternetUrl = tbInternetUrl.Text.Trim();
			if ( v.InternetUrl != "" && !v.InternetUrl.EndsWith( "/" ) ) {
				v.InternetUrl += "/";
			}
			// Enum.Parse throws if the selected value is not a LoginMode name; the list values
			// must match the enum names written by initEditControls.
			v.LoginMode = (LoginMode)Enum.Parse( typeof( LoginMode ), rblLoginMode.SelectedValue );
			v.AllowPopHelp = !cbDisPophelp.Checked;
			v.DenyAnonymous = !cbEnAnons.Checked;
			v.UseLoginVerifyCode = cbVcode.Checked;
			v.EnOperaLog = cbLog.Checked;
			v.EnableUserReg = UserReg.Checked;
			v.LoginRepeatable = cbRepeatlogin.Checked;
			v.AllowChangeRealNameBySelf = cbEnChange.Checked;
			v.DefaultRole = ddlRoles.SelectedValue;
			v.EnableEShop = this.eShop.Checked;
			v.EnableMessage = cbMsg.Checked;
			v.SmsSetting.Enabled = this.sms.Checked;
			v.WorkFlow.SubRectorDirectly = cbAsDirectly.Checked;
			// Worked example: if the items with values "1" and "4" are selected, viewUsers becomes
			// 1 | 4 = 5.
			Colleague viewUsers = 0;
			foreach ( ListItem item in cblViewTask.Items ) {
				if ( item.Selected ) {
					viewUsers = viewUsers | (Colleague)byte.Parse( item.Value );
				}
			}
			v.WorkFlow.ViewableUsers = viewUsers;
			v.InfoCenterText = infoCenter.Text.Trim();
			if ( v.InfoCenterText == "" ) {
				v.InfoCenterText = "信息中心";
			}
			v.InfoType = ddlInfoType.SelectedValue;
			v.InfoCategory = tbTypes.Text.Trim();
			// Quotes are rejected outright because category text is carried on in InfoCategory.
			if ( v.InfoCategory.IndexOfAny( "'\"".ToCharArray() ) > -1 ) {
				throw new Exception( "信息中心栏目设置不允许包含引号等特殊字符！" );
			}
			// Categories are separated by ASCII or full-width commas and may nest with '/';
			// "a/b/c" splits into 3 parts and passes, "a/b/c/d" gives 4 and is rejected.
			string[] cats = v.InfoCategory.Split( ",，".ToCharArray() );
			foreach ( var cat in cats ) {
				if ( cat.Split( '/' ).Length > 3 ) {
					throw new Exception( "信息中心栏目层次不允许超过三级！" );
				}
			}
			v.AllowAdminCommentOwn = cbAdminCommentOwn.Checked;
			v.AllowAuthorDelComment = cbAuthorDelComment.Checked;
			v.DataCenterText = dataCenter.Text.Trim();
			if ( v.DataCenterText == "" ) {
				v.DataCenterText = "数据中心";
			}
			v.TransCenterText = transCenter.Text.Trim();
			if ( v.TransCenterText == "" ) {
				v.TransCenterText = "事务中心";
			}
			v.RootDirName = rootDir.Text.Trim();
			if ( v.RootDirName == "" ) {
				v.RootDirName = "目录";
			}
			v.EditorMode = (EditorMode)Enum.Parse( typeof( EditorMode ), editorMode.SelectedValue );
			v.EditorFileViewable = cbViewable.Checked;
			// Spaces and '|' are removed, then commas at either end are trimmed; " .jpg, .png|,"
			// becomes ".jpg,.png".
			v.UploadAllowedExtensions = tbAllowExts.Text.Replace( " ", "" ).Replace( "|", "" ).Trim( ',', '，' );

			if ( ViewState[ "Links" ] != null ) {
				// 常用链接即顶部栏的自定义图标（文字和地址）
				var icons = Sys.TopIcons ?? new List<Icon>();
				// The ViewState dictionary is the source of truth: links removed in the repeater
				// are dropped here because the list is rebuilt from scratch.
				v.TopIcons = new List<Icon>();
				foreach ( var kv in (Dictionary<string, string>)ViewState[ "Links" ] ) {
					Icon icon = icons.Find( i => i.Text == kv.Key );
					icon.Text = kv.Key;
					icon.Url = kv.Value;
					v.TopIcons.Add( icon );
				}
			}

			v.WorkFlow.Enabled = cbWf.Checked;
			v.Weixin.Enabled = this.cbWeixin.Checked;
			v.EnPasswordRecovery = cbEnPwdRecovery.Checked;
			v.EnDirPower = cbEnDirPower.Checked;
			v.PasswordRecoveryMailTemplet = ckPrMailTemplet.Text;
			var help = tbHelp.Text.Trim();
			// Help text that is only HTML markup with no visible text is stored as null instead of
			// an empty-looking fragment.
			if ( !string.IsNullOrEmpty( help ) && Util.ClearHtmlTages( help, false ).Trim() == "" ) {
				help = null;
			}
			v.Introduction = help;

			v.EnFavorites = cbFavorites.Checked;
			if ( cbPhotoLimit.Checked ) {
				// The box must be numeric and the parsed value at least 1, so "0" is rejected with
				// the size-limit message.
				if ( Util.IsNumeric( tbPhotoLimit.Text.Trim() ) ) {
					v.PhotoLimit = int.Parse( tbPhotoLimit.Text );
					if ( v.PhotoLimit < 1 ) {
						throw new Exception( "图片尺寸限制值必须大于1！" );
					}
				}
				else {
					throw new Exception( "图片尺寸限制值必须输入正整数！" );
				}
			}
			else {
				// -1 stands for no limit; initEditControls treats any value of 0 or less as
				// unchecked.
				v.PhotoLimit = -1;
			}

			#region 用户信息设置
			// Only enabled fields get an entry; the bool value records whether the field is
			// required, read from the matching "_r" checkbox.
			v.EnabledUserFields = new Dictionary<UserFields, bool>();
			if ( cbAddress.Checked ) {
				v.EnabledUserFields.Add( UserFields.Address, cbAddress_r.Checked );
			}
			if ( cbEmail.Checked ) {
				v.EnabledUserFields.Add( UserFields.Email, cbEmail_r.Checked );
			}
			if ( cbPasswordAnswer.Checked ) {
				// Question and answer are stored without their "_r" required flags, unlike the
				// other fields.
				v.EnabledUserFields.Add( UserFields.PasswordAnswer, cbPasswordAnswer_r.Checked );
			}
			if ( cbPasswordQuestion.Checked ) {
				v.EnabledUserFields.Add( UserFields.PasswordQuestion, cbPasswordQuestion_r.Checked );
			}
			if ( cbPhone.Checked ) {
				v.EnabledUserFields.Add( UserFields.Phone, cbPhone_r.Checked );
			}
			if ( cbWxAccount.Checked ) {
				v.EnabledUserFields.Add( UserFields.WxAccount, cbWxAccount_r.Checked );
			}
			if ( cbSex.Checked ) {
				v.EnabledUserFields.Add( UserFields.Sex, cbSex_r.Checked );
			}
			if ( cbZip.Checked ) {
				v.EnabledUserFields.Add( UserFields.Zip, cbZip_r.Checked );
			}
			if ( cbRealName.Checked ) {
				v.EnabledUserFields.Add( UserFields.RealName, cbRealName_r.Checked );
			}

			// The pair check runs after the dictionary is built, so a mismatch still aborts before
			// anything reaches Sys.
			if ( cbPasswordAnswer.Checked != cbPasswordQuestion.Checked ) {
				throw new Exception( "密码问题和密码答案必须成对启用或禁用！" );
			}

			if ( v.EnPasswordRecovery ) {
				// Password recovery mails the user, so the email field must be both enabled and
				// required.
				if ( !( cbEmail.Checked && cbEmail_r.Checked ) ) {
					throw new Exception( "设置了启用找回密码功能，则必须启用用户信息的“邮箱”字段，并将其设为必填项！" );
				}
			}

			SmtpInfo smtp = new SmtpInfo();
			// Any exception raised while assigning the sender address is turned into a form
			// message.
			try {
				smtp.Email = tbFromEamil.Text.Trim();
			}
			catch {
				throw new Exception( "邮件发送设置错误：发件邮箱地址输入无效！" );
			}

			smtp.DisplayName = tbDisplayName.Text;
			smtp.DisplayAsUserName = true;
			smtp.SmtpHost = tbSmtpHost.Text.Trim();
			try {
				// int.Parse throws on empty or non-numeric text; the catch converts that into the
				// port error message.
				smtp.SmtpPort = int.Parse( tbSmtpPort.Text );
			}
			catch {
				throw new Exception( "邮件发送设置错误：SMTP端口号输入无效！" );
			}
			smtp.NeedAuthentication = cbNeedAuth.Checked;
			smtp.UserName = tbUserName.Text;
			smtp.PassWord = tbPassWord.Text;

			// When the sender is the MailTask.DeveloperSmtp address, the form only shows a
			// placeholder password, so the real password is taken from DeveloperSmtp instead.
			if ( smtp.Email.Equals( MailTask.DeveloperSmtp.Email, StringComparison.CurrentCultureIgnoreCase ) ) {
				smtp.PassWord = MailTask.DeveloperSmtp.PassWord;
			}

			smtp.EnableSSL = cbSSL.Checked;
			v.SmtpInfo = smtp;

			// An invalid SMTP setup blocks the save only when password recovery is on; otherwise
			// it is saved and reported at the end.
			if ( v.EnPasswordRecovery && !smtp.IsValid ) {
				throw new Exception( "要启用找回密码功能，必须设置有效的邮件发送信息！" );
			}
			#endregion

			// The Api object is rebuilt on every save, replacing Sys.Api wholesale; the secret
			// box's text is passed through NoneAs with a fresh 12-character Util.RanCode value.
			v.Api = new Api { Enabled = cbApi.Checked, Secret = tbApiSecret.Text.Trim().NoneAs( Util.RanCode( 12 ) ), Key = tbApiKey.Text.Trim(), AllowDomains = tbApiDomains.Text.Trim(), AllowRoles = tbApiRoles.Text.Trim() };
			// aiApp stays null when AI is unchecked, so existing app details are left as they are
			// and only Sys.Ai.Enabled is switched off.
			AiApp aiApp = null;
			if ( cbAi.Checked ) {
				aiApp = new AiApp( tbAiName.Text.Trim(), (AiType)Enum.Parse( typeof( AiType ), ddlAiType.SelectedValue ), tbAiEndpoint.Text.Trim(), tbAiKey.Text.Trim(), tbAiModel.Text.Trim() );
			}

			// Must be computed before Sys.WorkFlow is replaced inside the lock, otherwise old and
			// new would always compare equal.
			bool needUpdateTemplet = !Sys.WorkFlow.Enabled.Equals( v.WorkFlow.Enabled );

			// objLock is static, so saves from concurrent requests on different page instances
			// cannot interleave their writes into Sys.
			lock ( objLock ) {
				Sys.SysName = v.SysName;
				Sys.InternetUrl = v.InternetUrl;
				Sys.OrgName = v.OrgName;
				Sys.LoginMode = v.LoginMode;
				Sys.AllowPopHelp = v.AllowPopHelp;

				// Captured before Sys.DenyAnonymous is overwritten; it decides whether web.config
				// must be rewritten below.
				bool changeAnonymous = !Sys.DenyAnonymous.Equals( v.DenyAnonymous );
				Sys.DenyAnonymous = v.DenyAnonymous;

				Sys.UseLoginVerifyCode = v.UseLoginVerifyCode;
				Sys.EnOperaLog = v.EnOperaLog;
				Sys.EnableUserReg = v.EnableUserReg;
				Sys.LoginRepeatable = v.LoginRepeatable;
				Sys.AllowChangeRealNameBySelf = v.AllowChangeRealNameBySelf;
				Sys.DefaultRole = v.DefaultRole;
				Sys.EnableEShop = v.EnableEShop;
				Sys.EnableMessage = v.EnableMessage;
				Sys.SmsSetting.Enabled = v.SmsSetting.Enabled;
				Sys.WorkFlow = v.WorkFlow;
				Sys.Weixin = v.Weixin;
				Sys.EditorMode = v.EditorMode;
				Sys.EditorFileViewable = v.EditorFileViewable;
				Sys.UploadAllowedExtensions = v.UploadAllowedExtensions;

				// Compared before Sys.InfoCategory and Sys.InfoCenterText are overwritten, so the
				// cached "InfoCategories" entry is dropped only when either one actually changed.
				if ( Sys.InfoCategory != v.InfoCategory || Sys.InfoCenterText != v.InfoCenterText ) {
					HttpContext.Current.Cache.Remove( "InfoCategories" );
				}

				Sys.InfoType = v.InfoType;
				Sys.InfoCenterText = v.InfoCenterText;
				Sys.InfoCategory = v.InfoCategory;

				Sys.AllowAdminCommentOwn = v.AllowAdminCommentOwn;
				Sys.AllowAuthorDelComment = v.AllowAuthorDelComment;
				Sys.DataCenterText = v.DataCenterText;
				Sys.TransCenterText = v.TransCenterText;
				Sys.RootDirName = v.RootDirName;
				Sys.TopIcons = v.TopIcons;
				// Captured before EnabledUserFields is copied, since it compares the current
				// EnRealName with the value from the new field set.
				bool enRealNameChanged = !Sys.EnRealName.Equals( v.EnRealName );
				Sys.EnabledUserFields = v.EnabledUserFields;
				Sys.SmtpInfo = v.SmtpInfo;
				Sys.EnPasswordRecovery = v.EnPasswordRecovery;
				Sys.EnDirPower = v.EnDirPower;
				Sys.PasswordRecoveryMailTemplet = v.PasswordRecoveryMailTemplet;
				Sys.EnFavorites = v.EnFavorites;
				Sys.PhotoLimit = v.PhotoLimit;
				Sys.Introduction = v.Introduction;
				Sys.Api = v.Api;
				// Sys.Save persists the general settings; the AI settings are kept in Sys.Ai and
				// saved separately below.
				Sys.Save();

				Sys.Ai.Enabled = cbAi.Checked;
				if ( aiApp != null ) {
					// getApp(null) is used as the current default app; when none exists, the new
					// app is registered under its own ID and made the default, and otherwise its
					// fields are copied onto the existing app so that app's ID is kept.
					AiApp app = Sys.Ai.getApp( null );
					if ( app == null ) {
						Sys.Ai.Apps[ aiApp.ID ] = app = aiApp;
						Sys.Ai.DefaultApp = aiApp.ID;
					}
					app.Name = aiApp.Name;
					app.ModelType = aiApp.ModelType;
					app.Endpoint = aiApp.Endpoint;
					app.ApiKey = aiApp.ApiKey;
					app.Model = aiApp.Model;
				}
				Sys.Ai.Save();

				if ( changeAnonymous ) {
					// Opens the web.config at the application root, switches anonymous
					// identification to match, and sets allowAnonymous on every profile property
					// to the same value. Saving web.config normally makes ASP.NET restart the
					// application.
					Configuration cfg = WebConfigurationManager.OpenWebConfiguration( "~" );
					AnonymousIdentificationSection anony = (AnonymousIdentificationSection)cfg.GetSection( "system.web/anonymousIdentification" );
					anony.Enabled = !v.DenyAnonymous;
					ProfileSection profile = (ProfileSection)cfg.GetSection( "system.web/profile" );
					foreach ( ProfilePropertySettings item in profile.PropertySettings ) {
						item.AllowAnonymous = anony.Enabled;
					}
					cfg.Save();
				}

				if ( enRealNameChanged ) {
					// Reloads the current user's cached info so pages reflect the changed
					// real-name setting straight away.
					ui.My.UserInfo = Users.getUserInfo( User.Identity.Name, false );
				}

				if ( needUpdateTemplet ) {
					// Runs only when the workflow on/off flag flipped, as computed before the
					// lock.
					Templets.TempletChanged( null, true );
				}
			}

			Users.OperaLog( "修改系统设置" );
			string msg = "设置已保存！";
			// The save has already succeeded here; an invalid SMTP setup only adds a warning to
			// the message.
			if ( v.SmtpInfo.IsValid == false ) {
				msg += "但邮件发送设置无效，在需要发送邮件时将出错。";
			}
			// msg is built only from fixed text, so it can be placed inside the single-quoted
			// script string without escaping.
			string script = "ShowMsgPop('" + msg + "<br /><br />');";
			ScriptManager.RegisterStartupScript( up4, this.GetType(), "prompt", script, true );
		}

		/// <summary>
		/// Shared handler for the user-field checkboxes: it finds the sibling "&lt;id&gt;_r"
		/// required box in the same parent and enables it only while the field itself is on. The
		/// required box's checked state is kept as it was.
		/// </summary>
		protected void cbChanged( object src, EventArgs e ) {
			CheckBox cb = (CheckBox)src;
			CheckBox required = (CheckBox)cb.Parent.FindControl( cb.ID + "_r" );
			if ( required != null ) {
				required.Enabled = cb.Checked;
				// The real-name field additionally controls whether users may change their own
				// real name.
				if ( cb == cbRealName ) {
					cbEnChange.Enabled = cb.Checked;
				}
			}
		}

		protected void initEditControls() {
			orgName.Text = Sys.OrgName;
			sysName.Text = Sys.SysName;
			tbInternetUrl.Text = Sys.InternetUrl;
			rblLoginMode.SelectedValue = Sys.LoginMode.ToString();
			cbDisPophelp.Checked = !Sys.AllowPopHelp;
			cbEnAnons.Checked = !Sys.DenyAnonymous;
			cbVcode.Checked = Sys.UseLoginVerifyCode;
			cbLog.Checked = Sys.EnOperaLog;
			eShop.Checked = Sys.EnableEShop;
			cbMsg.Checked = Sys.EnableMessage;
			this.sms.Checked = Sys.SmsSetting.Enabled;
			cbAsDirectly.Checked = Sys.WorkFlow.SubRectorDirectly;
			foreach ( ListItem item in cblViewTask.Items ) {
				// A flag item is selected when its bit is set in ViewableUsers, e.g. with
				// ViewableUsers 5 the items "1" and "4" are checked and "2" is not.
				item.Selected = ( (int)Sys.WorkFlow.ViewableUsers & byte.Parse( item.Value ) ) > 0;
			}
			UserReg.Checked = Sys.EnableUserReg;
			cbRepeatlogin.Checked = Sys.LoginRepeatable;
			cbFavorites.Checked = Sys.EnFavorites;

			ddlRoles.DataSource = Roles.GetAllRoles();
			ddlRoles.DataBind();
			// The blank-valued first item stands for no default role and is what saveOption stores
			// when it is selected.
			ddlRoles.Items.Insert( 0, new ListItem( "未设置", "" ) );
			Util.TrySetListValue( ddlRoles, Sys.DefaultRole );

			editorMode.SelectedValue = Sys.EditorMode.ToString();
			cbViewable.Checked = Sys.EditorFileViewable;
			tbAllowExts.Text = Sys.UploadAllowedExtensions;

			infoCenter.Text = Sys.InfoCenterText;
			dataCenter.Text = Sys.DataCenterText;
			transCenter.Text = Sys.TransCenterText;
			rootDir.Text = Sys.RootDirName;
			Util.TrySetListValue( ddlInfoType, Sys.InfoType );
			tbTypes.Text = Sys.InfoCategory;
			cbAdminCommentOwn.Checked = Sys.AllowAdminCommentOwn;
			cbAuthorDelComment.Checked = Sys.AllowAuthorDelComment;
			var links = new Dictionary<string, string>();
			if ( Sys.TopIcons != null ) {
				foreach ( Icon icon in Sys.TopIcons ) {
					// Links are keyed by icon text (null becomes ""), so icons sharing a text
					// collapse into one entry and the last one wins.
					links[ icon.Text ?? "" ] = icon.Url;
				}
			}
			// The dictionary lives in ViewState so add and delete postbacks can edit it without
			// touching Sys until saveOption.
			ViewState[ "Links" ] = links;
			BindLinks();
			cbWf.Checked = Sys.WorkFlow.Enabled;
			this.cbWeixin.Checked = Sys.Weixin.Enabled;
			cbEnPwdRecovery.Checked = Sys.EnPasswordRecovery;
			cbEnDirPower.Checked = Sys.EnDirPower;
			string prTemplet = Sys.PasswordRecoveryMailTemplet;
			if ( string.IsNullOrEmpty( prTemplet ) ) {
				// With no stored template, the form starts from the default password-recovery mail
				// text.
				prTemplet = ui.getInitFindPwdMail();
			}
			ckPrMailTemplet.Text = prTemplet;

			tbHelp.Text = Sys.Introduction;

			if ( Sys.PhotoLimit > 0 ) {
				cbPhotoLimit.Checked = true;
				tbPhotoLimit.Text = Sys.PhotoLimit.ToString();
			}
			else {
				cbPhotoLimit.Checked = false;
				tbPhotoLimit.Text = "";
			}
			cbAddress.Checked = Sys.UserFieldEnabled( UserFields.Address );
			cbAddress_r.Checked = Sys.UserFieldRequired( UserFields.Address );
			cbAddress_r.Enabled = cbAddress.Checked;
			cbEmail.Checked = Sys.UserFieldEnabled( UserFields.Email );
			cbEmail_r.Checked = Sys.UserFieldRequired( UserFields.Email );
			cbEmail_r.Enabled = cbEmail.Checked;
			cbPasswordAnswer.Checked = Sys.UserFieldEnabled( UserFields.PasswordAnswer );
			cbPasswordQuestion.Checked = Sys.UserFieldEnabled( UserFields.PasswordQuestion );
			cbPhone.Checked = Sys.UserFieldEnabled( UserFields.Phone );
			cbPhone_r.Checked = Sys.UserFieldRequired( UserFields.Phone );
			cbPhone_r.Enabled = cbPhone.Checked;
			cbWxAccount.Checked = Sys.UserFieldEnabled( UserFields.WxAccount );
			cbWxAccount_r.Checked = Sys.UserFieldRequired( UserFields.WxAccount );
			cbWxAccount_r.Enabled = cbWxAccount.Checked;
			cbSex.Checked = Sys.UserFieldEnabled( UserFields.Sex );
			cbSex_r.Checked = Sys.UserFieldRequired( UserFields.Sex );
			cbSex_r.Enabled = cbSex.Checked;
			cbZip.Checked = Sys.UserFieldEnabled( UserFields.Zip );
			cbZip_r.Checked = Sys.UserFieldRequired( UserFields.Zip );
			cbZip_r.Enabled = cbZip.Checked;
			cbRealName.Checked = Sys.EnRealName;
			cbRealName_r.Checked = Sys.UserFieldRequired( UserFields.RealName );
			// Real-name "enabled" is read from Sys.EnRealName rather than UserFieldEnabled, and it
			// also gates the self-change option.
			cbRealName_r.Enabled = cbEnChange.Enabled = cbRealName.Checked;
			cbEnChange.Checked = Sys.AllowChangeRealNameBySelf;

			// When the membership provider requires a question and answer, both fields are forced
			// on and locked so the pair check in saveOption always passes.
			if ( Membership.RequiresQuestionAndAnswer ) {
				cbPasswordAnswer.Checked = true;
				cbPasswordAnswer.Enabled = false;
				cbPasswordQuestion.Checked = true;
				cbPasswordQuestion.Enabled = false;
			}

			#region 邮件发送信息
			SmtpInfo smtp = Sys.SmtpInfo;
			if ( smtp != null ) {
				tbFromEamil.Text = smtp.Email;
				tbDisplayName.Text = smtp.DisplayName;
				if ( tbDisplayName.Text == "" ) {
					tbDisplayName.Text = Sys.OrgName;
				}
				tbSmtpHost.Text = smtp.SmtpHost;
				tbSmtpPort.Text = smtp.SmtpPort.ToString();
				cbNeedAuth.Checked = smtp.NeedAuthentication;
				tbUserName.Text = smtp.UserName;
				// The value is also written to the value attribute so it is rendered even when the
				// box is in password mode, which drops Text on render.
				tbPassWord.Text = tbPassWord.Attributes[ "value" ] = smtp.PassWord;
				if ( smtp.Email.Equals( MailTask.DeveloperSmtp.Email, StringComparison.OrdinalIgnoreCase ) ) {
					// For the DeveloperSmtp sender the real password is never sent to the browser;
					// saveOption and SmtpTest swap the placeholder back for the real one.
					tbPassWord.Text = tbPassWord.Attributes[ "value" ] = "Password";
				}
				cbSSL.Checked = smtp.EnableSSL;
			}
			else {
				// Port 25 is prefilled when no SMTP settings exist yet.
				tbSmtpPort.Text = "25";
			}

			authInfo.Visible = cbNeedAuth.Checked;
			#endregion

			cbApi.Checked = Sys.Api.Enabled;
			tbApiSecret.Text = Sys.Api.Secret;
			tbApiKey.Text = Sys.Api.Key;
			tbApiDomains.Text = Sys.Api.AllowDomains;
			tbApiRoles.Text = Sys.Api.AllowRoles;

			cbAi.Checked = Sys.Ai.Enabled;
			// The type list is filled with the AiType names so Enum.Parse in saveOption can turn
			// the selection back into a value.
			ddlAiType.DataSource = Enum.GetNames( typeof( AiType ) );
			ddlAiType.DataBind();
			AiApp aiApp = Sys.Ai.getApp( null );
			if ( aiApp != null ) {
				tbAiName.Text = aiApp.Name;
				ddlAiType.SelectedValue = aiApp.ModelType.ToString();
				tbAiEndpoint.Text = aiApp.Endpoint;
				tbAiKey.Text = aiApp.ApiKey;
				tbAiModel.Text = aiApp.Model;
			}
		}

		protected void cbNeedAuth_changed( object sender, EventArgs e ) {
			authInfo.Visible = cbNeedAuth.Checked;
		}

		private void BindLinks() {
			Dictionary<string, string> links = (Dictionary<string, string>)ViewState[ "Links" ];
			rptLinks.DataSource = links;
			rptLinks.DataBind();
			// The add-row footer is hidden once three links exist, capping additions made through
			// the form.
			linksFooter.Visible = links.Count < 3;
		}

		protected void rptLinks_Bound( object sender, RepeaterItemEventArgs e ) {
			if ( e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem ) {
				KeyValuePair<string, string> link = (KeyValuePair<string, string>)e.Item.DataItem;
				// The URL cell gets a HyperLink whose text is cut to 20 characters by
				// Util.TrimStr; any URL containing "://" after its first character opens in a new
				// window.
				HtmlTableCell cell = (HtmlTableCell)e.Item.FindControl( "linkUrl" );
				HyperLink url = new HyperLink();
				url.Text = Util.TrimStr( link.Value, 20 );
				url.NavigateUrl = link.Value;
				if ( link.Value.IndexOf( "://" ) > 0 ) {
					url.Target = "_blank";
				}
				cell.Controls.Add( url );
				LinkButton del = (LinkButton)e.Item.FindControl( "lbDel" );
				// The link text is the dictionary key, so it alone identifies which entry
				// rptLinks_cmd removes.
				del.CommandArgument = link.Key;
			}
		}

		protected void rptLinks_cmd( object sender, RepeaterCommandEventArgs e ) {
			if ( e.CommandName == "del" ) {
				string key = (string)e.CommandArgument;
				Dictionary<string, string> links = (Dictionary<string, string>)ViewState[ "Links" ];
				links.Remove( key );
				BindLinks();
			}
		}

		protected void AddLink( object sender, EventArgs e ) {
			string txt = tbText.Text.Trim();
			string url = tbUrl.Text.Trim();
			// Both text and URL are required and the URL must pass Util's URL check; the text must
			// also be unique because it is the dictionary key.
			if ( txt == "" || url == "" ) {
				throw new Exception( "必须输入链接的文字和URL地址！" );
			}
			else if ( !Util.RegexValidate( Util.ValidateType.Url, url ) ) {
				throw new Exception( "URL地址输入无效！" );
			}
			// Recreates the dictionary if ViewState has none, so BindLinks never sees null
			// afterwards.
			if ( ViewState[ "Links" ] == null ) {
				ViewState[ "Links" ] = new Dictionary<string, string>();
			}
			Dictionary<string, string> links = (Dictionary<string, string>)ViewState[ "Links" ];
			if ( links.ContainsKey( txt ) ) {
				throw new Exception( "要添加的链接文本已存在！" );
			}
			links.Add( txt, url );
			tbText.Text = "";
			tbUrl.Text = "";
			BindLinks();
		}

		/// <summary>
		/// Builds SmtpInfo from the form exactly as saveOption does, without saving it, and sends
		/// one test mail from the sender address to itself.
		/// </summary>
		protected void SmtpTest( object sender, EventArgs e ) {
			SmtpInfo smtp = new SmtpInfo();
			try {
				smtp.Email = tbFromEamil.Text.Trim();
			}
			catch {
				throw new Exception( "邮件发送设置错误：发件邮箱地址输入无效！" );
			}

			smtp.DisplayName = tbDisplayName.Text;
			smtp.SmtpHost = tbSmtpHost.Text.Trim();
			try {
				smtp.SmtpPort = int.Parse( tbSmtpPort.Text );
			}
			catch {
				throw new Exception( "邮件发送设置错误：SMTP端口号输入无效！" );
			}
			smtp.NeedAuthentication = cbNeedAuth.Checked;
			smtp.UserName = tbUserName.Text;
			smtp.PassWord = tbPassWord.Text;

			if ( smtp.Email.Equals( MailTask.DeveloperSmtp.Email, StringComparison.CurrentCultureIgnoreCase ) ) {
				smtp.PassWord = MailTask.DeveloperSmtp.PassWord;
			}

			smtp.EnableSSL = cbSSL.Checked;

			if ( !smtp.IsValid ) {
				throw new Exception( "设置无效！" );
			}

			// Code page 936 is applied to the display name, subject and body alike.
			Encoding gb = Encoding.GetEncoding( 936 );
			MailAddress manager = new MailAddress( smtp.Email, smtp.DisplayName, gb );
			MailMessage testMail = new MailMessage( manager, manager );
			using ( testMail ) {
				testMail.Subject = Sys.OrgName + Sys.SysName + "SMTP测试邮件";
				testMail.IsBodyHtml = false;
				testMail.BodyEncoding = gb;
				testMail.SubjectEncoding = gb;
				testMail.Body = "恭喜！您在" + Sys.OrgName + Sys.SysName + "中已正确设置了邮件发送选项。";

				SmtpClient client = new SmtpClient();
				client.Host = smtp.SmtpHost;
				// The port is set only when it is positive and not 25; otherwise SmtpClient keeps
				// its default port.
				if ( smtp.SmtpPort > 0 && smtp.SmtpPort != 25 ) {
					client.Port = smtp.SmtpPort;
				}
				if ( smtp.NeedAuthentication ) {
					client.UseDefaultCredentials = false;
					client.Credentials = new System.Net.NetworkCredential( smtp.UserName, smtp.PassWord );
				}
				client.EnableSsl = smtp.EnableSSL;

				try {
					client.Send( testMail );
				}
				catch ( Exception ex ) {
					// Send failures are rethrown with the SMTP error text appended, which the page
					// shows as the message.
					throw new Exception( "邮件发送测试失败：" + ex.Message );
				}
			}
			// Success is reported through the same exception-message channel the page uses for
			// errors, so the handler always ends by throwing.
			throw new Exception( "邮件发送测试成功！" );
		}

		#region 工作日调整
		/// <summary>
		/// Renders the adjustment rows as literal HTML; each row carries its subject Base64-encoded
		/// in a "subject" attribute, and DelAdjust decodes that to find the item.
		/// </summary>
		protected void BindAdjust( List<WorkDayAdjust> AdjustItems ) {
			phItems.Controls.Clear();
			StringBuilder sb = new StringBuilder();
			foreach ( WorkDayAdjust item in AdjustItems ) {
				sb.Append( "<tr subject='" + Util.EncodeBase64( item.Subject ) + "'><td class='left'>" + item.Subject + "</td><td>" + Time.getTimeText( item.StartDate, DateTimeType.Date ) + "～" + Time.getTimeText( item.EndDate, DateTimeType.Date ) + "</td><td>" + ( item.IsWorkday ? "工作日" : "非工作日" ) + "</td><td><a href='###' onclick='delAdjust();'>删除</a></td></tr>" );
			}
			phItems.Controls.Add( new LiteralControl( sb.ToString() ) );
			// On postbacks the days popup is refreshed with Update so the new rows appear; on the
			// first request it renders normally.
			if ( IsPostBack ) {
				this.days.Update();
			}
		}

		protected void ShowAdjust( object sender, EventArgs e ) {
			// Lowercased so the boolean matches the list values "true"/"false" that SaveWorkDay
			// compares against.
			ddlWeekendAs.SelectedValue = Sys.WorkFlow.WorkDaySetting.WorkAtWeekend.ToString().ToLower();
			// A copy is put in Session so adds and deletes do not touch Sys until SaveWorkDay
			// runs.
			Session[ "WorkdayAdjust" ] = new List<WorkDayAdjust>( Sys.WorkFlow.WorkDaySetting.AdjustItems );
			BindAdjust( Sys.WorkFlow.WorkDaySetting.AdjustItems );
			days.Show();
		}
		/// <summary>
		/// Fails with a session-expired message when the working copy is gone; otherwise the copy
		/// replaces the stored adjustments and the weekend setting, and Sys.Save persists them.
		/// </summary>
		protected void SaveWorkDay( object sender, EventArgs e ) {
			if ( Session[ "WorkdayAdjust" ] == null ) {
				throw new Exception( "会话过期！请重新操作。" );
			}
			List<WorkDayAdjust> adjusts = (List<WorkDayAdjust>)Session[ "WorkdayAdjust" ];
			Sys.WorkFlow.WorkDaySetting.WorkAtWeekend = ddlWeekendAs.SelectedValue == "true" ? true : false;
			Sys.WorkFlow.WorkDaySetting.AdjustItems = adjusts;
			Sys.Save();
		}
		protected void AddAdjust( object sender, EventArgs e ) {
			if ( Session[ "WorkdayAdjust" ] == null ) {
				throw new Exception( "会话过期！请重新操作。" );
			}
			List<WorkDayAdjust> adjusts = (List<WorkDayAdjust>)Session[ "WorkdayAdjust" ];
			WorkDayAdjust item = new WorkDayAdjust();
			item.Subject = tbSubject.Text.Trim();
			if ( string.IsNullOrEmpty( item.Subject ) ) {
				throw new Exception( "请输入主题！" );
			}
			else if ( adjusts.Exists( adj => adj.Subject.Equals( item.Subject, StringComparison.OrdinalIgnoreCase ) ) ) {
				throw new Exception( "该主题已存在！请重新输入主题。" );
			}
			DateTime start, end;
			if ( !DateTime.TryParse( tbStart.Text.Trim(), out start ) || !DateTime.TryParse( tbEnd.Text.Trim(), out end ) ) {
				throw new Exception( "请输入正确的起止日期！" );
			}
			// Whatever times were typed, the start becomes midnight of its day and the end the
			// last second (23:59:59) of its day, so both days are fully covered.
			item.StartDate = new DateTime( start.Year, start.Month, start.Day, 0, 0, 0 );
			item.EndDate = new DateTime( end.Year, end.Month, end.Day, 23, 59, 59 );
			// bool.Parse requires the day-type list values to be "True"/"False" in any letter
			// case.
			item.IsWorkday = bool.Parse( ddlDayType.SelectedValue );
			adjusts.Add( item );
			BindAdjust( adjusts );
			tbSubject.Text = "";
		}
		protected void DelAdjust( object sender, EventArgs e ) {
			if ( Session[ "WorkdayAdjust" ] == null ) {
				throw new Exception( "会话过期！请重新操作。" );
			}
			List<WorkDayAdjust> adjusts = (List<WorkDayAdjust>)Session[ "WorkdayAdjust" ];
			// The subject comes Base64-encoded in the posted event argument, matching the
			// attribute written by BindAdjust.
			var arg = Request.Form[ postEventArgumentID ];
			if ( string.IsNullOrEmpty( arg ) ) {
				throw new Exception( "参数不能为空！" );
			}
			arg = Util.DecodeBase64( arg );
			// Matching here is exact and case-sensitive, and only the first matching item is
			// removed; an unknown subject changes nothing.
			int idx = adjusts.FindIndex( item => item.Subject == arg );
			if ( idx > -1 ) {
				adjusts.RemoveAt( idx );
				BindAdjust( adjusts );
			}
		}
		#endregion
		/// <summary>
		/// Static so that every page instance locks the same object in saveOption.
		/// </summary>
		protected static object objLock = new object();
	}
}
