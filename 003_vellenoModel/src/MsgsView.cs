/*
 * Per-user message list settings.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 用户的消息列表设置
    /// </summary>
    [Serializable]
    public class MsgsView
    {
        public MsgsView()
        {
            // Type is left at MsgType's zero value.
            PageSize = 15;
        }

        public MsgsView(MsgType type, int pageSize)
        {
            Type = type;
            // Stored without checks, so 0 or a negative size passes through as given.
            PageSize = pageSize;
        }

        /// <summary>
        /// 默认显示的消息类别
        /// </summary>
        public MsgType Type { get; set; }

        public int PageSize { get; set; }
    }
}
