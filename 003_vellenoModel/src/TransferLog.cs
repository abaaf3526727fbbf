/*
 * Serializable record of a step executor handover: the task ID, which may be null, the user, the
 * time and the log text.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 步骤办理人的转交记录
    /// </summary>
    [Serializable]
    public class TransferLog
    {
        public int? TaskId { get; set; }
        public string User { get; set; }
        public DateTime Time { get; set; }
        public string Log { get; set; }
    }
}
