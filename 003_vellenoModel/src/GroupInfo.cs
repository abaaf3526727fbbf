/*
 * Describes one range group in a report: its bounds, an optional time unit and where the group
 * sits.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 报表中按区间分组时一组的范围和位置
    /// </summary>
    [Serializable]
    public class GroupInfo
    {
        public object StartValue { get; set; }

        public object EndValue { get; set; }

        public TimeSpanUnit? TimeSpanUnit { get; set; }

        public ItemLocation Location { get; set; }
    }
}
