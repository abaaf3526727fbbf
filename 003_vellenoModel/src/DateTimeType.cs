namespace velleno.Model
{
    /// <summary>
    /// 日期时间的显示格式。名称以文本保存在字段的选项中，读取时按名称解析；Time.getFormat 按名称取格式，
    /// 所以同值的名称都对应同一个格式。以格式命名的成员（如 yyyy年MM月dd日）本身就是格式。
    /// </summary>
    public enum DateTimeType
    {
        /// <summary> 2024-05-01 08:30:00 </summary>
        DateTime = 0,
        /// <summary> 2024-05-01 </summary>
        Date = 1,
        /// <summary> 2024-05-01 08:30 </summary>
        DateMinute = 2,
        /// <summary> 2024-5-1 8:30 </summary>
        yyyyMd_Hm = 3,
        /// <summary> 简短的日期时间 </summary>
        NormalShort = 4,
        /// <summary> 2024-05-01 08 </summary>
        DateHour = 5,
        /// <summary> 2024 </summary>
        Year = 6,
        /// <summary> 2024-05 </summary>
        YearMonth = 7,
        /// <summary> 2024-5 </summary>
        yyyyM = 8,
        /// <summary> 季度 </summary>
        Quarter = 9,
        /// <summary> 半年 </summary>
        HalfYear = 10,
        /// <summary> 05-01 </summary>
        MD = 11,
        /// <summary> 05-01 08:30:00 </summary>
        MDAndHMS = 12,
        /// <summary> 08:30:00 </summary>
        Time = 13,
        /// <summary> 08（时） </summary>
        HH = 14,
        /// <summary> 05（月） </summary>
        MM = 15,
        /// <summary> 08:30 </summary>
        HourMinute = 16,
        /// <summary> 年和周 </summary>
        Week = 17,
        yyyy年MM月dd日 = 18,
        yyyy年MM月 = 19,
        MM月dd日 = 20,
        HH时mm分ss秒 = 21,
        HH时mm分 = 22,
        /// <summary> 上午08时30分00秒 </summary>
        ahh时mm分ss秒 = 23,
        /// <summary> 上午08时30分 </summary>
        ahh时mm分 = 24,
        /// <summary> RFC 1123 格式（用于 HTTP） </summary>
        InternetTime = 25,
        /// <summary> Unix 时间戳 </summary>
        RawTimestamp = 26,
        /// <summary> 日期（“ly_”一组格式，与上面的同名格式宽度不同） </summary>
        ly_date = 27,
        ly_DateTime = 28,
        ly_Minute = 29,
        ly_Time = 30,
        /// <summary> 2024（与 Year 的中文格式不同） </summary>
        Y = 31,
    }
}
