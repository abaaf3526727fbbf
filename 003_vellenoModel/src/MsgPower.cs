/*
 * Two public flags for send rights, both false by default.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 站内消息的权限
    /// </summary>
    [Serializable]
    public class MsgPower
    {
        public bool AllowSend;
        public bool AllowBatchSend;
    }
}
