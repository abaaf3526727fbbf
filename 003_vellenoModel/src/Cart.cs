/*
 * Keeps shopping-cart lines keyed by the pair of templet id and record id, with a single price
 * unit for the whole cart. Find does the lookup for Exist, Add and SetQuantity. TotalPrice is
 * recomputed from the lines on every read.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 购物车中的商品（模板ID、记录ID、数量和单价）
    /// </summary>
    [Serializable]
    public class Cart
    {
        public Cart()
        {
            Goods = new List<OrderItem>();
        }

        public List<OrderItem> Goods { get; set; }

        /// <summary>
        /// 价格的单位
        /// </summary>
        public string PriceUnit { get; set; }

        /// <summary>
        /// 各商品单价乘数量之和
        /// </summary>
        public double TotalPrice
        {
            get
            {
                double sum = 0;
                // For example, a line with price 5 and amount 3 and a line with price 2 and amount
                // 1 give 17.
                foreach (OrderItem item in Goods) sum += item.Price * item.Amount;
                return sum;
            }
        }

        public OrderItem Find(int tid, int rid)
        {
            return Goods.Find(i => i.Tid == tid && i.Rid == rid);
        }

        public bool Exist(int tid, int rid)
        {
            return Find(tid, rid) != null;
        }

        /// <summary>
        /// 加入一件商品；已在车中时数量加一
        /// </summary>
        public void Add(int tid, int rid)
        {
            OrderItem item = Find(tid, rid);
            // Lines match on Tid and Rid only; this overload leaves PriceUnit unchanged.
            if (item != null) item.Amount++;
            else Goods.Add(new OrderItem { Tid = tid, Rid = rid, Amount = 1 });
        }

        /// <summary>
        /// 加入一件新商品，带名称和单价；车中的商品须为同一价格单位（一张订单只有一个单位）
        /// </summary>
        public void Add(int tid, int rid, string goodsName, double price, string unit)
        {
            // The unit check is skipped when the cart is empty, and null and empty units count as
            // equal. This overload does not look for an existing line, so adding the same goods
            // twice gives two lines.
            if (Goods.Count > 0 && !string.Equals(PriceUnit ?? "", unit ?? ""))
                throw new Exception("该商品的价格单位“" + unit + "”与购物车中商品的“" + PriceUnit + "”不同，不能一起订购！");
            PriceUnit = unit;
            Goods.Add(new OrderItem { Tid = tid, Rid = rid, GoodsName = goodsName, Price = price, Amount = 1 });
        }

        public void SetQuantity(int tid, int rid, int amount)
        {
            OrderItem item = Find(tid, rid);
            // An unknown pair is ignored. The amount is not checked, so zero or negative values
            // are stored as given.
            if (item != null) item.Amount = amount;
        }

        public void Remove(int tid, int rid)
        {
            // Removes every matching line. PriceUnit keeps its value even when the cart becomes
            // empty.
            Goods.RemoveAll(i => i.Tid == tid && i.Rid == rid);
        }
    }
}
