/*
 * Bundles the flow instance, the step being processed and the template, so that code working on a
 * record in a flow gets all three together.
 */
namespace velleno.Model
{
    /// <summary>
    /// 在流程中操作记录时的上下文：流程实例、正在办理的步骤（未在办理时为空）和模板
    /// </summary>
    public class FlowContext
    {
        public FlowContext()
        {
        }

        public FlowContext(FlowInstance flowInstance, FlowNode nodeProcessing, Templet templet)
        {
            FlowInstance = flowInstance;
            NodeProcessing = nodeProcessing;
            Templet = templet;
        }

        public FlowInstance FlowInstance { get; set; }

        public FlowNode NodeProcessing { get; set; }

        public Templet Templet { get; set; }
    }
}
