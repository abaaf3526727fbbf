/*
 * Serializable pair of a TransSortField and an ASP.NET WebControls SortDirection, used to order
 * work orders of the same type.
 */
using System;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 描述在相同工单类型下的排序方式
    /// </summary>
    [Serializable]
    public struct TransSort
    {
        public TransSortField SortField;
        public SortDirection SortDirection;

        public TransSort(TransSortField sortBy, SortDirection direction)
        {
            SortField = sortBy;
            SortDirection = direction;
        }
    }
}
