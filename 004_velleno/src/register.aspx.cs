/*
 * Code-behind for one page that works in three modes, chosen by the lowercased "mode" request
 * value. "init" edits the default values given to new users, "update" edits the signed-in user's
 * profile, and any other value, or none, registers a new account. On first load, Page_Load sets
 * the title, buttons, visible rows, validators and tooltips from the mode and the Sys field
 * settings. On postback, submit reads the mode again, checks question/answer pairing and the SMS
 * or image code kept in Session, then calls Users.SaveUserDefaultValue, UpdateUserInfo or
 * CreateUser. ChangePwd serves the separate password dialog, and failures surface as thrown
 * exceptions carrying user-facing text.
 */
using System;
using System.Configuration;
using System.IO;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Security;
using System.Collections.Generic;

using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;


using velleno;
using velleno.Model;


namespace velleno {
	public partial class regPage : MyPage {
		/// <summary>当前页面的ProfileCommon。</summary>
		protected new ProfileCommon Profile { get { return (ProfileCommon)Context.Profile; } }

		/// <summary>WebApplication对象。</summary>
		protected new ASP.global_asax ApplicationInstance { get { return (ASP.global_asax)Context.ApplicationInstance; } }

		#region 页面事件

		protected void Page_Load(object sender, EventArgs e) {
			if (!IsPostBack) {
				// Request[...] also searches form, cookie and server values; when absent, mode
				// stays null and the switch below falls to the registration branch.
				String mode = Request["mode"];
				if (!string.IsNullOrEmpty(mode)) mode = mode.ToLower();

				bool isReg = false, isUpdate = false, showRealName = false;
				switch (mode) {
					case "init":
						#region 保存初始用户信息
						if (!ui.My.RolePower.UserAdmin) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);

						Title = "默认用户信息";
						// Single-line mode is needed because a password-mode TextBox does not
						// render its Text, so the prefilled default password would not appear.
						passWord.TextMode = rePassWord.TextMode = TextBoxMode.SingleLine;
						ui.SetVisible(false, tr_rePassWord, tr_UserName, tr_Vcode, AutoLogin);

						#region 处理Form
						btnSubmit.Text = "保存";

						// Each stored default fills its form field; keys not listed in the switch
						// are ignored.
						foreach (KeyValuePair<UserFields, string> V in Sys.InitUserData)
							switch (V.Key) {
								case UserFields.Password: passWord.Text = rePassWord.Text = V.Value; break;
								// List item values are lowercase booleans, since submit parses the
								// selection with Convert.ToBoolean; a bool's ToString gives
								// "True", hence ToLower.
								case UserFields.Sex: sex.SelectedValue = V.Value.ToLower(); break;
								case UserFields.Email: email.Text = V.Value; break;
								case UserFields.Phone: phone.Text = V.Value; break;
								case UserFields.Address: address.Text = V.Value; break;
								case UserFields.ZIP: zip.Text = V.Value; break;
								case UserFields.Question: question.Text = V.Value; break;
								case UserFields.Answer: answer.Text = V.Value; break;
								case UserFields.RealName: realName.Text = V.Value; break;
							}
						#endregion
						break;
						#endregion
					case "update":
						#region 更新个人信息
						isUpdate = true;

						if (!Request.IsAuthenticated) ToShowMsg("必须登录后才能更新个人资料！", PromptType.Alert);

						passWord.ToolTip = "输入正确的登录密码，才会接受更新的资料";

						Title = "个人资料";
						tr_UserName.Visible = true;
						AutoLogin.Visible = false;
						btnSubmit.Text = "保存";
						tr_PassWord.Visible = false;
						tr_rePassWord.Visible = false;

						MembershipUser mu = Membership.GetUser(false);
						if (mu == null) ToShowMsg("该用户不存在，可能已被删除！", PromptType.Alert);

						UserExtInfo? uix = Users.getUserExtInfo(mu.UserName);
						if (mu == null || !uix.HasValue) {//注销
							FormsAuthentication.SignOut();
							Session.Abandon();
							Response.Redirect("~/login.aspx");
						}
						userName.Text = mu.UserName;
						userName.Enabled = false;

						UserExtInfo info = uix.Value;
						sex.SelectedValue = info.Sex.ToString().ToLower();
						phone.Text = info.Phone;
						// The current number is rendered as an "old" attribute on the phone box;
						// registration sets it to empty.
						phone.Attributes["old"] = info.Phone;
						address.Text = info.Address;
						zip.Text = info.Zip;
						question.ToolTip = "找回密码的提示问题，留空保留原问题";
						answer.ToolTip = "找回密码的问题答案，留空保留原答案";
						realName.Text = info.RealName;
						email.Text = mu.Email;
						// The real-name row appears only when real names are enabled and the user
						// may change their own, or is a user or system admin.
						showRealName = Sys.EnRealName && (Sys.AllowChangeRealNameBySelf || ui.My.RolePower.UserAdmin || ui.My.RolePower.SysAdmin);
						#endregion
						break;
					default:
						#region 用户注册
						if (!Sys.EnableUserReg) ToShowMsg("系统已禁止用户注册！请与管理员联系。", PromptType.Info);
						isReg = true;

						titler.Visible = true;
						// The agreement is shown only if agreement.htm exists under the
						// application path.
						agreement.Visible = File.Exists(Sys.AppPath + "agreement.htm");

						// For example, minimum length 6 and one non-alphanumeric character gives
						// "…至少6位，并包含至少1位非字母和数字字符。".
						passWord.ToolTip = "请输入密码。区分大小写，至少" + Membership.MinRequiredPasswordLength +
						"位" + (Membership.MinRequiredNonAlphanumericCharacters > 0 ?
						"，并包含至少" + Membership.MinRequiredNonAlphanumericCharacters + "位非字母和数字字符。" : "。");

						Title = "用户注册";

						phone.Attributes["old"] = "";
						tr_UserName.Visible = true;
						AutoLogin.Visible = true;
						btnSubmit.Text = "立即注册";
						btnSubmit.CssClass = "btn sec";
						showRealName = Sys.EnRealName;
						#endregion
						break;
				}

				#region
				#region
				// Produces a class such as "m reg " or "pc notreg".
				reg.Attributes["class"] = (IsMobile ? "m " : "pc ") + (isReg ? "reg " : "notreg");
				pageTitle.Visible = !isReg;
				btnBack.Visible = !isReg;
				loginLink.Visible = isReg;
				#endregion

				#region 处理表单显示
				// For each field, f (enabled) drives the row and its format validator, and r
				// (required) drives the marker and the required validator.
				bool f = Sys.UserFieldEnabled(velleno.Model.UserFields.Email);
				bool r = Sys.UserFieldRequired(velleno.Model.UserFields.Email);
				tr_Email.Visible = f;
				required_email.Visible = r;
				RequiredVal_email.Enabled = r;
				RegularVal_email.Enabled = f;

				f = Sys.UserFieldEnabled(velleno.Model.UserFields.Sex);
				tr_Sex.Visible = f;

				f = Sys.UserFieldEnabled(velleno.Model.UserFields.Phone);
				r = Sys.UserFieldRequired(velleno.Model.UserFields.Phone);
				tr_Phone.Visible = f;
				required_phone.Visible = r;
				RequiredVal_phone.Enabled = r;
				RegularVal_phone.Enabled = f;

				string findTo = ConfigurationManager.AppSettings["PasswordFindTo"];
				// SMS code entry needs a non-init mode, an enabled phone field and SMS configured
				// with a user ID. PasswordFindTo must be empty or contain the whole word "sms",
				// ignoring case: "email,sms" matches, "smsx" does not.
				tr_smscode.Visible = mode != "init" && f && Sys.SmsSetting.Enabled && !string.IsNullOrEmpty(Sys.SmsSetting.UserID) &&
					(string.IsNullOrEmpty(findTo) || Regex.IsMatch(findTo, @"\bsms\b", RegexOptions.IgnoreCase));
				if (tr_smscode.Visible) {
					// r still holds the phone-required flag, so the SMS code is mandatory only on
					// registration with a required phone.
					r = tr_smscode.Visible && r && isReg;
					ui.SetVisible(r, required_smscode, RequiredVal_smscode);
					if (isReg) {
						if (r) smscode.ToolTip = "填写手机短信验证码";
						else smscode.ToolTip = "输入了手机号，须填写短信验证码";
					} else if (mode == "update") smscode.ToolTip = "变更手机号，须填写短信验证码";
					// When the SMS code is mandatory it replaces the image code; otherwise
					// registration shows both, and either one satisfies submit.
					tr_Vcode.Visible = (isReg && !r);
					required_Vcode.Visible = false;
					vcode.ToolTip = "如果输入了手机验证码，不必输入图形验证码";
				} else tr_Vcode.Visible = isReg;

				f = Sys.UserFieldEnabled(velleno.Model.UserFields.Address);
				r = Sys.UserFieldRequired(velleno.Model.UserFields.Address);
				tr_Address.Visible = f;
				required_address.Visible = r;
				RequiredVal_address.Enabled = r;
				RegularVal_address.Enabled = f;

				// Zip has no settings of its own and reuses the address flags.
				tr_Zip.Visible = f;
				required_zip.Visible = r;
				RequiredVal_zip.Enabled = r;
				RegularVal_zip.Enabled = f;

				f = Sys.UserFieldEnabled(velleno.Model.UserFields.Question);
				tr_Question.Visible = f;
				// In update mode question and answer may be left blank to keep the stored ones.
				required_question.Visible = !isUpdate;
				RequiredVal_question.Enabled = !isUpdate;

				tr_Answer.Visible = f;
				required_answer.Visible = !isUpdate;
				RequiredVal_answer.Enabled = !isUpdate;

				r = showRealName && Sys.UserFieldRequired(velleno.Model.UserFields.RealName);
				tr_realName.Visible = showRealName;
				required_realName.Visible = r;
				RequiredVal_realName.Enabled = r;
				RegularVal_realName.Enabled = showRealName;

				ui.SetVisible(isUpdate, btnChgpwd, pwd, tr_role);
				if (isUpdate) {
					int _rowCount = 0;
					// Counts visible rows; with fewer than two (for example only the user name),
					// there is nothing editable, so Save is hidden.
					foreach (Control C in tbody.Controls) {
						if ((C is HtmlTableRow) && C.Visible) _rowCount++;
					}
					if (_rowCount < 2) btnSubmit.Visible = false;

					//显示角色列表
					string[] _roles = Roles.GetRolesForUser();
					divRoles.InnerText = Util.ListToString(_roles, "，", false);
				}
				#endregion
				#endregion
			}
		}

