/*
 * Serializable sort description made of a SortAccording, a sort expression and a System.Web
 * SortDirection, with Clone giving an independent copy.
 */
using System;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 排序设置：排序依据、排序表达式（如字段名）和方向
    /// </summary>
    [Serializable]
    public class SortSetting
    {
        public SortSetting()
        {
        }

        /// <summary>
        /// Direction is ascending when omitted; no argument is checked, so a null expression is
        /// stored as given.
        /// </summary>
        public SortSetting(SortAccording according, string sortExpression, SortDirection sortDirection = SortDirection.Ascending)
        {
            According = according;
            SortExpression = sortExpression;
            SortDirection = sortDirection;
        }

        public SortAccording According { get; set; }

        public string SortExpression { get; set; }

        public SortDirection SortDirection { get; set; }

        public SortSetting Clone()
        {
            // A memberwise copy is fully independent here because every member is an enum or an
            // immutable string.
            return (SortSetting)MemberwiseClone();
        }
    }
}
