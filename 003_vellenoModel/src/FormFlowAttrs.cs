using System;

namespace velleno.Model
{
    /// <summary>
    /// 保存记录时随之发起流程的参数
    /// </summary>
    public class FormFlowAttrs
    {
        public string Subject { get; set; }

        /// <summary>
        /// 计划完成时间，空时不限
        /// </summary>
        public DateTime? EndTime { get; set; }

        /// <summary>
        /// 发起者的身份，空时用记录创建者的第一个身份
        /// </summary>
        public Identity? Identity { get; set; }
    }
}
