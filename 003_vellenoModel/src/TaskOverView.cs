/*
 * Serializable pairing of one workflow Task with two lists of executor statuses, the leading and
 * the trailing part, for a flow overview.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 流程概览中的一个任务：任务以及办理人的前一部分和后一部分（人数多时中间的省略）
    /// </summary>
    [Serializable]
    public class TaskOverView
    {
        /// <summary>
        /// The lists are stored by reference, not copied, so later changes by the caller show here;
        /// there is no parameterless constructor.
        /// </summary>
        public TaskOverView(Task task, List<UserExecStatus> firstPart, List<UserExecStatus> lastPart)
        {
            Task = task;
            FirstPart = firstPart;
            LastPart = lastPart;
        }

        /// <summary>
        /// Task is a struct, so this getter returns a copy and its fields can't be changed in place
        /// through the property.
        /// </summary>
        public Task Task { get; set; }

        public List<UserExecStatus> FirstPart { get; set; }

        public List<UserExecStatus> LastPart { get; set; }
    }
}
