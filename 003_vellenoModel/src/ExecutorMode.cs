using System;

namespace velleno.Model
{
    /// <summary>
    /// Starts at 1, so a default value of 0 matches no named mode.
    /// </summary>
    [Serializable]
    public enum ExecutorMode : int
    {
        /// <summary>
        /// 使用流程图中定义的执行者
        /// </summary>
        Assigned = 1,
        /// <summary>
        /// 按前一节点的执行者分配
        /// </summary>
        AssignByPrev = 2,
        /// <summary>
        /// 使用流程图中定义的执行者的上级
        /// </summary>
        AssignByPrevInAssigned = 3,
        /// <summary>
        /// 除使用流程图中除预定义的执行者外的全体人员
        /// </summary>
        AllButAssigned = 4,
        /// <summary>
        /// 自主选择
        /// </summary>
        AssignByFields = 5,
        // 调用方使用的其他名称，与上面的成员同值
        EachOne = Assigned,
        AllMembers = AllButAssigned,
    }
}
