using System;

namespace velleno.Model
{
    /// <summary>
    /// 周期性启动的流程的时间周期
    /// </summary>
    public struct LoopPeriod
    {
        /// <summary>
        /// 起始启动时间
        /// </summary>
        public DateTime StartTime;

        /// <summary>
        /// 周期单位：小时、工作日、日、周、月、季度、半年
        /// </summary>
        public TimeSpanUnit Period;

        /// <summary>
        /// 周期数
        /// </summary>
        public int Quantity;
    }
}
