using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// 移动系统的首页类型
    /// </summary>
    public enum MobileHome
    {
        /// <summary>
        /// 移动版首页
        /// </summary>
        Mobile,
        /// <summary>
        /// 电脑版首页
        /// </summary>
        Pc
    }
}
