/*
 * Settings for a statistics home block: a Templet, a filter, a statistics name and a view type
 * that starts as Chart.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public class StatsBlock : HomeBlock
    {
        public int TempletID;
        public string Filter;
        public DataViews Type;
        public string StatsName;

        public StatsBlock()
        {
            this.TempletID = 0;
            this.Filter = null;
            this.Type = DataViews.Chart;
            this.StatsName = null;
        }
    }
}
