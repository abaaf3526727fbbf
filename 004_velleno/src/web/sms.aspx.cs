/*
 * Sends an SMS from a page. It checks that the numbers box and the message body box are not blank,
 * then builds a Record from them and the employee id held in the session. That Record goes to
 * SmsLogic.SendSms, and the rendered result is written into divMsg. Blank input shows a client
 * alert and returns before anything is sent.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using velleno.Common;
using velleno.DAL;
using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// 显示短信发送页面
    /// </summary>
    public partial class sms : System.Web.UI.Page
    {
        protected void SendSms(object sender, EventArgs e)
        {
            //创建record（用于从前台接收参数）和res对象（用于执行返回的数据）
            Record record = new Record();
            Result res = new Result();

            SmsLogic smslogic = new SmsLogic();
            if (nums.Text.Trim() == "")
            {
                res.status.code = -5;
                res.status.message = ResStatus.messageText[5] + "。发送格式为：符合联动U8规格的短信内容。";

                //退出并返回客户端脚本以显示错误消息
                Msgbox.Alert(res.status.message);
                return;
            }
            // Full-width commas become ASCII commas, so "a，b" is sent as "a,b".
            record.nums = nums.Text.Trim().Replace("，", ",");
            if (smsBody.Text.Trim().Replace("，", ",") == "")
            {
                res.status.code = -6;
                res.status.message = ResStatus.messageText[6] + "。发送格式为：符合联动U8规格的短信内容。";
                //退出并返回客户端脚本以显示错误消息
                Msgbox.Alert(res.status.message);
                return;
            }
            // Literal "&nbsp;" is escaped so it survives as text rather than becoming a space.
            record.smsBody = smsBody.Text.Trim().Replace("&nbsp;", "&amp;nbsp;");

            // Session["id"] must be set; calling ToString on a missing entry throws.
            record.empid = Session["id"].ToString();
            res = smslogic.SendSms(record);
            divMsg.InnerHtml = smslogic.ResultRender(res);
        }
}
}
