/*
 * One product line of an order, linked by OrderID and pointing at a record by Tid and Rid; its
 * total is computed, not stored.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 订单中的一项商品（表 OrderDetail）
    /// </summary>
    [Serializable]
    public class OrderItem
    {
        public string OrderID { get; set; }
        public int Tid { get; set; }
        public int Rid { get; set; }
        public string GoodsName { get; set; }
        public int Amount { get; set; }
        public double Price { get; set; }
        public string Remark { get; set; }

        /// <summary>
        /// 单价乘数量
        /// </summary>
        public double SumPrice
        {
            // Computed on each read: price 2.5 and amount 4 give 10; a negative amount gives a
            // negative total.
            get { return Price * Amount; }
        }
    }
}
