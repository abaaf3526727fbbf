using System;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The shop through the business layer as its pages call it: an order made from the cart as OrderVerify
    /// submits it, read back and moved on by the order admin.
    /// </summary>
    public class ShopTests
    {
        public ShopTests() { Site.Ready(); }

        [Fact]
        public void AnOrderFromTheCartIsReadBackAndItsStateChangeIsLogged()
        {
            // The signed-in customer, as OrderVerify reads them (the site's start has run by then).
            Util.SetPrincipal("admin");
            UserInfo me = Users.getUserInfo("admin", false);
            double spent = eShop.getSumOrderPrice("admin");
            var cart = new Cart();
            cart.Add(1, 1, "苹果", 12.5, "元");
            cart.Add(1, 1);
            cart.Add(1, 2, "梨", 8, "元");

            // OrderVerify.OrderSubmit: the goods' sum, a rule's step and the total after it.
            var order = new Order { ID = "D" + Util.RanCode(6), Address = "北京", Contact = me.UserName, CustomComment = "", Email = "",
                InvoiceTitle = "", Phone = "", Zip = "", PayWay = "货到付款", SendWay = "快递", OrderStatus = OrderStatus.待审核,
                Submiter = "admin", SubmitTime = DateTime.Now, SumPrice = cart.TotalPrice, TotalPrice = cart.TotalPrice * 0.9,
                PriceUnit = cart.PriceUnit };
            foreach (OrderItem item in cart.Goods) item.OrderID = order.ID;
            order.OrderItems = cart.Goods;
            order.BusinessMent.Add("九折", "33.00×0.9=29.70元");
            eShop.addOrder(order);

            // orderAdmin's detail shows the goods' sum, the rule's step, the total and the lines.
            Order read = eShop.getOrderById(order.ID);
            Assert.Equal(33, read.SumPrice);
            Assert.Equal(29.7, read.TotalPrice, 2);
            Assert.Equal("33.00×0.9=29.70元", read.BusinessMent["九折"]);
            Assert.Equal(new[] { 2, 1 }, read.OrderItems.ConvertAll(i => i.Amount).ToArray());
            // The rules' basis 消费总额: what the customer's orders came to.
            Assert.Equal(spent + 33, eShop.getSumOrderPrice("admin"));

            // orderAdmin's save: the new state with a log entry naming it.
            eShop.UpdateOrder(order.ID, "请付款", OrderStatus.待付款);
            read = eShop.getOrderById(order.ID);
            Assert.Equal(OrderStatus.待付款, read.OrderStatus);
            Assert.Contains("待付款", read.OperaLog[0].Log);
        }
    }
}
