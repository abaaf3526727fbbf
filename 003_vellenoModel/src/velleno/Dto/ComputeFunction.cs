using System.ComponentModel;

namespace velleno.Dto;

/// <summary>
/// 统计函数（聚合函数），AI 设计结果中的取值
/// </summary>
[Description("统计函数（聚合函数）")]
public enum ComputeFunction
{
    /// <summary>求和</summary>
    sum,
    /// <summary>平均值</summary>
    avg,
    /// <summary>最大值</summary>
    max,
    /// <summary>最小值</summary>
    min,
    /// <summary>计数</summary>
    count,
}