		/// <summary>保存、注册、更新用户资料。</summary>
		protected void submit(object sender, EventArgs e) {
			// Page_Load's setup ran only on the first request, so the mode must be read again on
			// postback.
			String mode = Request["mode"];
			if (!string.IsNullOrEmpty(mode)) mode = mode.ToLower();
			// isReg marks the registration path taken by the default branch below.
			bool isReg = !mode.Is("init", "update");

			if (Page.IsValid) {
				string vName = userName.Text.Trim();
				string vPwd = passWord.Text;
				string vEmail = email.Text.Trim();
				string vQuestion = question.Text.Trim();
				string vAnswer = answer.Text.Trim();
				bool vSex = Convert.ToBoolean(sex.SelectedValue);
				string vAddr = address.Text;
				string vZip = zip.Text;
				string vPhone = phone.Text;
				string vRealName = realName.Text.Trim();

				bool emptyqa = string.IsNullOrEmpty(vQuestion), emptyans = string.IsNullOrEmpty(vAnswer);
				// Question and answer must both be filled or both blank; one without the other is
				// rejected.
				if (emptyqa != emptyans) {
					throw new Exception("密码问题和答案必须都填写，或都不填写！");
				}

				bool validSmsCode = false;
				// The SMS check runs only when the row was shown and a phone number was entered.
				if (mode != "init" && tr_smscode.Visible && !string.IsNullOrEmpty(vPhone)) {//验证短信验证码
					bool skip = false;
					// An unchanged phone number on update needs no new code.
					if (mode == "update") {//手机号没变，不验证
						var u = Users.getUserExtInfo(vName);
						if (u.HasValue && u.Value.Phone == vPhone) skip = true;
					}
					if (!skip) {
						string scode = smscode.Text.Trim();
						if (string.IsNullOrEmpty(scode)) throw new Exception("请输入手机验证码！");
						var ss = (Dictionary<string, Dictionary<string, DateTime>>)Session["SmsVcode"];
						Dictionary<string, DateTime> dic;
						DateTime ot;
						// Session["SmsVcode"] maps phone → code → time stamp. A code stamped at
						// 10:00 is accepted until just before 10:10.
						validSmsCode = (ss != null && ss.TryGetValue(vPhone, out dic) && dic.TryGetValue(scode, out ot) && ot > DateTime.Now.AddMinutes(-10));
						if (!validSmsCode) throw new Exception("手机验证码错误！");
					}
				}
				// The image code is checked only on registration without a valid SMS code,
				// compared case-insensitively with Session["vcode"].
				if (isReg && !validSmsCode && tr_Vcode.Visible) {//验证码验证
					string vcodeStr = vcode.Text.Trim();
					if (string.IsNullOrEmpty(vcodeStr)) throw new Exception("请输入图形验证码！");
					if (!vcodeStr.Equals((string)Session["vcode"], StringComparison.OrdinalIgnoreCase)) throw new Exception("图形验证码错误！");
				}

				switch (mode) {
					case "init":
						#region 保存初始用户信息
						// The admin right is checked again here because Page_Load's check ran only
						// on first load.
						if (!ui.My.RolePower.UserAdmin) throw new Exception(ui.getNoRightMsg());
						try {
							Users.SaveUserDefaultValue(vPwd, vSex, vAddr, vZip,
							  vPhone, vQuestion, vAnswer, vEmail);

							// After saving, a confirm dialog offers to go to users.aspx.
							ScriptManager.RegisterStartupScript(footup, GetType(), "prompt", "if (confirm('默认用户信息保存成功！是否转到用户管理页面？')) location='users.aspx';", true);
						} catch (Exception ex) {
							throw new Exception("保存默认用户信息失败：" + ex.Message);
						}
						#endregion
						break;
					case "update":
						#region 更新个人资料
						try {
							Users.UpdateUserInfo(vSex, vEmail, vAddr, vZip, vPhone, vQuestion, vAnswer, vRealName, ui.My.RolePower);//更新资料

							// A verified SMS code is logged only when one was actually checked; an
							// unchanged number leaves validSmsCode false.
							if (validSmsCode) Users.AddSmsVerifyLog(vName, vPhone);//添加短信验证成功记录

							// The cached user info is refreshed when the real name changed, so the
							// page header shows the new name.
							if (Sys.EnRealName && vRealName != ui.My.UserInfo.RealName)//刷新页头
								ui.My.UserInfo = Users.getUserInfo(HttpContext.Current.User.Identity.Name, false);

							ScriptManager.RegisterStartupScript(footup, GetType(), "prompt", "if (confirm('个人资料更新成功！点击确定按钮返回。')) back();", true);
						} catch (Exception ex) {
							throw new Exception("更新个人资料失败：" + ex.Message);
						}
						#endregion
						break;
					default:
						#region 注册
						try {
							Users.CreateUser(vName, vRealName, 0, vPwd, vSex, vAddr, vZip, vPhone,
							   vQuestion, vAnswer, vEmail, AutoLogin.Checked, null);//插入选取的角色权限

							MembershipUser mus = Membership.GetUser(vName);
							mus.LastLoginDate = DateTime.Now.AddSeconds(1);
							Membership.UpdateUser(mus);//更细最后登录时间

							if (validSmsCode) Users.AddSmsVerifyLog(vName, vPhone);//添加短信验证成功记录

							if (AutoLogin.Checked) ToShowMsg("恭喜你，注册成功并已登录系统！", PromptType.Success, Util.NoneAs(Request["returnUrl"], "AfterReged"));
							else ToShowMsg("恭喜你，注册成功！", PromptType.Success);
						} catch (Exception ex) {
							// A ThreadAbortException, as raised when a redirect ends the response,
							// returns instead of being reported as a failed registration.
							if (ex is System.Threading.ThreadAbortException) return;
							throw new Exception("用户注册失败：" + ex.Message);
						}
						#endregion
						break;
				}
			} else
				throw new Exception("输入无效，请检查并重新输入！");
		}

