/*
 * Holds the title and the text of one reminder for each notification way: site message, email,
 * SMS, WeChat and Feishu.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 一次提醒在各种通知方式下的内容
    /// </summary>
    [Serializable]
    public class RemindContent
    {
        public RemindContent()
        {
        }

        /// <summary>
        /// 飞书消息与微信消息的内容相同；短信（纯文本）在标题之后
        /// </summary>
        public RemindContent(string title, string smsContent, string msgContent, string mailContent, string weixinContent)
        {
            // The arguments come as title, SMS, message, mail, WeChat, an order that differs from
            // the properties; FeishuContent gets the WeChat text, so set it afterwards to send
            // Feishu something different.
            Title = title;
            MsgContent = msgContent;
            SmsContent = smsContent;
            MailContent = mailContent;
            WeixinContent = weixinContent;
            FeishuContent = weixinContent;
        }

        public string Title { get; set; }

        public string MsgContent { get; set; }
        public string MailContent { get; set; }
        public string SmsContent { get; set; }
        public string WeixinContent { get; set; }
        public string FeishuContent { get; set; }
    }
}
