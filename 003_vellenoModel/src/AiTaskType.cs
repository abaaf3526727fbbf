namespace velleno.Model
{
    /// <summary>
    /// AI 写作任务的类型
    /// </summary>
    public enum AiTaskType
    {
        /// <summary> 自由写作 </summary>
        FreeWrite = 0,
        /// <summary> 按话题表中的话题写作 </summary>
        话题 = 1,
    }
}