		/// <summary>检查用户名是否已注册</summary>
		protected void chkName(object sender, EventArgs e) {
			string username = userName.Text.Trim();
			// The check is an exact lookup of the trimmed name; an existing account raises the
			// message.
			if (Membership.GetUser(username) != null)
				throw new Exception("系统中已存在用户名\"" + username + "\"！");
		}
		#endregion

		#region 修改密码相关事件
		/// <summary>修改密码。</summary>
		protected void ChangePwd(object sender, EventArgs e) {
			// Demo installations and the shared public account may not change passwords.
			if (Sys.IsDemo) throw new Exception("当前系统为演示版，不允许修改密码！");
			if (Roles.IsUserInRole(ui.PublicAccountRoleName)) throw new Exception("您当前登录的是公共帐户，不允许修改密码！");

			string oldp = tbOldPwd.Text;
			string newp = tbNewPwd.Text;
			string vp = tbVerify.Text;

			if (!newp.Equals(vp)) throw new Exception("两次输入的新密码不一致！");
			int minLength = Membership.MinRequiredPasswordLength;
			// The length must lie between the membership minimum and 128; the message names the
			// minimum and any non-alphanumeric requirement.
			if (newp.Length < minLength || newp.Length > 128) {
				string msg = "新密码要求至少" + minLength + "位";
				int pct = Membership.MinRequiredNonAlphanumericCharacters;
				if (pct > 0) { msg += "，并至少包含" + pct + "个非字母和数字的字符。"; } else msg += "。";

				throw new Exception(msg);
			}

			MembershipUser mu = Membership.GetUser();
			if (mu == null) throw new Exception("登录已失效，请重新登录后再修改密码。");
			// If the new password already validates, it equals the current one and is refused.
			if (Membership.ValidateUser(mu.UserName, newp)) throw new Exception("不允许使用与之前相同的密码！");

			// The configured initial password is refused except in demo or development mode.
			if (!Sys.IsDemo && !Sys.IsDeveloping && newp == Users.getInitData(UserFields.Password))
				throw new Exception("不允许使用初始密码！");

			bool changed;
			try {
				// Exceptions from the provider are treated as an unchanged password so the failure
				// branch can explain why.
				changed = mu.ChangePassword(oldp, newp);
			} catch {
				changed = false;
			}
			if (changed) {
				if (changed) Session["ChangePassword"] = true;
				Users.OperaLog(mu.UserName, "修改密码");
				tbOldPwd.Text = ""; tbNewPwd.Text = ""; tbVerify.Text = "";
				// Tokens issued under the old password are cleared.
				Apis.ClearToken(mu.UserName);//清除已发放的令牌

				pwd.RegisterScript("alert('密码修改成功！');");
				pwd.Update();
				pwd.Hide();
			} else {
				// The failure branch first tells a wrong old password apart from a rejected new
				// one.
				if (!Membership.ValidateUser(mu.UserName, oldp)) throw new Exception("原密码不正确！");

				string errmsg = "新密码无效。";
				// Without a strength expression, only the non-alphanumeric count can be named;
				// with one, general advice is given instead.
				if (string.IsNullOrEmpty(Membership.PasswordStrengthRegularExpression)) {
					int anpct = Membership.MinRequiredNonAlphanumericCharacters;
					if (anpct > 0) errmsg += "要求至少 " + anpct + " 位非字母和数字的字符。";
				} else errmsg += "请尝试包含大写/小写字母、数字和特殊字符，提高密码强度。";

				throw new Exception(errmsg);
			}
		}
		#endregion
	}
}
