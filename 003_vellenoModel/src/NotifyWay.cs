using System;

namespace velleno.Model
{
    /// <summary>
    /// 通知方式，可以组合。以数值保存在提醒和流程步骤的设置中。
    /// </summary>
    [Flags]
    public enum NotifyWay : byte
    {
        None = 0,
        /// <summary> 站内消息 </summary>
        Message = 1,
        /// <summary> 电子邮件 </summary>
        Email = 2,
        /// <summary> 短信 </summary>
        Sms = 4,
        /// <summary> 微信或企业微信 </summary>
        Weixin = 8,
        /// <summary> 飞书 </summary>
        Feishu = 16,
        // 调用方使用的其他名称，与上面的成员同值
        EmailAndLetter = Email | Message,
    }
}
