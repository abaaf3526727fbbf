using System;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 排序的结构体
    /// </summary>
    [Serializable]
    public struct Sort
    {
        /// <summary> 排序字段的列名 </summary>
        public string SortBy;
        /// <summary> 排序方向 </summary>
        public SortDirection Direction;
    }
}
