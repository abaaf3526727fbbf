namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so stored settings keep their meaning.
    /// </summary>
    public enum NumberPeriod : int
    {
        None = 0,
        Day = 1,
        Month = 2,
        Year = 3,
        // 调用方使用的其他名称，与上面的成员同值
        无周期 = None, 永久顺序号 = None, none = None,
        天 = Day, 每日顺序号 = Day, day = Day,
        月 = Month, 每月顺序号 = Month, month = Month,
        年 = Year, 每年顺序号 = Year, year = Year,
    }
}
