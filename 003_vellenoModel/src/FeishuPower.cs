/*
 * Two permission flags for Feishu messaging, one for single sends and one for batch sends, both
 * off by default.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public class FeishuPower
    {
        /// <summary>允许单条消息发送</summary>
        public bool AllowSend;
        /// <summary>允许批量消息发送</summary>
        public bool AllowBatchSend;

        public FeishuPower()
        {
            this.AllowSend = false;
            this.AllowBatchSend = false;
        }
    }
}
