namespace velleno.Model
{
    /// <summary>
    /// 工作流事务记录。
    /// </summary>
    public enum WorkFlowTime : int
    {
        /// <summary>
        /// 起始点。
        /// </summary>
        StartTime = 0,
        /// <summary>
        /// 结束点。
        /// </summary>
        EndTime = 1,
        /// <summary>
        /// 最终办结时间。
        /// </summary>
        FinishTime = 2,
    }

    /// <summary>
    /// 工作流业务人员。
    /// </summary>
    public enum WorkFlowUser : int
    {
        /// <summary>
        /// 任务创建人。
        /// </summary>
        Creator = 0,
        /// <summary>
        /// 任务经办人。
        /// </summary>
        Handover = 1,
        /// <summary>
        /// 流程参与人。
        /// </summary>
        FlowParticipant = 2,
        /// <summary>
        /// 任务办理人。
        /// </summary>
        TaskParticipant = 3,
    }
}
