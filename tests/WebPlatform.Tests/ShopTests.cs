using System;
using System.Collections.Generic;
using System.Linq;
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
            // the goods: a form whose picture field is its thumbnail (templet.aspx makes it so), the apple pictured, the pear not
            Templet t = Templets.getTempletById(Templets.addTemplet("商品 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0));
            Field photo = new Field { Name = "图片", DataType = DataType.Photo, Visible = true };
            Fields.addField(photo, t.ID, false);
            t.ViewSetting.ThumbSetting.ThumbFieldName = photo.FieldName;
            Templets.Update(t);
            var apple = new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2);
            apple.Data[Fields.getField(t.ID, photo.FieldName)] = "苹果.jpg#upload/apple.jpg";
            int appleId = Data.saveObjItem(apple, null, null, DateTime.Now, null, null);
            int pearId = Data.saveObjItem(new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2), null, null, DateTime.Now, null, null);
            profile.ShoppingCart = new Cart();
            profile.ShoppingCart.Add(t.ID, appleId, "苹果", 12.5, "元");
            profile.ShoppingCart.Add(t.ID, appleId);
            profile.ShoppingCart.Add(t.ID, pearId, "梨", 8, "元");
            profile.Save();

            // cart.aspx lists both, the pear with the no-picture image
            string cart = Site.Run("cart.aspx");
            Assert.Contains("Thumb.ashx?src=upload/apple.jpg", cart);
            Assert.Contains("images/nopict.gif", cart);
            Assert.Contains(">梨<", cart);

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

        [Fact]
        public void ARuleOnTodaysOrderDateAppliesOnTheOrderPage()
        {
            // eShopSetting's rule 下单时间 等于 today's date, ×0.9; the customer's cart holds one of the goods
            Util.SetPrincipal("admin");
            var rules = Sys.EShopSetting.BusinessRules;
            Sys.EShopSetting.BusinessRules = new List<BusinessRule> { new BusinessRule { RuleName = "当日九折", Basis = "下单时间",
                CondOperator = CondOperator.等于, Value1 = DateTime.Today.ToString("yyyy-MM-dd"), OperaChar = "×", OperaNum = 0.9 } };
            try
            {
                Templet t = Templets.getTempletById(Templets.addTemplet("商品 " + Guid.NewGuid().ToString("N").Substring(0, 6), 0));
                int id = Data.saveObjItem(new ObjItem(t.ID, 0, t.DefaultDir, 0, "admin", "admin", DateTime.Now, 2), null, null, DateTime.Now, null, null);
                var profile = new ProfileCommon();
                profile.Initialize("admin", true);
                profile.ShoppingCart = new Cart();
                profile.ShoppingCart.Add(t.ID, id, "桃", 10, "元");
                profile.Save();

                // OrderVerify.aspx shows the rule's step and the total after it
                string page = Site.Run("OrderVerify.aspx");
                Assert.Contains("当日九折：<span class='red'>10.00×0.9=9.00元</span>", page);
            }
            finally { Sys.EShopSetting.BusinessRules = rules; }
        }

        [Fact]
        public void ABusinessRuleAddedIsReadBack()
        {
            // eShop's table of rules: a rule 金额 大于 100, ×0.8, added and the rules read back
            string name = "满百八折 " + Guid.NewGuid().ToString("N").Substring(0, 6);
            eShop.addBusinessRule(new BusinessRule { RuleName = name, Basis = "金额", CondOperator = CondOperator.大于, Value1 = "100", OperaChar = "×", OperaNum = 0.8 });
            try
            {
                BusinessRule rule = eShop.getBusinessRules().Single(r => r.RuleName == name);
                Assert.Equal(CondOperator.大于, rule.CondOperator);
                Assert.Equal("100", rule.Value1);
                Assert.Equal(0.8, rule.OperaNum);
            }
            finally { eShop.delBusinessRule(name); }
        }

        [Fact]
        public void AnOrdersMailWhosePayWayWasSinceDeletedIsBuiltWithAnEmptyPayComment()
        {
            // the order's pay way 银行转账 is no longer among eShopSetting's pay ways
            var order = new Order { ID = "D000001", PayWay = "银行转账", InvoiceTitle = "", Address = "北京", Zip = "", Contact = "", Phone = "", Submiter = "admin", SendWay = "快递", CustomComment = "", Email = "" };
            Assert.Equal("银行转账<div style='border:1px #ddd solid;background:#f5f5f5;padding:2px'></div>北京", eShop.processOrderEmailVars("$PayWay$$PayComment$$Address$", order));
        }
    }
}
