namespace velleno.Model
{
    /// <summary>
    /// 确定步骤办理人时的上下文
    /// </summary>
    public class NodeContext
    {
        /// <summary>
        /// 流程的发起者
        /// </summary>
        public Identity? FlowCreator { get; set; }

        /// <summary>
        /// 移交者（上一步的办理人）
        /// </summary>
        public Identity? Handover { get; set; }


        /// <summary>
        /// 上一步指定的办理人
        /// </summary>
        public Executor ExecutorAssignedByPrev { get; set; }

        public object Record { get; set; }
    }
}
