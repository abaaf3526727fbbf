using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 购物车中的商品（模板ID、记录ID和数量）
    /// </summary>
    [Serializable]
    public class Cart
    {
        public Cart()
        {
            Goods = new List<OrderItem>();
        }

        public List<OrderItem> Goods { get; set; }
    }
}
