using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using velleno;
using velleno.Model;
using velleno.Utility;
using Xunit;

namespace WebPlatform.Tests
{
    /// <summary>
    /// The shop: the goods in the customer's cart submitted as an order from OrderVerify.aspx, read back and moved on by the order admin.
    /// </summary>
    public class ShopTests
    {
        public ShopTests() { Site.Ready(); }

        [Fact]
        public void AnOrderFromTheCartIsReadBackAndItsStateChangeIsLogged()
        {
            // eShopSetting's rules, pay ways and send ways; the customer's cart as addToCart.aspx keeps it in their profile
            Util.SetPrincipal("admin");
            Sys.EShopSetting.BusinessRules = new List<BusinessRule> { new BusinessRule { RuleName = "九折", Basis = "无", OperaChar = "×", OperaNum = 0.9 } };
            Sys.EShopSetting.PayWays = new Dictionary<string, string> { ["货到付款"] = "" };
            Sys.EShopSetting.SendWays = new List<string> { "快递" };
            Sys.Save();
            double spent = eShop.getSumOrderPrice("admin");
            var profile = new ProfileCommon();
            profile.Initialize("admin", true);
            profile.ShoppingCart = new Cart();
            profile.ShoppingCart.Add(1, 1, "苹果", 12.5, "元");
            profile.ShoppingCart.Add(1, 1);
            profile.ShoppingCart.Add(1, 2, "梨", 8, "元");
            profile.Save();

            // the order page as the browser posts it back with its submit button
            string page = Site.Run("OrderVerify.aspx");
            string answer = Site.Run("OrderVerify.aspx", Site.Form(page, "__EVENTTARGET", "btnSubmit", "tbAddress", "北京"));
            string id = Regex.Match(Util.DecodeBase64(Uri.UnescapeDataString(Regex.Match(answer, "msg=([^\"&]*)").Groups[1].Value)), "D[0-9A-Za-z]{6}").Value;

            // orderAdmin's detail shows the goods' sum, the rule's step, the total and the lines.
            Order read = eShop.getOrderById(id);
            Assert.Equal("北京", read.Address);
            Assert.Equal("货到付款", read.PayWay);
            Assert.Equal(33, read.SumPrice);
            Assert.Equal(29.7, read.TotalPrice, 2);
            Assert.Equal("33.00×0.9=29.70元", read.BusinessMent["九折"]);
            Assert.Equal(new[] { 2, 1 }, read.OrderItems.ConvertAll(i => i.Amount).ToArray());
            // The rules' basis 消费总额: what the customer's orders came to.
            Assert.Equal(spent + 33, eShop.getSumOrderPrice("admin"));

            // orderAdmin's save: the new state with a log entry naming it.
            eShop.UpdateOrder(id, "请付款", OrderStatus.待付款);
            read = eShop.getOrderById(id);
            Assert.Equal(OrderStatus.待付款, read.OrderStatus);
            Assert.Contains("待付款", read.OperaLog[0].Log);
        }
    }
}
