/*
 * One site message with its sender, subject, content and attachments, plus IsNew for the reading
 * user and the number of recipients.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 站内消息（表 Message）。Files 以文件名为键，值为保存的文件。
    /// </summary>
    [Serializable]
    public class Message
    {
        public int ID { get; set; }
        public string Sender { get; set; }
        public string Subject { get; set; }
        public string Content { get; set; }
        /// <summary>
        /// Nothing creates this dictionary, so it stays null until it is assigned.
        /// </summary>
        public Dictionary<string, string> Files { get; set; }
        public DateTime SendTime { get; set; }

        /// <summary>
        /// 当前用户尚未阅读
        /// </summary>
        public bool IsNew { get; set; }

        public int SendeeCount { get; set; }
    }
}
