using System;

namespace velleno.Model
{
    /// <summary>
    /// 概览视图的设置
    /// </summary>
    [Serializable]
    public class OverViewSetting
    {
        public OverViewFormat ViewFormat { get; set; }

        /// <summary>
        /// ViewFormat 为详情布局时使用的布局名称
        /// </summary>
        public string UsedDetailLayout { get; set; }

        /// <summary>
        /// ViewFormat 为自定义时的 HTML 模板
        /// </summary>
        public string HtmlTemplet { get; set; }
    }
}
