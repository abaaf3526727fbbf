/*
 * Carries the criteria and paging of an order search, where each criterion has a flag telling
 * whether it applies plus the values it uses. LogicProcess normalizes the settings before use,
 * swapping reversed ranges and resetting paging values below their lower bounds. The constructor
 * starts with 20 rows per page sorted descending.
 */
using System;
using System.Web.UI.WebControls;

namespace velleno.Model
{
    /// <summary>
    /// 订单查询的条件和分页
    /// </summary>
    [Serializable]
    public class OrderSearchSetting
    {
        public OrderSearchSetting()
        {
            PageSize = 20;
            SortDirection = SortDirection.Descending;
        }

        public bool SpecificOrderID { get; set; }
        public string OrderID { get; set; }
        public bool InTimeSpan { get; set; }
        public DateTime? StartTime { get; set; }
        public DateTime? EndTime { get; set; }
        public bool InTotalPriceRange { get; set; }
        public double? MinTotalPrice { get; set; }
        public double? MaxTotalPrice { get; set; }
        public bool SpecificSubmiter { get; set; }
        public string Submiter { get; set; }
        public bool SpecificStatus { get; set; }
        public OrderStatus Status { get; set; }
        /// <summary> 在其他字段中查找关键字 </summary>
        public bool InOtherField { get; set; }
        public string KeyWord { get; set; }
        public string SortField { get; set; }
        public SortDirection SortDirection { get; set; }
        public int PageSize { get; set; }
        public int CurPageIndex { get; set; }

        /// <summary>
        /// 理顺条件：颠倒的时间和价格范围对调，页码和每页条数不小于下限
        /// </summary>
        public void LogicProcess()
        {
            // A comparison of nullable values is false when either side is null, so a one-sided
            // range stays as it is; the swap only runs while the time-range flag is on.
            if (InTimeSpan && StartTime > EndTime)
            {
                DateTime? t = StartTime; StartTime = EndTime; EndTime = t;
            }
            if (InTotalPriceRange && MinTotalPrice > MaxTotalPrice)
            {
                double? p = MinTotalPrice; MinTotalPrice = MaxTotalPrice; MaxTotalPrice = p;
            }
            // A page size of 0 or below falls back to 20, the constructor default; a page index of
            // -1 becomes 0, the first page.
            if (PageSize < 1) PageSize = 20;
            if (CurPageIndex < 0) CurPageIndex = 0;
        }
    }
}
