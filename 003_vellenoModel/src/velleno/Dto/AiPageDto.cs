using System;
using System.Collections.Generic;
using System.ComponentModel;
using velleno.Model;

namespace velleno.Dto;

/// <summary>
/// 看板统计指标，用于从指定表和指定条件计算得到一个可铺到看板字段上的单值。
/// </summary>
[Description("看板统计指标。定义如何从指定表按过滤条件计算得到一个单值")]
public class BoardMetric
{
    /// <summary>
    /// 数据来源表ID。
    /// </summary>
    [Description("表ID")]
    public int Tid { get; set; }

    /// <summary>
    /// 可为 null，表示无筛选条件。
    /// </summary>
    [Description("过滤器，可为 null（表示无筛选条件）")]
    public Filter? Filter { get; set; }

    /// <summary>
    /// 要写入看板的目标字段，如士气值、未处理求助数。
    /// </summary>
    [Description("目标字段的代码，如F5U2S8")]
    public string TargetField { get; set; } = default!;

    /// <summary>
    /// 指标取值方式。如果值为 Top1，返回按 Top1_By 排序后第1条记录的 TargetField 值。
    /// 如果设为 Statistics，返回对 TargetField 字段进行 Compute 统计得到的值。
    /// 如果设为 Count，返回直接返回记录行数（此时 TargetField 和 Compute 均忽略）。
    /// </summary>
    [Description("取值方式。Top1：按Top1_By排序后取第一条记录的TargetField；Statistics：对TargetField作Compute统计；Count：取记录行数")]
    public QueryResultMode ResultMode { get; set; }

    /// <summary>
    /// 当 ResultMode 为 Statistics 时必填，取目标字段统计结果时，使用的统计方法（聚合函数）。
    /// </summary>
    [Description("取目标字段统计结果时，使用的统计方法")]
    public ComputeFunction? Compute { get; set; }

    /// <summary>
    /// 当 ResultMode 为 Top1 时必填，取目标字段第一个值时，使用的排序方法。
    /// </summary>
    [Description("取目标字段第一个值时，使用的排序方法")]
    public Sort? Top1_By { get; set; }
}

/// <summary>
/// 看板统计指标中的排序方式，用于 Top1 模式取第一条记录。
/// </summary>
[Description("排序方式")]
public class Sort
{
    /// <summary>
    /// 排序使用的字段 code。
    /// </summary>
    [Description("排序字段的代码")]
    public string SortBy { get; set; } = default!;

    /// <summary>
    /// 排序方向。
    /// </summary>
    [Description("排序方向")]
    public SortDirection Direction { get; set; }
}

/// <summary>
/// AI 生成的图表设置。
/// 字段代码必须来自 fields_map[tid]，不得使用 Value1/Name 等不存在的代码。
/// </summary>
[Description("AI 图表设置。用于由自然语言生成系统图表，字段代码必须来自 fields_map[tid]")]
public class AiChart
{
    /// <summary>
    /// 数据来源表ID。
    /// </summary>
    [Description("表ID")]
    public int Tid { get; set; }

    /// <summary>
    /// 可为 null，表示无筛选条件。
    /// </summary>
    [Description("过滤器，可为 null（表示无筛选条件）")]
    public Filter? Filter { get; set; }

    /// <summary>
    /// 图表标题，空值表示不显示标题。
    /// </summary>
    [Description("图表标题")]
    public string Title { get; set; } = default!;

    /// <summary>
    /// 图表类型。
    /// </summary>
    [Description("图表类型")]
    public ChartType ChartType { get; set; }

    /// <summary>
    /// 分组字段的代码，也是柱状图/折线图的横坐标。
    /// </summary>
    [Description("分组字段/横坐标字段代码")]
    public string GroupField { get; set; } = default!;

    /// <summary>
    /// 统计字段的代码集合。计数图（count）场景下可为空。
    /// </summary>
    [Description("统计字段代码集合。计数图可为空")]
    public List<string>? ValueFields { get; set; }

    /// <summary>
    /// 统计方法。count 表示按记录数统计（忽略 ValueFields）。
    /// </summary>
    [Description("统计方法。count 表示按记录数统计")]
    public ComputeFunction? Compute { get; set; }

