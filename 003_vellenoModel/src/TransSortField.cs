namespace velleno.Model
{
    /// <summary>
    /// 待办、已办列表的排序依据
    /// </summary>
    public enum TransSortField
    {
        /// <summary>任务状态</summary>
        State,
        /// <summary>流程标题</summary>
        SubjectKey,
        /// <summary>发起者</summary>
        Sender,
        /// <summary>移交者</summary>
        Receiver,
        /// <summary>任务开始时间</summary>
        SendTime,
        /// <summary>任务期限</summary>
        EndTime,
        /// <summary>办理时间</summary>
        ReceiveTime,
        /// <summary>流程状态</summary>
        FState,
        /// <summary>流程发起时间</summary>
        Started,
        /// <summary>最后处理时间</summary>
        LastProcessed,
        /// <summary>流程完成时间</summary>
        FlowComplete,
        // 调用方使用的其他名称，与上面的成员同值
        UsedTime = ReceiveTime,
    }
}
