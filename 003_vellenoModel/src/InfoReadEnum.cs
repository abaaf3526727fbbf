namespace velleno.Model
{
    /// <summary>
    /// 读取信息列表的范围
    /// </summary>
    public enum InfoReadEnum
    {
        /// <summary> 所有（最近发布的） </summary>
        Default = 0,
        /// <summary> 某个栏目的 </summary>
        Category = 1,
        /// <summary> 带某个标签的 </summary>
        Tag = 2,
        /// <summary> 某个作者发布的 </summary>
        Own = 3,
        /// <summary> 当前用户的 </summary>
        My = 4,
        /// <summary> 当前用户评论过的 </summary>
        Comment = 5,
        Search = 6,
        /// <summary> 今天发布的 </summary>
        Today = 7,
        /// <summary> 昨天发布的 </summary>
        Yesterday = 8,
        /// <summary> 待审核的 </summary>
        UnAudit = 9,
        /// <summary> 某年某月发布的 </summary>
        ByYearMonth = 10,
    }
}
