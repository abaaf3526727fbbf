/*
 * Pairs a message sort field with a WebForms SortDirection. The empty constructor leaves both at
 * their zero values.
 */
using System;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 消息列表的排序
    /// </summary>
    [Serializable]
    public class MsgsSort
    {
        public MsgsSort()
        {
        }

        public MsgsSort(MsgsSortField sortField, SortDirection sortDirection)
        {
            SortField = sortField;
            SortDirection = sortDirection;
        }

        public MsgsSortField SortField { get; set; }

        public SortDirection SortDirection { get; set; }
    }
}
