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
    }
}
