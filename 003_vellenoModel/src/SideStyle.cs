using velleno.Utility;

namespace velleno.Model
{
    /// <summary>
    /// 侧边栏样式。
    /// </summary>
    public enum SideStyle
    {
        /// <summary>
        /// As value 0, None is what an unassigned field of this enum holds.
        /// </summary>
        None,
        /// <summary> 淡色。如：ItemCell的背景色 </summary>
        Light,
        /// <summary> 深色。如：命令区的背景色 </summary>
        Dark,
        /// <summary> 浅土黄色，适合于处公文：代码字段、文号等字段显示 </summary>
        Buff,
    }
}
