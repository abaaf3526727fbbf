namespace velleno.Model
{
    /// <summary>
    /// AI 写作结果写入的位置
    /// </summary>
    public enum WriteIn
    {
        /// <summary> 信息中心 </summary>
        InfoCenter = 0,
        /// <summary> 话题表中话题所在的记录 </summary>
        话题表 = 1,
    }
}
