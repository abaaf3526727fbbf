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
        Fixed = Assigned, 指定人员 = Assigned, Users = Assigned, TplField = Assigned, Dynamic = Assigned,
        Fuzzy = Assigned, XmlDefined = Assigned, SpecUsers = Assigned, Private = Assigned, 固定人员 = Assigned,
        CustomUser = Assigned, 指定的人 = Assigned, 指定用户 = Assigned, CommonExecutor = Assigned, Member = Assigned,
        EachOne = Assigned,
        AssignedByPrev = AssignByPrev, XmlSetByPrev = AssignByPrev, Proposer = AssignByPrev, Select = AssignByPrev,
        智能计算的上级 = AssignByPrev, Any = AssignByPrev, MultiLevel = AssignByPrev, 待定人员 = AssignByPrev,
        ManualSpecify = AssignByPrev,
        AssignedByFlowOrPrev = AssignByPrevInAssigned, Mixed = AssignByPrevInAssigned, 选择人员 = AssignByPrevInAssigned,
        All = AllButAssigned, Finish = AllButAssigned, AllMembers = AllButAssigned,
        Manual = AssignByFields, 动态 = AssignByFields, 依据字段的指示用户处理 = AssignByFields, 依据文档指定的人 = AssignByFields,
        FieldUser = AssignByFields, Field = AssignByFields,
    }
}
