namespace velleno.Model
{
    /// <summary>
    /// 流程实例的状态，以字节保存在表 WorkFlows 的 State 列
    /// </summary>
    public enum FlowState : byte
    {
        /// <summary> 草稿，尚未提交 </summary>
        None = 0,
        /// <summary> 已初始化，等待发起 </summary>
        Inited = 1,
        /// <summary> 运行中 </summary>
        Running = 2,
        /// <summary> 暂停 </summary>
        Paused = 3,
        /// <summary> 已结案 </summary>
        Finished = 4,
        /// <summary> 被否决 </summary>
        Vetoed = 5,
        /// <summary> 已中止 </summary>
        Aborted = 6,
        /// <summary> 已撤销 </summary>
        Canceled = 7,
        /// <summary> 已归档 </summary>
        Backup = 8,
        // 调用方使用的其他名称，与上面的成员同值
        Progressing = Running,
        Suspend = Paused,
        Draft = None, Completed = Finished, Rejected = Vetoed,
    }
}
