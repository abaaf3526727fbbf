/*
 * Two byte-backed enums: the kind of data a form field holds and the layout mode a page is
 * rendered in.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// Values run from 0x0 to 0xF, so all sixteen kinds fit in the low four bits of the byte.
    /// </summary>
    public enum DataType : byte
    {
        /// <summary>
        /// 单行文本内容
        /// </summary>
        Text = 0x0,
        /// <summary>
        /// 数值型，可以向上取整和保留小数位数
        /// </summary>
        Numeric = 0x1,
        /// <summary>
        /// 年月日时分秒，不能指定计算方式
        /// </summary>
        DateTime = 0x2,
        SingleList = 0x3,
        MultipleList = 0x4,
        YesNo = 0x5,
        Formula = 0x6,
        Query = 0x7,
        /// <summary>
        /// 图片，可以控制其大小
        /// </summary>
        Photo = 0x8,
        File = 0x9,
        HyperLink = 0xA,
        AutoNumber = 0xB,
        SpecialText = 0xC,
        Variable = 0xD,
        Attribute = 0xE,
        Signature = 0xF,
    }
    /// <summary>
    /// Layout modes numbered 0 to 7, also stored as a byte.
    /// </summary>
    public enum LayoutType : byte
    {
        SingleColEdit = 0,
        MultiColEdit = 1,
        MultiRowEdit = 2,
        DisplayDetail = 3,
        DisplayTable = 4,
        Design = 5,
        SideBar = 6,
        HomePage = 7,
    }
}
