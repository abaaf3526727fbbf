using System;

namespace velleno.Model
{
    /// <summary>
    /// 提醒的循环周期：每 Quantity 个 TimeUnit 检查一次
    /// </summary>
    [Serializable]
    public class LoopCycle
    {
        public int Quantity { get; set; }

        public TimeSpanUnit TimeUnit { get; set; }

        /// <summary>
        /// 数据没有变化时不提醒
        /// </summary>
        public bool IgnoreUnchanged { get; set; }
    }
}
