using System;
using System.Collections.Specialized;

namespace velleno.Model
{
    /// <summary>
    /// 缩略图视图的设置
    /// </summary>
    [Serializable]
    public class ThumbSetting
    {
        /// <summary>
        /// 作为缩略图的图片字段
        /// </summary>
        public string ThumbFieldName { get; set; }

        /// <summary>
        /// 鼠标停留时显示的字段
        /// </summary>
        public StringCollection HoverShowing { get; set; }
    }
}
