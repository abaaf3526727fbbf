/*
 * Lets an administrator store SMS gateway credentials, check the account balance and delete the
 * SMS log, all through partial-page postbacks. The first load fills the platform list and copies
 * the stored settings from Sys.SmsSetting into the text boxes. Save replaces Sys.SmsSetting,
 * persists it, and queues client script that calls getStatus. ShowStatus sends the credentials to
 * the gateway in a GET request and writes either the balance or an error message into status, then
 * refreshes panel up1.
 */
using System;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;

using velleno;
using velleno.Model;
using velleno.Utility;

using System.Net;
using System.IO;
using System.Text;

namespace velleno.web
{
	public partial class smsadmin : MyPage
	{		
		protected void Page_Load(object sender, EventArgs e)
		{
			if (!IsPostBack)
			{
			    // A user without the SysAdmin right gets the alert, but the rest of the first load
			    // still runs.
			    if (!ui.My.RolePower.SysAdmin)
			        ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
				
				ddlPlat.DataSource = Enum.GetNames(typeof(SmsPlatform));
				ddlPlat.DataTextFormatString = "{0}平台";
				ddlPlat.DataBind();
				
				init();

				string entCode = tbCorpCode.Text.Trim();
				string uid = tbUserID.Text.Trim();
				string pass = tbPass.Text.Trim();
				// The status text is only a placeholder here; no gateway request is made during
				// the load.
				if (entCode == "" || uid == "" || pass == "")
				{
					status.InnerHtml = "请输入企业代码、账号和密码并点击“保存”按钮！";
					ui.SetVisible(false, liPwd, chgpwd);
				}
				else
					status.InnerHtml = "正在查询账户状态…";
				
				crAbout.Visible = !Sys.HideCopyright;
			}
			// These run on every request, not just the first, so each of the three buttons keeps
			// triggering partial updates.
			s1.RegisterAsyncPostBackControl(btnStatus);
			s1.RegisterAsyncPostBackControl(btnSave);
			s1.RegisterAsyncPostBackControl(btnDelLog);
		}
						
		protected void init()
		{
			tbCorpCode.Text = Sys.SmsSetting.EnterpriseCode;
			tbUserID.Text = Sys.SmsSetting.UserID;
			// Both Text and the value attribute are set, so the rendered field carries the stored
			// password.
			tbPass.Text = tbPass.Attributes["value"] = Sys.SmsSetting.Password;
		}
		
