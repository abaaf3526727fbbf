/*
 * Serializable row of a to-do or done list that joins one task's node, state, times and counts
 * with its flow's subject, creator, state and overdue flag.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 待办/已办列表中的一项任务，含所属流程的信息
    /// </summary>
    [Serializable]
    public class TaskInstance
    {
        public int ID { get; set; }
        /// <summary>
        /// TaskID is kept apart from ID; both are plain integers filled by whoever builds the row.
        /// </summary>
        public int TaskID { get; set; }
        public int FlowID { get; set; }
        public int TempletID { get; set; }
        public int FormID { get; set; }
        public string Subject { get; set; }
        public string FlowSubject { get; set; }
        public string FlowCreator { get; set; }
        public FlowNode Node { get; set; }
        public NodeState State { get; set; }
        public FlowState FlowState { get; set; }
        public DateTime StartTime { get; set; }
        /// <summary>
        /// EndTime and FinishTime are nullable and hold null when no value has been set.
        /// </summary>
        public DateTime? EndTime { get; set; }
        public DateTime? FinishTime { get; set; }
        /// <summary>
        /// Handover is a nullable Identity and is null when there is no handover.
        /// </summary>
        public Identity? Handover { get; set; }
        public int ExerCount { get; set; }

        /// <summary>
        /// 通过的人数
        /// </summary>
        public int Passed { get; set; }

        public int Rejected { get; set; }

        /// <summary>
        /// 各办理人的完成百分比之和
        /// </summary>
        public int TotalPercent { get; set; }

        public bool IsExceed { get; set; }

        /// <summary>
        /// 所属流程已超时
        /// </summary>
        public bool FlowExceed { get; set; }

        public bool IsCommTask { get; set; }
    }
}
