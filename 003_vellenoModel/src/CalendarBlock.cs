/*
 * Settings for a calendar home block: a Templet and Filter, the bind and value fields, an optional
 * computation, and the initial view, date and theme.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public class CalendarBlock : HomeBlock
    {
        public int TempletID;
        public string Filter;
        public string BindField;
        public string ValueField;
        /// <summary>
        /// Null here means no computation has been chosen.
        /// </summary>
        public ComputeFunction? Compute;
        public bool ShowData;
        public CalendarView DefaultView;
        public string InitDate;
        public string Theme;

        public CalendarBlock()
        {
            this.TempletID = 0;
            this.Filter = null;
            this.BindField = null;
            this.ValueField = null;
            this.Compute = null;
            this.ShowData = false;
            this.DefaultView = CalendarView.Day;
            this.InitDate = null;
            this.Theme = null;
        }
    }
}
