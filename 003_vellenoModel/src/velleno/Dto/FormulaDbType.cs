using System.ComponentModel;

namespace velleno.Dto;

/// <summary>
/// 公式字段的结果数据类型（AI 设计结果中的取值）
/// </summary>
[Description("公式字段的结果数据类型")]
public enum FormulaDbType
{
    /// <summary>数值</summary>
    Decimal,
    /// <summary>日期时间</summary>
    DateTime,
    /// <summary>是/否</summary>
    Boolean,
    /// <summary>文本</summary>
    String,
}
