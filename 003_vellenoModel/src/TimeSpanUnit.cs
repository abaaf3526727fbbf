/*
 * Units of a time span, numbered from Millisecond 0 upward through Year 8, with WorkDay 9 added
 * last rather than in size order.
 */
namespace velleno.Model
{
    /// <summary>
    /// 时间段的单位
    /// </summary>
    public enum TimeSpanUnit
    {
        Millisecond = 0,
        Second = 1,
        Minute = 2,
        Hour = 3,
        Day = 4,
        Week = 5,
        Month = 6,
        Quarter = 7,
        Year = 8,
        /// <summary> 工作日 </summary>
        WorkDay = 9,
    }
}
