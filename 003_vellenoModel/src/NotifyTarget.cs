using System;

namespace velleno.Model
{
    /// <summary>
    /// 流程通知的对象，可以组合
    /// </summary>
    [Flags]
    public enum NotifyTarget : byte
    {
        None = 0,
        /// <summary> 流程的所有参与者 </summary>
        FlowParticipant = 8,
        /// <summary> 任务的执行者 </summary>
        TaskExecutor = 4,
        /// <summary> 流程发起者 </summary>
        FlowCreator = 1,
        /// <summary> 移交方（上一步的办理人） </summary>
        Handover = 2,
    }
}
