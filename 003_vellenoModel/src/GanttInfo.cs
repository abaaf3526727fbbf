/*
 * Holds the working state for drawing one Gantt chart: the HTML table being built, its total
 * width, the resolved start, end and state fields, the current time, and the date range being
 * drawn. GanttSlot lists time granularities numbered 0 for Year through 5 for Minute, with Week to
 * Minute numbered implicitly after Month = 1.
 */
namespace velleno.Model
{
    using System.Web.UI.HtmlControls;

    /// <summary>甘特图信息类</summary>
    [System.Serializable]
    public class GanttContext
    {
        /// <summary>甘特图控件</summary>
        public HtmlTable SlotTable;

        /// <summary>总宽度</summary>
        public int TotalWidth;

        /// <summary>开始日期字段</summary>
        public Field StartField;
        /// <summary>结束时间字段</summary>
        public Field EndField;
        /// <summary>状态字段</summary>
        public Field StateField;

        /// <summary>当前时间</summary>
        public System.DateTime Now;

        /// <summary>绘图范围最小日期</summary>
        public System.DateTime EdgeMin;
        /// <summary>绘图范围最大日期</summary>
        public System.DateTime EdgeMax;

        public string NowLine;
    }

    /// <summary>甘特图时间段粒度</summary>
    public enum GanttSlot
    {
        /// <summary>年</summary>
        Year = 0,

        /// <summary>月</summary>
        Month = 1,

        /// <summary>周</summary>
        Week,

        /// <summary>日</summary>
        Day,

        /// <summary>小时</summary>
        Hour,

        /// <summary>分钟</summary>
        Minute,
    }
}