		protected void ShowStatus(object sender, EventArgs e)
		{			
			SmsPlatform plat = SmsPlatform.B;
			string entCode = tbCorpCode.Text.Trim();
			string uid = tbUserID.Text.Trim();
			string pass = tbPass.Text.Trim();
			if (entCode == "" || uid == "" || pass == "")
			{
				status.InnerHtml = "请输入企业代码、账号和密码并点击“保存”按钮！";
			}
			else
			{
				switch(plat)
				{
					case SmsPlatform.B: {
						// The auth value is the lowercase MD5 hex of the enterprise code followed
						// by the password; for example, code "E1" with password "p" hashes "E1p".
						String sPwd = FormsAuthentication.HashPasswordForStoringInConfigFile(entCode + pass, "MD5").ToLower();
						// The base URL from SmsGateway has "hy/m" appended directly, so it must
						// end with a slash.
						String sURL = (ConfigurationManager.AppSettings["SmsGateway"] ?? "http://203.0.113.31/") + "hy/m?uid=" + HttpUtility.UrlEncode(uid, System.Text.Encoding.GetEncoding("GBK"));
						sURL = sURL + "&auth=" + HttpUtility.UrlEncode(sPwd, System.Text.Encoding.GetEncoding("GBK")) + "&encode=GBK";
						HttpWebRequest request = (HttpWebRequest)WebRequest.Create(sURL);
			            request.Method = "GET";
			            try {
			                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
			                using (Stream rstream = response.GetResponseStream())
			                using (StreamReader sr = new StreamReader(rstream, Encoding.Default))
			                {
			                	string ret = sr.ReadToEnd();
				                // The whole reply body is treated as one code; each listed
				                // negative value has its own message.
				                switch(ret) {
				                	case "-1": status.InnerHtml = "权限验证失败！"; break;
				                	case "-2": status.InnerHtml = "未检索到目标号码！"; break;
				                	case "-6": status.InnerHtml = "余额不足！"; break;
				                	case "-7": status.InnerHtml = "暂停发送！"; break;
				                	case "-10": status.InnerHtml = "内容为空！"; break;
				                	case "-11": status.InnerHtml = "账户无效！"; break;
				                	case "-12": status.InnerHtml = "IP地址非法！"; break;
				                	case "-13": status.InnerHtml = "发送频率过快！"; break;
				                	case "-14": status.InnerHtml = "操作失败！"; break;
				                	case "-21": status.InnerHtml = "包含屏蔽词"; break;
				                	default: {
				                		// Any other reply must be an integer. A non-numeric body
				                		// makes int.Parse throw, and the catch below shows that
				                		// error. A value of 0 or more is shown as the remaining
				                		// message count.
				                		int i = int.Parse(ret);
				                		if (i >= 0) {
											StringBuilder sb = new StringBuilder("<ul style='list-style-type:square'>");
											sb.AppendLine("<li>账户名：" + uid + "</li>");
											sb.AppendLine("<li>短信余额：" + ret + "条</li>");
											sb.AppendLine("</ul>");
			                        		status.InnerHtml = sb.ToString();
			                        	} else
			                        		status.InnerHtml = "查询账户信息失败！错误代码：" + ret;
			                        	break;
			                        }
				                }
			                }
			            } catch (Exception ex) {
							status.InnerHtml = "查询账户状态出错：" + ex.Message;
			            }
			            break;
			        }					
					default:
						status.InnerHtml = "不支持的短信平台！";
						break;
				}
			}
			
			up1.Update();
		}
		
		protected void Save(object sender, EventArgs e)
		{
			SmsPlatform plat = SmsPlatform.B;
			string entCode = tbCorpCode.Text.Trim();
			string uid = tbUserID.Text.Trim();
			string pass = tbPass.Text.Trim();
			// The typed password is written back to the attribute before the empty check, so the
			// field keeps it even when the check throws.
			tbPass.Attributes["value"] = pass;
			if (entCode == "" || uid == "" || pass == "")
				throw new Exception("必须输入企业代码、账号和密码！");
			
			Sys.SmsSetting = new SmsSetting() {
				SmsPlatform = plat,
				EnterpriseCode = entCode,
				UserID = uid,
				Password = pass,
				Enabled = true
			};
			Sys.Save();
			status.InnerHtml = "正在查询账户状态…";
			up1.Update();
			
			// The zero-delay timeout runs getStatus after the panel update, so the new settings
			// are queried straight away.
			ScriptManager.RegisterStartupScript(up1, this.GetType(), "SaveOK", "setTimeout('getStatus();',0);ShowMsgPop('账户设置已保存！');", true);

			// plat is fixed to B, so this always hides the password-change controls.
			ui.SetVisible(plat == SmsPlatform.C, liPwd, chgpwd);
			up.Update();
		}
		
		protected void ChangePwd(object sender, EventArgs e)
		{
			
		}

		protected void DelSmsLog(object sender, EventArgs e)
		{
			string path = Request.PhysicalApplicationPath.TrimEnd( Path.DirectorySeparatorChar ) + "\\App_Data\\smslog.csv";
			File.Delete(path);
			// The completion notice is sent to the client as the exception message of the async
			// postback.
			throw new Exception("已删除短信日志！");
		}

		protected void MakeTabs(object sender, EventArgs e)
        {
            ScriptManager.RegisterStartupScript(up, this.GetType(), "maketabs", "$('#tabs').tabs().fadeIn(300);", true);
        }
	}

}
