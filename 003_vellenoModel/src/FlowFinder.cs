/*
 * Each nullable member left null adds no restriction to the search.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 查找流程的条件，为空的条件不限制
    /// </summary>
    [Serializable]
    public class FlowFinder
    {
        public int? TempletID { get; set; }
        public Filter Filter { get; set; }
        public FlowState? State { get; set; }
        public bool? IsExceed { get; set; }
        public string SubjectKey { get; set; }

        /// <summary>
        /// 按哪个时间（表 WorkFlows 的列）筛选
        /// </summary>
        public WorkFlowTime? TimeCondition { get; set; }

        /// <summary>
        /// These two are plain DateTime, so when they are not set they hold DateTime.MinValue, not
        /// null.
        /// </summary>
        public DateTime StartTime { get; set; }
        public DateTime EndTime { get; set; }
    }
}
