namespace velleno.Model
{
    /// <summary>
    /// 搜索模式。
    /// </summary>
    public enum SearchMode
    {
        /// <summary>
        /// 常规模式。搜索某个单位下的内容。
        /// </summary>
        Normal,
        /// <summary>
        /// 单位全文模式。按单位去搜索层级全文搜索。
        /// </summary>
        NavLevely,
        /// <summary>
        /// 平铺模式。类似：快速定位。
        /// </summary>
        Tile,
        // 调用方使用的其他名称，与上面的成员同值
        Traditional = Normal, Simple = Normal, Mode0 = Normal, 预设条件 = Normal, Select = Normal,
        Navigating = NavLevely, 逐级导航 = NavLevely,
        占位变量 = Tile, LadderPrice = Tile,
    }
}
