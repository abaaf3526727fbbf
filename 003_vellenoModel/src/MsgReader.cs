/*
 * Keeps the type, finder and sort of the list being read.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 阅读消息列表时的状态：类型、查找条件和排序，用于取上一条和下一条
    /// </summary>
    [Serializable]
    public class MsgReader
    {
        public MsgType Type { get; set; }

        public MsgFinder Finder { get; set; }

        public MsgsSort Sort { get; set; }
    }
}
