/*
 * Serializable set of task search conditions: template and record filter, subject key, state,
 * overdue flag, a chosen time column with a range, and a user relation with a list of user names.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 查找任务的条件，为空的条件不限制
    /// </summary>
    [Serializable]
    public class TaskFinder
    {
        public int? TempletID { get; set; }

        /// <summary>
        /// 在模板的记录中筛选
        /// </summary>
        public Filter Filter { get; set; }

        public string SubjectKey { get; set; }

        public NodeState? State { get; set; }

        public bool? IsExceed { get; set; }

        /// <summary>
        /// 按哪个时间（任务表的列）筛选
        /// </summary>
        public WorkFlowTime? TimeCondition { get; set; }

        /// <summary>
        /// StartTime and EndTime are not nullable, so an unset bound holds DateTime.MinValue rather
        /// than null.
        /// </summary>
        public DateTime StartTime { get; set; }

        public DateTime EndTime { get; set; }

        /// <summary>
        /// Users 中的用户与任务的关系
        /// </summary>
        public WorkFlowUser? UserCondition { get; set; }

        /// <summary>
        /// 用户名，以逗号等分隔
        /// </summary>
        public string Users { get; set; }
    }
}
