using System;

namespace velleno.Model
{
    /// <summary>
    /// 条件格式：满足 Condition 的记录以 CssClass 显示，AtTop 时置顶
    /// </summary>
    [Serializable]
    public class CondFormat
    {
        public Filter Condition { get; set; }

        public string CssClass { get; set; }

        public string BgColor { get; set; }

        public string ForeColor { get; set; }

        /// <summary>
        /// 应用格式的字段，空时为整行
        /// </summary>
        public string FormatRange { get; set; }

        public bool AtTop { get; set; }
    }
}
