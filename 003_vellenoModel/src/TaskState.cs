namespace velleno.Model
{
    /// <summary>
    /// 任务的状态，与 NodeState 共用表 Tasks 的 State 列，数值与 NodeState 一致
    /// </summary>
    public enum TaskState : byte
    {
        /// <summary> 执行中（NodeState.Received） </summary>
        Working = 0,
        /// <summary> 等待中（NodeState.Partially） </summary>
        Waiting = 1,
        /// <summary> 已处理（NodeState.Completed） </summary>
        Processed = 4,
        /// <summary> 已取消（NodeState.Abort） </summary>
        已取消 = 7,
    }
}
