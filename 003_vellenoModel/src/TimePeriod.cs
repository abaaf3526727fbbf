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
