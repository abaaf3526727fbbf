/*
 * Holds the chart views configured for a data view and picks the one to show. FindChart does an
 * exact name lookup over Charts, and GetChart builds a fallback chain on top of it: the requested
 * name, then DefaultChart, then the first chart in the list.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 统计视图中的设置。
    /// </summary>
    [Serializable]
    public class ChartSetting
    {
        public ChartSetting()
        {
            DefaultChart = null;
            ChartChangable = true;
            Charts = new List<Chart>();
            DefaultLayoutRules = null;
        }

        /// <summary>
        /// 缺省统计视图名称
        /// </summary>
        public string DefaultChart { get; set; }

        /// <summary>
        /// 统计视图版式集合
        /// </summary>
        public List<Chart> Charts { get; set; }

        /// <summary>
        /// 默认版式的对应规则
        /// </summary>
        public List<DefaultLayoutRule> DefaultLayoutRules { get; set; }

        /// <summary>
        /// 版式是否允许用户自行更改
        /// </summary>
        public bool ChartChangable { get; set; }

        /// <summary>
        /// 根据版式名称查找统计视图版式
        /// </summary>
        public Chart FindChart(string chartName)
        {
            if (Charts == null) { return null; }

            // The match is an ordinal, case-sensitive string comparison, and the first chart with
            // that name wins.
            return Charts.Find(item => item.Name == chartName);
        }

        /// <summary>
        /// 查找一个版式，如果不存在则用当前对象的缺省值版式
        /// </summary>
        public Chart GetChart(string chartName)
        {
            // A null or empty name is read as a request for the default, so the first lookup
            // already uses DefaultChart.
            if (string.IsNullOrEmpty(chartName))
            {
                chartName = DefaultChart;
            }

            Chart er = FindChart(chartName);
            if (er == null)
            {
                er = FindChart(DefaultChart);
                // When neither name matches, the first chart is returned. Null comes back only
                // when Charts is null or empty.
                if (er == null && Charts != null && Charts.Count > 0)
                {
                    return Charts[0];
                }
            }
            return er;
        }
    }
}
