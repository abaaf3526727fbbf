/*
 * Shows an SMS send form and sends messages. On first load, Page_Load checks that SMS is enabled,
 * that an account is set and that the user may send, and passes any failure text to InitSmsBox,
 * which then hides the form. Otherwise InitSmsBox sets up the number box for single or batch
 * sending and may prefill it from the "to" request value. SendSms rechecks permissions, sends
 * through SmsTask and shows the result, or restores the form when the continue button raised the
 * event.
 */
using velleno.Model;
using System;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

namespace velleno
{
    public partial class sms : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                string msg = null;
                // The checks run in order and only the first failure becomes the message; system
                // administrators get an extra hint on where to set the account.
                if (!Sys.SmsSetting.Enabled)
                    msg = "系统未启用短信功能！";
                else if (string.IsNullOrEmpty(Sys.SmsSetting.UserID))
                {
                    msg = "尚未设置短信账号！";
                    if (ui.My.RolePower.SysAdmin)
                        msg += " 请在“系统管理-短信设置”处设置。";
                }
                else if (!ui.My.RolePower.SmsPower.AllowSend)
                    msg = "没有权限！";
                
                InitSmsBox(msg);
            }
        }

        protected void InitSmsBox(string msg)
        {
            if (!String.IsNullOrEmpty(msg))
            {
                divMsg.InnerText = msg;
                divMsg.Attributes["class"] = "msgarea";
                sendBox.Attributes["class"] = "hide";
                btnArea.Attributes["class"] = "hide";
                return;
            }

            divMsg.Attributes["class"] = "hide";
            sendBox.Attributes["class"] = "";

            // Batch senders get a multi-line box; everyone else is limited to 11 characters.
            if (ui.My.RolePower.SmsPower.AllowBatchSend)
            {
                nums.TextMode = TextBoxMode.MultiLine;
                nums.Attributes["onkeyup"] = "setBox();";
            }
            else
            {
                nums.TextMode = TextBoxMode.SingleLine;
                nums.MaxLength = 11;
            }

            string to = Request["to"];
            // The "to" value is used directly if it validates as a phone number; otherwise it is
            // treated as a user key, and that user's phone is used if it validates.
            if (!IsPostBack && !String.IsNullOrEmpty(to))
            {
                if (Util.RegexValidate(Util.ValidateType.Phone, to))
                    nums.Text = to;
                else
                {
                    UserExtInfo? ue = Users.getUserExtInfo(to);
                    if (ue.HasValue && Util.RegexValidate(Util.ValidateType.Phone, ue.Value.Phone))
                        nums.Text = ue.Value.Phone;
                }
            }
        }

        protected void SendSms(object sender, EventArgs e)
        {
            if (sender == this.btnContinue)
            {
                divMsg.Attributes["class"] = "hide";
                sendBox.Attributes["class"] = "";
                btnArea.Attributes["class"] = "";
                resultArea.Visible = false;
                ScriptManager.RegisterStartupScript(up, this.GetType(), "setBox", "setBox();", true);
                return;
            }

            string result;
            try
            {
                string numbers = nums.Text.Trim();
                SmsPower sp = velleno.ui.My.RolePower.SmsPower;
                if (!sp.AllowSend)
                    throw new Exception("您没有短信发送权限！");

                // Permissions are checked again on send. Non-batch input is capped at 22
                // characters (11 + 1 + 10), so two 11-digit numbers on separate lines, 23
                // characters, are rejected.
                if (!sp.AllowBatchSend)
                    if (numbers.Length > 11 + 1 + 10)//考虑到只单发可能输入分式电话，空格只能是换行
                        throw new Exception("您没有群发短信的权限!");

                SmsTask st = new SmsTask(numbers, smsBody.Text.Trim(), velleno.ui.My.UserInfo.UserName);
                // SendSms fills in result; when it returns true the text is replaced with the
                // success message, and otherwise its own text is shown.
                if (st.SendSms(out result))
                    result = "短信发送成功！";
            }
            catch (Exception x)
            {
                // Any exception is shown as an error message instead of propagating.
                result = "错误：" + x.Message;
            }

            sendBox.Attributes["class"] = "hide";
            btnArea.Attributes["class"] = "hide";
            resultMsg.InnerText = result;
            resultArea.Visible = true;
        }
    }
}
