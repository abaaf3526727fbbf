using System;

namespace velleno.Model
{
    /// <summary>
    /// 流程中的一个任务（表 Tasks 的一行）。NodeID 以“_”开头的是沟通任务。
    /// </summary>
    [Serializable]
    public struct Task
    {
        public int ID;
        public int FlowID;
        public string NodeID;
        public string NodeName;
        public NodeState State;
        public int ExerCount;
        public DateTime StartTime;
        public DateTime? EndTime;
        public DateTime? FinishTime;
        public bool IsExceed;

        /// <summary>
        /// 移交者
        /// </summary>
        public Identity? Handover;

        /// <summary>
        /// 上一步指定的办理人
        /// </summary>
        public Executor ExecutorByPrev;

        public string FlowSubject;

        /// <summary>
        /// 已处理的人数
        /// </summary>
        public int Finished;

        /// <summary>
        /// 驳回的人数
        /// </summary>
        public int Rejected;
    }
}
