/*
 * A user's to-do and done list preferences: which list opens first, rows per page and a TransSort
 * for each of the flow, pending and finished lists, all filled with defaults by the parameterless
 * constructor.
 */
using System;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 用户的待办、已办列表设置：默认列表、每页条数和各列表的排序
    /// </summary>
    [Serializable]
    public class TransView
    {
        public TransView()
        {
            // Defaults: 15 rows, the pending list first, and every list newest first, flows by
            // start time, pending by send time and finished by receive time.
            PageSize = 15;
            DefaultType = TransType.Pending;
            FlowSort = new TransSort(TransSortField.Started, SortDirection.Descending);
            PendingSort = new TransSort(TransSortField.SendTime, SortDirection.Descending);
            FinishedSort = new TransSort(TransSortField.ReceiveTime, SortDirection.Descending);
        }

        /// <summary>
        /// Chaining to this() keeps the default sorts; only the list type and the page size are
        /// replaced, and pageSize is stored unchecked.
        /// </summary>
        public TransView(TransType defaultType, int pageSize)
            : this()
        {
            DefaultType = defaultType;
            PageSize = pageSize;
        }

        public TransType DefaultType { get; set; }

        public int PageSize { get; set; }

        public TransSort FlowSort { get; set; }

        public TransSort PendingSort { get; set; }

        public TransSort FinishedSort { get; set; }
    }
}
