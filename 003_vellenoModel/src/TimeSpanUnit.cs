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
        // 调用方使用的其他名称，与上面的成员同值
        Milliseconds = Millisecond, Seconds = Second, Minutes = Minute,
        Days = Day, day = Day, 日 = Day, 自然日 = Day,
        month = Month, 月 = Month, 自然月 = Month,
        Season = Quarter, 季 = Quarter,
        year = Year, 年 = Year, 自然年 = Year,
    }
}
