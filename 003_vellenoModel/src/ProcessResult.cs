/*
 * Reports the outcome of handling a task: a message, whether the flow ended, and the names of the
 * next steps it moved to.
 */
using System.Collections.Specialized;

namespace velleno.Model
{
    /// <summary>
    /// 办理任务的结果
    /// </summary>
    public class ProcessResult
    {
        public ProcessResult()
        {
            TransferedNexts = new StringCollection();
        }

        public ProcessResult(string message, StringCollection transferedNexts, bool flowFinished)
        {
            Message = message;
            // The passed collection is kept as is, so a null argument leaves TransferedNexts null,
            // unlike the parameterless constructor, which starts with an empty collection.
            TransferedNexts = transferedNexts;
            FlowFinished = flowFinished;
        }

        public string Message { get; set; }

        public bool FlowFinished { get; set; }

        /// <summary>
        /// 转到的后续步骤的名称
        /// </summary>
        public StringCollection TransferedNexts { get; set; }
    }
}
