/*
 * Chart kinds; each member name is the chart type name the front end uses.
 */
namespace velleno.Model
{
    /// <summary>
    /// 图表的类型，名称即前端图表的类型名
    /// </summary>
    public enum ChartType
    {
        bar = 0,
        line = 1,
        pie = 2,
        area = 3,
    }
}
