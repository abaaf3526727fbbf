/*
 * Defines a data reminder on a template: when to check, how often to repeat, whom to notify and by
 * which ways, and whether it is enabled.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 数据提醒（表 Remind）：在 CheckMoment 或按 LoopCycle 检查模板中满足 Condition 的记录并通知 Receiver
    /// </summary>
    [Serializable]
    public class Reminder
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public int TempletID { get; set; }
        public Filter Condition { get; set; }
        public CheckMoment CheckMoment { get; set; }
        public DateTime StartTime { get; set; }
        public LoopCycle LoopCycle { get; set; }
        public Executor Receiver { get; set; }
        public bool Enabled { get; set; }
        /// <summary>
        /// A flags value, so several ways can be combined, e.g. Email | Sms.
        /// </summary>
        public NotifyWay RemindWay { get; set; }
        public DateTime? LastCheck { get; set; }
        public RemindOption Options { get; set; }
    }
}
