/*
 * Mirrors one flow row and carries the flow definition it runs. WorkFlow and GetTemplet both
 * expose FlowDefine, and IsExceed is computed on each read.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 一个流程实例（表 WorkFlows 的一行），FlowDefine 是它所用的流程定义。
    /// </summary>
    [Serializable]
    public class FlowInstance
    {
        public int ID { get; set; }
        public int TempletID { get; set; }
        public int FormID { get; set; }
        public string Subject { get; set; }
        public FlowState State { get; set; }
        public DateTime? StartTime { get; set; }
        public DateTime? EndTime { get; set; }
        public DateTime? FinishTime { get; set; }
        public DateTime BuildTime { get; set; }
        public WorkFlow FlowDefine { get; set; }

        /// <summary>
        /// 发起者
        /// </summary>
        public Identity Creator { get; set; }

        public WorkFlow WorkFlow
        {
            get { return FlowDefine; }
            set { FlowDefine = value; }
        }

        /// <summary>
        /// 超过了计划完成时间（已完成的按完成时间计）
        /// </summary>
        public bool IsExceed
        {
            // False when EndTime is unset. Otherwise FinishTime, or the current local time while
            // the flow is unfinished, must be strictly later. EndTime 10:00 with FinishTime 10:00
            // is not exceeded.
            get { return EndTime.HasValue && (FinishTime ?? DateTime.Now) > EndTime.Value; }
        }

        /// <summary>
        /// Returns the flow definition, typed as object.
        /// </summary>
        public object GetTemplet()
        {
            return FlowDefine;
        }

        /// <summary>
        /// 查询当前步骤时所用的流程ID
        /// </summary>
        public int GetStatus()
        {
            // Returns ID as it is.
            return ID;
        }
    }
}
