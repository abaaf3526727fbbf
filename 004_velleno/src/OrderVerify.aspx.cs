/*
 * Renders an order confirmation page and turns the shopping cart into a stored order. Page_Load
 * rebuilds the payment-way radio buttons and their description divs on every request. On the first
 * load it also fills in delivery, rule and contact fields, taken from the user's latest order or,
 * failing that, from their profile. applyBusinessRule then recomputes the rule-adjusted total on
 * every load and leaves it in ViewState["TotalCost"]. OrderSubmit, run later in the same postback,
 * reads that total, builds and saves the Order, and calls ApplyBusiRules to attach per-rule notes.
 * After saving it clears the cart and sends the optional emails.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.Model;
using velleno.Utility;
using System.Web.UI.HtmlControls;
using System.Web.Security;

namespace velleno
{
    public partial class OrderVerify : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            //绑定支付方式按钮
            Dictionary<string, string> pws = Sys.EShopSetting.PayWays;
            // count numbers the buttons, so the IDs are rbPayWay0, rbPayWay1 and so on, in
            // dictionary order; each description div's ID is the button ID plus "_ment", and the
            // later loops find the div by that pairing.
            int count = 0;
            // This runs on postbacks too, because dynamically added controls must exist again
            // before ASP.NET can restore their posted Checked state and raise CheckedChanged.
            foreach (KeyValuePair<string, string> pw in pws)
            {
                RadioButton rb = new RadioButton();
                // The dictionary key is both the visible label and the text OrderSubmit stores as
                // the order's PayWay; the value is written into the description div as raw HTML.
                rb.Text = pw.Key;
                rb.GroupName = "PayWays";
                rb.ID = "rbPayWay" + count;
                rb.Attributes.Add("onclick", "showPayMent(this)");
                rb.CheckedChanged += new EventHandler(rbPayWay_CheckedChanged);
                divPayWays.Controls.Add(rb);
                divPayWays.Controls.Add(new LiteralControl("<br />"));
                HtmlGenericControl divPayMent = new HtmlGenericControl("div");
                // Example: the third entry gets button rbPayWay2 and description div
                // rbPayWay2_ment.
                divPayMent.ID = rb.ID + "_ment";
                divPayMent.Attributes["class"] = "bluebox PayMent";
                divPayMent.InnerHtml = pw.Value;
                divPayWays.Controls.Add(divPayMent);
                // Only on the first load is the first way preselected with its description shown;
                // on a postback the checked state comes from the posted form instead.
                if (count == 0 && !IsPostBack)
                {
                    rb.Checked = true;
                    divPayMent.Style["display"] = "block";
                }
                count++;
            }
            if (divPayWays.Controls.Count == 0) divPayWays.Visible = false;
            // paywayBlock.Visible is tested further down before a previous order's payment choice
            // is restored, so hiding it here also skips that step.
            if(pws.Count == 0) paywayBlock.Visible = false;
            if (!IsPostBack)
            {
                
                // An empty cart only shows a message; the rest of the page is still built, and
                // OrderSubmit refuses to store an order with no items.
                if (Profile.ShoppingCart.Goods.Count == 0) ToShowMsg("您还没有选购任何商品！", PromptType.Info);
                
                // An empty BusinessComment hides the rule text panel; otherwise the setting is
                // shown as HTML.
                if (Sys.EShopSetting.BusinessComment == "") RuleMent.Visible = false;
                else RuleMent.InnerHtml = Sys.EShopSetting.BusinessComment;
                rblSendWays.DataSource = Sys.EShopSetting.SendWays;
                rblSendWays.DataBind();
                // Preselecting the first delivery way keeps SelectedValue non-empty for the "送货方式"
                // rule and for OrderSubmit; with no ways the section is hidden and SelectedValue
                // stays empty.
                if (rblSendWays.Items.Count > 0) rblSendWays.SelectedIndex = 0;
                else divSendWays.Visible = false;
                //绑定现有数据
                if (Request.IsAuthenticated)
                {
                    // A null result means the user has no extended record, and then no contact
                    // fields are prefilled.
                    UserExtInfo? ubi = Users.getUserExtInfo(User.Identity.Name);
                    if (ubi != null)
                    {
                        UserExtInfo ut = ubi.Value;
                        //查询近期的订单
                        OrderSearchSetting oss = new OrderSearchSetting();
                        // One page of size one from this user's orders, newest SubmitTime first,
                        // so FirstOrDefault gives the most recent order, or null if there is none.
                        oss.SortField = "SubmitTime";
                        oss.SortDirection = SortDirection.Descending;
                        oss.SpecificSubmiter = true;
                        oss.Submiter = User.Identity.Name;
                        oss.CurPageIndex = 0;
                        oss.PageSize = 1;
                        KeyValuePair<int, List<Order>> odrs = eShop.getOrders(oss);
                        Order o = odrs.Value.FirstOrDefault();
                        // A previous order takes precedence over the profile: its address, contact
                        // and invoice title are copied, and its payment and delivery ways are
                        // reselected.
                        if (o != null)
                        {
                            tbAddress.Text = o.Address;
                            tbZip.Text = o.Zip;
                            tbPhone.Text = o.Phone;
                            tbContactName.Text = o.Contact;
                            tbEmail.Text = o.Email;
                            tbInvoiceTitle.Text = o.InvoiceTitle;
                            if (paywayBlock.Visible)
                            {
                                foreach (Control ctl in divPayWays.Controls)
                                    if (ctl is RadioButton)
                                    {
                                        RadioButton rb = (RadioButton)ctl;
                                        // Each button is checked only when its text equals the
                                        // stored PayWay; if that way is no longer configured, no
                                        // button stays checked, not even the default first one.
                                        rb.Checked = rb.Text == o.PayWay;
                                        HtmlGenericControl divPayMent = divPayWays.FindControl(rb.ID + "_ment") as HtmlGenericControl;
                                        if (divPayMent != null) divPayMent.Style["display"] = rb.Checked ? "block" : "none";
                                    }
                            }
                            if (divSendWays.Visible) 
                                Util.TrySetListValue(rblSendWays, o.SendWay);
                        }
                        else
                        {
                            // With no earlier order, the profile supplies the fields; the contact
                            // name is the real name when EnRealName is on and one is set,
                            // otherwise the user name.
                            tbAddress.Text = ut.Address;
                            tbZip.Text = ut.Zip;
                            tbPhone.Text = ut.Phone;
                            if (Sys.EnRealName) tbContactName.Text = string.IsNullOrEmpty(ut.RealName) ? ut.UserName : ut.RealName;
                            else tbContactName.Text = ut.UserName;
                            // The email comes from the current Membership user rather than from
                            // the extended info.
                            tbEmail.Text = Membership.GetUser().Email;
                        }
                    }
                }
                
            }
            // Called on every load, postbacks included, so the shown total and
            // ViewState["TotalCost"] already reflect the posted invoice checkbox and delivery way
            // before a click handler such as OrderSubmit runs.
            applyBusinessRule();
        }

        protected void rbPayWay_CheckedChanged(object sender, EventArgs e)
        {
            // Sets each description div to shown when its button is checked and hidden otherwise,
            // so the visible text follows the selection after a postback.
            foreach (Control ctl in divPayWays.Controls)
                if (ctl is RadioButton)
                {
                    RadioButton rb = (RadioButton)ctl;
                    HtmlGenericControl divPayMent = (HtmlGenericControl)divPayWays.FindControl(rb.ID + "_ment");
                    if (divPayMent != null) divPayMent.Style["display"] = rb.Checked ? "block" : "none";
                }
        }
        /// <summary>
        /// 应用业务规则
        /// </summary>
        private void applyBusinessRule()
        {
            // Rules are applied in list order to a running total ttc that starts at the cart
            // total, so order matters: with 100, "×0.9" then "－5" gives 90 then 85, while the
            // reverse order gives 95 then 85.5.
            Cart cart = Profile.ShoppingCart;
            lblAmount.Text = cart.TotalPrice.ToString("F2") + cart.PriceUnit;
            // Cleared first because this runs on every load and rebuilds the rule lines from
            // scratch.
            ruleApply.Controls.Clear();
            List<BusinessRule> brs = Sys.EShopSetting.BusinessRules;
            double ttc = cart.TotalPrice;
            bool appeared = false;
            foreach (BusinessRule br in brs)
            {
                bool needProcess = false;
                // A Basis string not listed here leaves needProcess false, so that rule is
                // skipped.
                switch (br.Basis)
                {
                    case "无":
                        needProcess = true;
                        break;
                    case "不需发票":
                        needProcess = !cbNeedInvoice.Checked;
                        break;
                    case "需要发票":
                        needProcess = cbNeedInvoice.Checked;
                        break;
                    case "订单金额":
                    case "消费总额":
                        double dt = cart.TotalPrice;
                        // "消费总额" compares the user's summed order price from getSumOrderPrice
                        // instead of the current cart total.
                        if (br.Basis == "消费总额") dt = eShop.getSumOrderPrice(User.Identity.Name);
                        switch (br.CondOperator)
                        {
                            case CondOperator.大于:
                                // Value1 (and Value2 for "介于") are parsed on each use; text that
                                // is not a number throws FormatException and stops the page.
                                needProcess = dt > double.Parse(br.Value1);
                                break;
                            case CondOperator.大于等于:
                                needProcess = dt >= double.Parse(br.Value1);
                                break;
                            case CondOperator.小于:
                                needProcess = dt < double.Parse(br.Value1);
                                break;
                            case CondOperator.小于等于:
                                needProcess = dt <= double.Parse(br.Value1);
                                break;
                            case CondOperator.等于:
                                needProcess = dt == double.Parse(br.Value1);
                                break;
                            case CondOperator.介于:
                                // The range includes both ends: with 100 and 200, totals of
                                // exactly 100 and exactly 200 both match.
                                needProcess = dt >= double.Parse(br.Value1) && dt <= double.Parse(br.Value2);
                                break;
                        }
                        break;
                    case "下单时间":
                        DateTime a = DateTime.Now;
                        DateTime t = DateTime.Parse(br.Value1);
                        switch (br.CondOperator)
                        {
                            case CondOperator.大于:
                                needProcess = a > t;
                                break;
                            case CondOperator.大于等于:
                                needProcess = a >= t;
                                break;
                            case CondOperator.小于:
                                needProcess = a < t;
                                break;
                            case CondOperator.小于等于:
                                needProcess = a <= t;
                                break;
                            case CondOperator.等于:
                                // "等于" compares only the calendar day, so any time on the given
                                // day matches.
                                needProcess = a.Date == t.Date;
                                break;
                            case CondOperator.介于:
                                DateTime e = DateTime.Parse(br.Value2);
                                // When Util.onlyDatePart is true for the end value, it is moved to
                                // 23:59:59 of that day, so the whole end day falls inside the
                                // range.
                                if (Util.onlyDatePart(e)) e = new DateTime(e.Year, e.Month, e.Day, 23, 59, 59);
                                needProcess = (a >= t) && (a <= e);
                                break;
                        }
                        break;
                    case "用户角色":
                        // Checks whether the current user is in the role named by Value1.
                        needProcess = Roles.IsUserInRole(br.Value1);
                        break;
                    case "送货方式":
                        // Matches when the selected delivery value equals Value1.
                        needProcess = rblSendWays.SelectedValue == br.Value1;
                        break;
                }
                if (needProcess)
                {
                    appeared = true;
                    HtmlGenericControl div = new HtmlGenericControl("div");
                    // The first half of the line is written before ttc changes, giving "before,
                    // operator, operand =", e.g. "100.00×0.9=" and then "90.00" plus the price
                    // unit.
                    div.InnerHtml = br.RuleName + "：<span class='red'>" + ttc.ToString("F2") + br.OperaChar + br.OperaNum.ToString()+"=";
                    // Only the full-width ＋ and －, and × and ÷, change ttc; any other OperaChar
                    // still prints a line but leaves the total as it was, and ÷ by 0 gives an
                    // infinite double.
                    switch (br.OperaChar)
                    {
                        case "＋":
                            ttc += br.OperaNum;
                            break;
                        case "－":
                            ttc -= br.OperaNum;
                            break;
                        case "×":
                            ttc *= br.OperaNum;
                            break;
                        case "÷":
                            ttc /= br.OperaNum;
                            break;
                    }
                  
                    div.InnerHtml += ttc.ToString("F2") + cart.PriceUnit + "</span>";
                    ruleApply.Controls.Add(div);
                }
            }
            // The grand total line appears only when at least one rule matched.
            if (appeared)
                ruleApply.Controls.Add(new LiteralControl("<div>订单总金额：<span class='red'>" + ttc.ToString("F2") + cart.PriceUnit + "</span></div>"));
            // Formatting with "F2" and parsing back rounds the stored total to two decimals, e.g.
            // 89.991 becomes 89.99; OrderSubmit casts this value to double.
            ViewState["TotalCost"] = double.Parse(ttc.ToString("F2"));
        }

        protected void ToCart(object sender, EventArgs e)
        {
            Response.Redirect("cart.aspx");
        }

        protected void rblSendWays_Changed(object sender, EventArgs e)
        {

        }

        protected void cbNeedInvoice_Changed(object sender, EventArgs e)
        {
            // Only shows or hides the invoice inputs; invoice-based rules were already recomputed
            // in Page_Load for this postback.
            InvoiceDiv.Visible = cbNeedInvoice.Checked;
        }

        /// <summary>
        /// 订单提交
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected void OrderSubmit(object sender, EventArgs e)
        {
            Cart cart = Profile.ShoppingCart;
            // Checked again here because an empty cart only shows a message on the first load and
            // does not block the submit button.
            if (cart.Goods.Count == 0)
            {
                ToShowMsg("您还没有选购任何商品！", PromptType.Info);
                return;
            }
            Order order = new Order();
            // The ID is "D" followed by the six characters from Util.RanCode(6); the same ID is
            // stamped onto each cart item below.
            order.ID = "D" + Util.RanCode(6);
            order.Address = tbAddress.Text;
            order.Contact = tbContactName.Text;
            order.CustomComment = tbMent.Text;
            order.Email = tbEmail.Text;
            // An empty email is allowed; a non-empty one that fails MailTask.IsMail throws, so
            // nothing is saved.
            if (order.Email != "" && !MailTask.IsMail(order.Email)) throw new Exception("邮箱地址无效！");
            order.NeedInvoice = cbNeedInvoice.Checked;
            order.InvoiceTitle = tbInvoiceTitle.Text;
            if (order.NeedInvoice && order.InvoiceTitle == "")
            {
                // Asking for an invoice without a title registers a script that calls
                // setButtonVisible(true) and shows an alert, then returns without saving.
                ScriptManager.RegisterStartupScript(UpdatePanel1, GetType(), "ErrorPrompt", "setButtonVisible(true);alert('选择需要发票，必须填写发票抬头!');", true);
                return;
            }
            order.OrderStatus = OrderStatus.待审核;
            string pw = "";
            // The payment way is the text of the first checked button; if none is checked, PayWay
            // is stored as an empty string.
            foreach (Control ctl in divPayWays.Controls)
                if (ctl is RadioButton)
                {
                    RadioButton rb = (RadioButton)ctl;
                    if (rb.Checked)
                    {
                        pw = rb.Text;
                        break;
                    }
                }
            order.PayWay = pw;
            order.Phone = tbPhone.Text;
            order.SendWay = rblSendWays.SelectedValue;
            order.Submiter = Util.getUserName();
            order.SubmitTime = DateTime.Now;
            // TotalPrice is the rule-adjusted value set by applyBusinessRule during this request's
            // Page_Load, while SumPrice keeps the cart total before rules.
            order.TotalPrice = (double)ViewState["TotalCost"];
            order.SumPrice = cart.TotalPrice;
            order.PriceUnit = cart.PriceUnit;
            order.Zip = tbZip.Text;
            // The cart's own item list becomes the order's items, after each item is given the new
            // order ID.
            foreach (OrderItem item in cart.Goods) item.OrderID = order.ID;
            order.OrderItems = cart.Goods;
            // This reruns the rules only to fill order.BusinessMent with notes; TotalPrice is not
            // changed by it.
            ApplyBusiRules(order);
            
            eShop.addOrder(order);
            Users.OperaLog("提交订单：" + order.ID);
            // The cart is replaced and the profile saved only after addOrder returns, so an
            // exception while saving leaves the cart as it was.
            Profile.ShoppingCart = new Cart();
            Profile.Save();
            // Subject and body both come from templates run through processOrderEmailVars with
            // this order, and are sent with MailTask.AsynSend.
            if (Sys.EShopSetting.AdminNotify_Order)//is the order notification need be notified by Email?
            {
                string subject = eShop.processOrderEmailVars(Sys.EShopSetting.AdminEmailSubjTemplet_Order, order);
                string body = eShop.processOrderEmailVars(Sys.EShopSetting.AdminEmailTemplet_Order, order);
                MailTask.AsynSend(Sys.EShopSetting.AdminEmail, body, subject);
            }
            // The customer copy is sent only when the setting is on and the customer gave an email
            // address.
            if (Sys.EShopSetting.CustomerNotify_Order && order.Email != "")//is order notification need be notified by Email?
            {
                string subject = eShop.processOrderEmailVars(Sys.EShopSetting.CustomerEmailSubjTemplet_Order, order);
                string body = eShop.processOrderEmailVars(Sys.EShopSetting.CustomerEmailTemplet_Order, order);
                MailTask.AsynSend(order.Email, body, subject);
            }
            string msg = "<p>您的订单已成功提交！</p>";
            msg += "<p>订单编号：<span class='red'>" + order.ID + "</span></p>";
            // The message shows TotalPrice, the rule-adjusted amount, rather than SumPrice.
            msg += "<p>订单金额：<span class='red'>" + order.TotalPrice.ToString("F2") + order.PriceUnit + "</span>，<a href='orderAdmin.aspx?owner=my'>查看订单</a></p>";
            
            ToShowMsg(msg, PromptType.Success);
        }
        /// <summary>
        /// 应用业务规则
        /// </summary>
        /// <param name="order"></param>
        private void ApplyBusiRules(Order order)
        {
            // The rule tests mirror applyBusinessRule, but the invoice flag and the cart amount
            // are read from the order; each matching rule adds its RuleName with a note such as
            // "100.00×0.9=90.00" plus the price unit.
            List<BusinessRule> brs = Sys.EShopSetting.BusinessRules;
            // Starting from SumPrice, the cart total, matches the starting point of the page's own
            // display, so the notes give the same steps as the shown lines while the rules and
            // inputs stay the same.
            double ttc = order.SumPrice;
            foreach (BusinessRule br in brs)
            {
                bool needProcess = false;
                switch (br.Basis)
                {
                    case "无":
                        needProcess = true;
                        break;
                    case "不需发票":
                        needProcess = !order.NeedInvoice;
                        break;
                    case "需要发票":
                        needProcess = order.NeedInvoice;
                        break;
                    case "订单金额":
                    case "消费总额":
                        double dt = order.SumPrice;
                        if (br.Basis == "消费总额") dt = eShop.getSumOrderPrice(User.Identity.Name);
                        switch (br.CondOperator)
                        {
                            case CondOperator.大于:
                                needProcess = dt > double.Parse(br.Value1);
                                break;
                            case CondOperator.大于等于:
                                needProcess = dt >= double.Parse(br.Value1);
                                break;
                            case CondOperator.小于:
                                needProcess = dt < double.Parse(br.Value1);
                                break;
                            case CondOperator.小于等于:
                                needProcess = dt <= double.Parse(br.Value1);
                                break;
                            case CondOperator.等于:
                                needProcess = dt == double.Parse(br.Value1);
                                break;
                            case CondOperator.介于:
                                needProcess = dt >= double.Parse(br.Value1) && dt <= double.Parse(br.Value2);
                                break;
                        }
                        break;
                    case "下单时间":
                        DateTime a = DateTime.Now;
                        DateTime t = DateTime.Parse(br.Value1);
                        switch (br.CondOperator)
                        {
                            case CondOperator.大于:
                                needProcess = a > t;
                                break;
                            case CondOperator.大于等于:
                                needProcess = a >= t;
                                break;
                            case CondOperator.小于:
                                needProcess = a < t;
                                break;
                            case CondOperator.小于等于:
                                needProcess = a <= t;
                                break;
                            case CondOperator.等于:
                                needProcess = a.Date == t.Date;
                                break;
                            case CondOperator.介于:
                                DateTime e = DateTime.Parse(br.Value2);
                                if (Util.onlyDatePart(e)) e = new DateTime(e.Year, e.Month, e.Day, 23, 59, 59);
                                needProcess = (a >= t) && (a <= e);
                                break;
                        }
                        break;
                    case "用户角色":
                        needProcess = Roles.IsUserInRole(br.Value1);
                        break;
                    case "送货方式":
                        needProcess = rblSendWays.SelectedValue == br.Value1;
                        break;
                }
                if (needProcess)
                {
                    string msg = ttc.ToString("F2") + br.OperaChar + br.OperaNum + "=";
                    switch (br.OperaChar)
                    {
                        case "＋":
                            ttc += br.OperaNum;
                            break;
                        case "－":
                            ttc -= br.OperaNum;
                            break;
                        case "×":
                            ttc *= br.OperaNum;
                            break;
                        case "÷":
                            ttc /= br.OperaNum;
                            break;
                    }
                    msg += ttc.ToString("F2") + order.PriceUnit;
                    order.BusinessMent.Add(br.RuleName, msg);
                }
            }
        }
    }
}
