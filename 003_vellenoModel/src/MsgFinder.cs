/*
 * Search terms for messages: strings for text and people, and two nullable send times bounding the
 * range.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 查找站内消息的条件
    /// </summary>
    [Serializable]
    public class MsgFinder
    {
        public string SubjectKey { get; set; }
        public string ContentKey { get; set; }
        public string FileKey { get; set; }
        public string Sender { get; set; }
        public string Sendee { get; set; }
        public DateTime? StartSendTime { get; set; }
        public DateTime? EndSendTime { get; set; }
    }
}