    /// <summary>
    /// 排序方式。SortBy 可取分组字段、统计字段，或字符串 "Count" 表示按计数结果排序。
    /// </summary>
    [Description("排序。SortBy 可为分组字段、统计字段或 Count")]
    public Sort? Sort { get; set; }

    /// <summary>
    /// 数字/日期字段的分组方式；为 null 时使用默认分组。
    /// </summary>
    [Description("数字/日期字段的分组方式")]
    public GroupMode? GroupMode { get; set; }

    /// <summary>
    /// 仅当 GroupField 为日期字段且 GroupMode 为 null（默认分组）时有效。
    /// </summary>
    [Description("日期字段自动分组周期")]
    public TimeSpanUnit? TimeSpan { get; set; }

    /// <summary>
    /// 仅当 GroupField 为数字/日期字段且 GroupMode 为 manual 时必填。
    /// </summary>
    [Description("手动分组的分隔值")]
    public List<string>? SplitValues { get; set; }
}

/// <summary>
/// AI 生成的报表设置。AI 只能通过 Fields 中的代码选择字段。
/// </summary>
[Description("AI 报表设置。用于由自然语言生成系统报表，字段代码必须来自 fields_map[tid]")]
public class AiReport
{
    /// <summary>
    /// Data source table ID; field codes in this report must belong to this table.
    /// </summary>
    [Description("表ID")]
    public int Tid { get; set; }

    /// <summary>
    /// Null means every record in the table is included.
    /// </summary>
    [Description("过滤器，可为 null（表示无筛选条件）")]
    public Filter? Filter { get; set; }

    [Description("报表标题")]
    public string Title { get; set; } = default!;

    /// <summary>
    /// Groups nest in list order, with the first entry as the outermost level. At least one is
    /// expected.
    /// </summary>
    [Description("分组设置，至少一项")]
    public List<AiReportGroup> Groups { get; set; } = default!;

    /// <summary>
    /// Field codes that are displayed or aggregated. They must exist in the table given by Tid.
    /// </summary>
    [Description("显示/统计字段代码集合")]
    public List<string>? Fields { get; set; }

    /// <summary>
    /// Count adds a record-count column in place of an aggregate over Fields.
    /// </summary>
    [Description("统计方法。count 表示显示计数列")]
    public ComputeFunction? Compute { get; set; }

    /// <summary>
    /// Null leaves the choice to whatever builds the report, unlike an explicit false.
    /// </summary>
    public bool?   ShowDetail { get; set; }
    /// <summary>
    /// Null leaves the choice to whatever builds the report, unlike an explicit false.
    /// </summary>
    public bool?   ShowCount  { get; set; }

    /// <summary>
    /// Only matters when detail rows are shown.
    /// </summary>
    [Description("明细记录排序")]
    public Sort? DetailSort { get; set; }

    /// <summary>
    /// Numeric fields listed here are shown but left out of the totals.
    /// </summary>
    [Description("不参与统计的数字字段代码集合")]
    public List<string>? Except { get; set; }
}

/// <summary>
/// AI 生成的报表分组设置。
/// </summary>
[Description("AI 报表分组设置")]
public class AiReportGroup
{
    /// <summary>
    /// Field code to group on. It must come from the report's table.
    /// </summary>
    [Description("分组字段代码")]
    public string Field { get; set; } = default!;

    /// <summary>
    /// Null means default grouping. Manual requires SplitValues.
    /// </summary>
    [Description("数字/日期字段的分组方式")]
    public GroupMode? GroupMode { get; set; }

    /// <summary>
    /// Only used for a date field with default (null) grouping.
    /// </summary>
    [Description("日期字段自动分组周期")]
    public TimeSpanUnit? TimeSpan { get; set; }

    /// <summary>
    /// Boundary values for manual grouping of a number or date field.
    /// </summary>
    [Description("手动分组的分隔值")]
    public List<string>? SplitValues { get; set; }

    /// <summary>
    /// Sorts groups at this level. SortBy may be this group's field, a value field, or the literal
    /// "Count".
    /// </summary>
    [Description("组内排序。SortBy 可为当前分组字段、统计字段或 Count")]
    public Sort? Sort { get; set; }
}
