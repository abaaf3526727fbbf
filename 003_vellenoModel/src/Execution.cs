namespace velleno.Model
{
    /// <summary>
    /// AI 回复的执行方式
    /// </summary>
    public enum Execution
    {
        /// <summary> 直接以流的形式回复 </summary>
        Stream = 0,
        /// <summary> 由页面自动调用函数 </summary>
        自调用 = 1,
        /// <summary> 经用户确认后调用函数 </summary>
        需确认后自调用 = 2,
        /// <summary> 查询知识库 </summary>
        knowledge_base_query = 3,
    }
}
