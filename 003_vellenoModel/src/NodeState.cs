namespace velleno.Model
{
    /// <summary>
    /// Values are stored as numbers; the comments below give each state.
    /// </summary>
    public enum NodeState : int
    {
        /// <summary>
        /// 已到达状态
        /// </summary>
        Received = 0,
        /// <summary>
        /// 部分完成状态
        /// </summary>
        Partially = 1,
        /// <summary>
        /// 通过状态
        /// </summary>
        Passed = 2,
        /// <summary>
        /// 驳回状态
        /// </summary>
        Rejected = 3,
        /// <summary>
        /// 通常的完成状态
        /// </summary>
        Completed = 4,
        /// <summary>
        /// 返回状态
        /// </summary>
        Back = 5,
        /// <summary>
        /// 否决状态
        /// </summary>
        Veto = 6,
        /// <summary>
        /// 中止状态
        /// </summary>
        Abort = 7,
        // 调用方使用的其他名称，与上面的成员同值
        Processing = Received,
        Waiting = Partially,
        // trans.aspx 的任务状态列表以这两个名称取值
        Finished = Completed, Aborted = Abort,
        Running = Received,
    }
}
