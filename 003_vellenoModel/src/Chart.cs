using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 每种统计视图。
    /// </summary>
    [Serializable]
    public class Chart
    {
        /// <summary>
        /// Defaults are a bar chart, sum, GroupMode.All and an ascending sort. Name is left null
        /// until assigned, so a nameless chart can be matched by a null name in
        /// ChartSetting.FindChart.
        /// </summary>
        public Chart()
        {
            ChartType = ChartType.bar;
            ComputeFunction = ComputeFunction.sum;
            FieldX = null;
            FieldY = null;
            SortField = null;
            GroupMode = GroupMode.All;
            AutoTimeSpan = null;
            SplitValues = null;
            SortDirection =System.Web.UI.WebControls.SortDirection.Ascending;
            SortedFields = null;
        }

        /// <summary>
        /// 统计视图名称
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// 图表形态
        /// </summary>
        public ChartType ChartType { get; set; }

        /// <summary>
        /// 统计函数
        /// </summary>
        public ComputeFunction ComputeFunction { get; set; }

        /// <summary>
        /// X轴字段
        /// </summary>
        public string FieldX { get; set; }

        /// <summary>
        /// Y轴的字段，如果是计数型函数则为空。
        /// 还可能是模板名::字段名
        /// </summary>
        public string FieldY { get; set; }

        /// <summary>
        /// 排序方向
        /// </summary>
        public System.Web.UI.WebControls.SortDirection SortDirection { get; set; }


        /// <summary>
        /// 排序字段
        /// </summary>
        public string SortField { get; set; }

        /// <summary>
        /// x分组方式（创建该图表时分组方式一旦确定就不能修改了，否则统计数据会变更）
        /// </summary>
        public GroupMode GroupMode { get; set; }

        /// <summary>
        /// 如果GroupMode 为 GroupMode.Values,则本成员给出分段节点值.
        /// </summary>
        public List<object> SplitValues { get; set; }

        /// <summary>
        /// 日期类型的指定时间跨度
        /// </summary>
        public TimeSpanUnit? AutoTimeSpan { get; set; }

        /// <summary>
        /// 堆积图、饼图才拥有，为空表示堆积到一起。
        /// </summary>
        public string SortedFields { get; set; }

        /// <summary>
        /// XmlSerializer calls this, so AutoTimeSpan is left out of the XML when it is null.
        /// </summary>
        public bool ShouldSerializeAutoTimeSpan()
        {
            return AutoTimeSpan.HasValue;
        }
    }
}
