/*
 * One message-list row holding ID, subject, sender and send time. The empty constructor is for
 * serializers.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 消息列表中的一项
    /// </summary>
    [Serializable]
    public class MsgIndex
    {
        public MsgIndex()
        {
        }

        /// <summary>
        /// The arguments come in this order: id, subject, sender, send time.
        /// </summary>
        public MsgIndex(int id, string subject, string sender, DateTime sendTime)
        {
            ID = id;
            Subject = subject;
            Sender = sender;
            SendTime = sendTime;
        }

        public int ID { get; set; }
        public string Subject { get; set; }
        public string Sender { get; set; }
        public DateTime SendTime { get; set; }
    }
}
