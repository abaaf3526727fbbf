using System;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 处理动作。
    /// </summary>
    [Serializable]
    public enum ProcessAction
    {
        /// <summary> 被动执行；任一人。 </summary>
        Any,
        /// <summary> 主动处决；同意。 </summary>
        Pass,
        /// <summary> 主动处决；驳回。 </summary>
        Reject,
        /// <summary> 任一节点完成后调用，用来检查是否应该执行审批动作。 </summary>
        Complete = 4,
        /// <summary> 退回 </summary>
        回退 = 5,
        /// <summary> 转交 </summary>
        转交 = 6,
    }
}
