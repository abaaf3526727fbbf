namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so stored targets keep their meaning.
    /// </summary>
    public enum InnerLinkTarget : int
    {
        QueryResults = 0,
        Directory = 1,
        Url = 2,
        // 调用方使用的其他名称，与上面的成员同值
        ToTemplet = QueryResults, Templet = QueryResults, FilterByField = QueryResults, 模板 = QueryResults,
        Master = QueryResults,
        ToDir = Directory, Dir = Directory, Catalog = Directory, DireLink = Directory,
        ExternalPage = Url, 指定网址 = Url, 静态页 = Url, Address = Url,
    }
}
