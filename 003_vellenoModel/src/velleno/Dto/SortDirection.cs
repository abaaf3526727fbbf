using System.ComponentModel;

namespace velleno.Dto;

/// <summary>
/// 排序方向（AI 设计结果中的取值）
/// </summary>
[Description("排序方向")]
public enum SortDirection
{
    /// <summary>升序</summary>
    Asc,
    /// <summary>降序</summary>
    Desc,
}
