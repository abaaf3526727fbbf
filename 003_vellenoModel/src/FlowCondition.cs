using System;

namespace velleno.Model
{
    /// <summary>
    /// 转到后续步骤的条件：记录满足 Filter，并（或）办理动作为 ProcessAction
    /// </summary>
    [Serializable]
    public class FlowCondition
    {
        public Filter Filter { get; set; }

        public ProcessAction ProcessAction { get; set; }

        /// <summary>
        /// Filter 与 ProcessAction 之间的逻辑关系
        /// </summary>
        public LogicOperator LogicOperator { get; set; }

        public LogicOperator CombineLogic
        {
            get { return LogicOperator; }
            set { LogicOperator = value; }
        }
    }
}
