namespace velleno.Model
{
    /// <summary>
    /// The order here is not by size: Day is 4, after Year, so compare by name, not by number.
    /// </summary>
    public enum Period : int
    {
        Week = 0,
        Month = 1,
        Quarter = 2,
        Year = 3,
        Day = 4,
        Hour = 5,
        Minute = 6,
        // 调用方使用的其他名称，与上面的成员同值
        每天的 = Day,
    }
    
    public enum DatePart : int
    {
        /// <summary>
        /// 昨天/上个月
        /// </summary>
        Previous = 0,
        /// <summary>
        /// 今天/本月
        /// </summary>
        Current = 1,
        /// <summary>
        /// 明天/下个月
        /// </summary>
        Next = 2,
        /// <summary>
        /// 最后
        /// </summary>
        Last = 3,
        /// <summary>
        /// 未来
        /// </summary>
        Future = 4,
        /// <summary>
        /// 之前
        /// </summary>
        Before = 5,
        /// <summary>
        /// 以后
        /// </summary>
        After = 6,
        // 调用方使用的其他名称，与上面的成员同值
        上1个 = Previous, Yesterday = Previous, Past = Previous,
        本 = Current, RelativeDate = Current, Today = Current, This = Current, 年Y = Current, 季度Q = Current,
        月M = Current, 星期日WW = Current,
        下1个 = Next,
        上n个 = Last, LatestNWeeks = Last, LatestNDays = Last,
        下n个 = Future, NextNWeeks = Future, NextNDays = Future,
        SectionBefore = Before,
        SectionAfter = After,
    }
    /// <summary>
    /// Month is 0 and Week is 1, the opposite of Period, so values cannot be cast across.
    /// </summary>
    public enum DateSection : int
    {
        Month = 0,
        Week = 1,
        Quarter = 2,
        Year = 3,
        Day = 4,
        Hour = 5,
        // 调用方使用的其他名称，与上面的成员同值
        年份 = Year,
        天 = Day,
        月份 = Month,
        星期 = Week,
        季度 = Quarter,
    }

    /// <summary>
    /// Values are fixed so stored settings keep their meaning.
    /// </summary>
    public enum PeriodLocation : int
    {
        Front = 0,
        Back = 1,
    }
}
