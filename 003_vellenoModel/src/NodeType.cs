/*
 * Serializable node kinds Start, Normal and End; Common is an alias of Normal (1).
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public enum NodeType : int
    {
        Start = 0,
        Normal = 1,
        End = 2,
        // 调用方使用的其他名称，与上面的成员同值
        Common = Normal,
    }
}
