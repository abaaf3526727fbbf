/*
 * Defines a statistics report over one template: grouping levels, listed fields, fields left out
 * of totals, the aggregate function, which columns and detail rows appear, detail sorting and
 * print header options. The constructor starts with no groups, no view fields and sum as the
 * function, while FieldLayouts and Except stay null until set. FullClone hands the copy to
 * Util.FullClone.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 统计报表的定义：按 Groups 依次分组，对 ViewFields 中的数值字段用 ComputeFunction 统计
    /// </summary>
    [Serializable]
    public class Report
    {
        public Report()
        {
            // The collections made here are empty, so a new report has no grouping and lists no
            // fields until they are added.
            Groups = new List<ReportGroup>();
            ViewFields = new StringCollection();
            ComputeFunction = ComputeFunction.sum;
        }

        public string Name { get; set; }

        public string Title { get; set; }

        /// <summary>
        /// 报表末尾的签名位置
        /// </summary>
        public string SignPlace { get; set; }

        public List<FieldLayout> FieldLayouts { get; set; }

        public int TempletID { get; set; }

        public List<ReportGroup> Groups { get; set; }

        /// <summary>
        /// 列出的字段
        /// </summary>
        public StringCollection ViewFields { get; set; }

        /// <summary>
        /// 不作统计的字段
        /// </summary>
        public List<string> Except { get; set; }

        public ComputeFunction ComputeFunction { get; set; }

        /// <summary>
        /// 显示记录数列
        /// </summary>
        public bool ShowCount { get; set; }

        /// <summary>
        /// 显示明细记录
        /// </summary>
        public bool ShowDetail { get; set; }

        /// <summary>
        /// 只列出，不统计数值
        /// </summary>
        public bool DontStatistics { get; set; }

        /// <summary>打印时显示标题、打印人和打印时间</summary>
        public bool ShowTitle { get; set; }

        /// <summary>
        /// The print options are independent flags, so any mix of title, printer and print time can
        /// be shown.
        /// </summary>
        public bool ShowPrinter { get; set; }

        public bool ShowPrintTime { get; set; }

        public string DetailSortField { get; set; }

        public SortDirection DetailSortDirection { get; set; }

        public Report FullClone()
        {
            return Util.FullClone(this);
        }
    }
}
