/*
 * Serializable shop settings: payment and delivery options, business rules with a comment, and
 * order-notification e-mail switches and templates for the administrator and the customer.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 商城的设置
    /// </summary>
    [Serializable]
    public class eShopSetting
    {
        public eShopSetting()
        {
            // Only the three collections are created; the e-mail address and templates stay null
            // and both notify switches false until set.
            PayWays = new Dictionary<string, string>();
            SendWays = new List<string>();
            BusinessRules = new List<BusinessRule>();
        }

        /// <summary>
        /// 支付方式及其说明
        /// </summary>
        public Dictionary<string, string> PayWays { get; set; }

        public List<string> SendWays { get; set; }

        public List<BusinessRule> BusinessRules { get; set; }

        /// <summary>
        /// 业务规则的说明
        /// </summary>
        public string BusinessComment { get; set; }

        public string AdminEmail { get; set; }

        /// <summary>
        /// 有新订单时发邮件通知管理员
        /// </summary>
        public bool AdminNotify_Order { get; set; }

        /// <summary>
        /// Subject and body templates are separate strings, one pair for the administrator here and
        /// another pair for the customer below.
        /// </summary>
        public string AdminEmailSubjTemplet_Order { get; set; }

        public string AdminEmailTemplet_Order { get; set; }

        /// <summary>
        /// 订单提交后发邮件通知顾客
        /// </summary>
        public bool CustomerNotify_Order { get; set; }

        public string CustomerEmailSubjTemplet_Order { get; set; }

        public string CustomerEmailTemplet_Order { get; set; }
    }
}
