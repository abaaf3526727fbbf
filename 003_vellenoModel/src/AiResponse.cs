/*
 * Models a parsed AI chat reply: intent, execution, optional function call, call-to-action label,
 * reply text and format, and required table IDs. AiMsgRecord is a stored message with ID, role,
 * content, intent and time.
 */
using Newtonsoft.Json.Linq;
using System;

namespace velleno.Model
{
    public class AiChatResponse
    {
        private string _intent;

        public string intent
        {
            get => _intent;
            set
            {
                // A null or empty intent becomes "unknown".
                if (string.IsNullOrEmpty(value))
                {
                    _intent = "unknown";
                    return;
                }
                _intent = value;

                // 1) 截断：遇到这些符号就认为后面是“误混入的字段”，直接截掉
                int cut = _intent.IndexOfAny("/\\:：(（，,;|>".ToCharArray());
                // The check is cut > 0, so a separator at position 0 is not cut. For example, "
                // Chart/data" has '/' at index 6, so it is cut to " Chart" and then normalized to
                // "chart".
                if (cut > 0)
                    _intent = _intent.Substring(0, cut);

                // 2) 归一化：大小写 & 空白
                _intent = _intent.Trim().ToLowerInvariant();
            }
        }

        public Execution execution { get; set; }

        public AiFunctionCall function_call { get; set; }

        public string cta_label { get; set; }

        public string reply { get; set; }

        public ReplyFormat reply_format { get; set; }

        public int[] require_table_ids { get; set; }
    }

    public class AiMsgRecord
    {
        public int ID { get; set; }

        public string Role { get; set; }

        public string Content { get; set; }

        public string Intent { get; set; }

        public DateTime Time { get; set; }
    }
}
