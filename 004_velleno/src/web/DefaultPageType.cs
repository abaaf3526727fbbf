using System;

namespace velleno.web
{
    /// <summary>
    /// Marked serializable, so renaming or reordering members can break stored values that hold it.
    /// </summary>
    [Serializable]
    public enum DefaultPageType
    {
        /// <summary>
        /// 常用页面常用页面(按钮或菜单)
        /// </summary>
        CommonPage,
        /// <summary>
        /// 模型(排除目录(下面),公共模型(下面))
        /// </summary>
        Templet,
        /// <summary>
        /// 目录
        /// </summary>
        Dir,
        /// <summary>
        /// 网址
        /// </summary>
        CustomUrl,
        /// <summary>
        /// 捷径
        /// </summary>
        Shortcut
    }
}
