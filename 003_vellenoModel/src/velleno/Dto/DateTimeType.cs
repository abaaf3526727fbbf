using System.ComponentModel;

namespace velleno.Dto;

/// <summary>
/// 日期时间字段的显示格式（AI 设计结果中的取值）
/// </summary>
[Description("日期时间字段的显示格式")]
public enum DateTimeType
{
    /// <summary>仅日期，如 2024-05-01</summary>
    DateOnly,
    /// <summary>日期和时间，如 2024-05-01 08:30:00</summary>
    DateTime,
    /// <summary>日期和时分，如 2024-05-01 08:30</summary>
    DateMinute,
    /// <summary>仅时间，如 08:30:00</summary>
    TimeOnly,
    /// <summary>年月，如 2024-05</summary>
    YearMonth,
    /// <summary>年，如 2024</summary>
    Year,
}
