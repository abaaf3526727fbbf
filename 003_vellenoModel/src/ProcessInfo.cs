/*
 * Tracks background processing for one template; SleepTime can only be set through SetSleepTime.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 一个模板上的后台处理进度：剩余的次数、最少的次数、是否报告，以及下次执行前的等待时间
    /// </summary>
    public class ProcessInfo
    {
        public int LeftCount { get; set; }

        public int MinCount { get; set; }

        public bool Report { get; set; }

        /// <summary>
        /// 下次执行前等待的毫秒数
        /// </summary>
        public int SleepTime { get; private set; }

        public void SetSleepTime(int milliseconds)
        {
            // Stored as given with no range check, so zero or negative values are kept.
            SleepTime = milliseconds;
        }
    }
}
