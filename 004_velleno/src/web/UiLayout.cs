using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// 页面适用的界面类型
    /// </summary>
    public enum UiLayout
    {
        /// <summary>
        /// Auto is the default value (0) of this enum.
        /// </summary>
        Auto,
        //适用于 电脑系统的 页面
        PC,
        //适用于移动系统的页面
        Mobile
    }
}
