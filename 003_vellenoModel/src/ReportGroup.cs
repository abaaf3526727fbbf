/*
 * Describes one grouping level of a report: the field to group by, the sort key and direction, the
 * grouping mode, custom split values and the time unit for automatic date grouping.
 */
using System;
using System.Collections.Generic;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 报表的一级分组。OrderBy 为分组的排序依据：分组字段、统计的字段或“Count”。
    /// 数值和日期字段按 SplitValues 或自动划分的区间分组。
    /// </summary>
    [Serializable]
    public class ReportGroup
    {
        public string GroupBy { get; set; }

        public string OrderBy { get; set; }

        public SortDirection SortDirection { get; set; }

        public GroupMode GroupMode { get; set; }

        /// <summary>
        /// 自定义的区间分界值（数值或日期）
        /// </summary>
        public List<object> SplitValues { get; set; }

        /// <summary>
        /// 日期自动分组的时间单位，空时按数据范围确定
        /// </summary>
        public TimeSpanUnit? AutoTimeSpan { get; set; }
    }
}
