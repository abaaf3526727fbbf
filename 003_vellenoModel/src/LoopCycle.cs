/*
 * A reminder cycle: Quantity times TimeUnit, plus two switches for unchanged data and attached
 * data; TotalSeconds converts the cycle to seconds.
 */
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

        /// <summary>
        /// 提醒时附带数据
        /// </summary>
        public bool WithData { get; set; }

        /// <summary>
        /// 一个周期的秒数（月、季、年按 30、91、365 天计）
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public double TotalSeconds
        {
            get
            {
                double unit;
                switch (TimeUnit)
                {
                    case TimeSpanUnit.Millisecond: unit = 0.001; break;
                    case TimeSpanUnit.Second: unit = 1; break;
                    case TimeSpanUnit.Minute: unit = 60; break;
                    case TimeSpanUnit.Hour: unit = 3600; break;
                    // A work day counts as a full 86400-second day, the same as Day.
                    case TimeSpanUnit.Day: case TimeSpanUnit.WorkDay: unit = 86400; break;
                    case TimeSpanUnit.Week: unit = 7 * 86400; break;
                    case TimeSpanUnit.Month: unit = 30 * 86400; break;
                    case TimeSpanUnit.Quarter: unit = 91 * 86400; break;
                    // Year and any value not listed above fall here, as 365 days.
                    default: unit = 365 * 86400; break;
                }
                // An int times a double gives a double, so there is no int overflow. Quantity 2
                // with Hour gives 7200; Quantity 0 gives 0.
                return Quantity * unit;
            }
        }
    }
}
