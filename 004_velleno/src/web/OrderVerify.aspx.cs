/*
 * Builds and handles the checkout page that turns the profile's shopping cart into a saved order.
 * On first load, Page_Load fills the shipping fields from the signed-in user's stored details and
 * binds the delivery options. On every request it rebuilds the payment-way radio buttons and
 * reruns applyBusinessRule, which shows each matching pricing rule and keeps the adjusted total in
 * ViewState. OrderSubmit reads that total and the form, then runs ApplyBusiRules over the same
 * rule list to record per-rule text on the order. Finally it saves the order, clears the cart and
 * sends the configured emails.
 */
namespace velleno.web
{
	using System;
	using velleno.Model;
	using velleno.DAL;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Web.Security;
	
	    public class OrderVerify : MyPage
	    {
	        /// <summary>
	        /// Controls wired from the page markup by ID; s1 and UpdatePanel1 make the submit and
	        /// change handlers run as partial postbacks.
	        /// </summary>
	        protected ScriptManager s1;
	        protected HtmlGenericControl RuleMent;
	        protected RadioButtonList rblSendWays;
	        protected HtmlGenericControl divSendWays;
	        protected TextBox tbAddress;
	        protected TextBox tbZip;
	        protected TextBox tbContactName;
	        protected TextBox tbPhone;
	        protected TextBox tbEmail;
	        protected HtmlGenericControl paywayBlock;
	        protected HtmlGenericControl divPayWays;
	        protected CheckBox cbNeedInvoice;
	        protected TextBox tbInvoiceTitle;
	        protected HtmlGenericControl InvoiceDiv;
	        protected Label lblAmount;
	        protected HyperLink HyperLink1;
	        protected HtmlGenericControl ruleApply;
	        protected TextBox tbMent;
	        protected Button btnSubmit;
	        protected UpdatePanel UpdatePanel1;
	        protected HtmlForm form1;
	        
	        /// <summary>
	        /// The !IsPostBack block only seeds defaults, so user edits survive postbacks, while
	        /// the rule display and payment radios below are rebuilt on every request.
	        /// </summary>
	        protected void Page_Load(object sender, EventArgs e)
	        {
	            if (!IsPostBack)
	            {
	                if (Profile.ShoppingCart.Goods.Count == 0)
	                {
	                    ToShowMsg("您还没有选购任何商品！", PromptType.Info);
	                }
	                // An empty business comment hides the whole RuleMent block rather than leaving
	                // an empty element on the page.
	                if (Sys.EShopSetting.BusinessComment == "")
	                {
	                    RuleMent.Visible = false;
	                }
	                else
	                {
	                    RuleMent.InnerHtml = Sys.EShopSetting.BusinessComment;
	                }
	                rblSendWays.DataSource = Sys.EShopSetting.SendWays;
	                rblSendWays.DataBind();
	                // The first delivery option is preselected so "送货方式" rules have a value to
	                // compare against; with no options the section is hidden and SelectedValue
	                // stays empty.
	                if (rblSendWays.Items.Count > 0)
	                {
	                    rblSendWays.SelectedIndex = 0;
	                }
	                else
	                {
	                    divSendWays.Visible = false;
	                }
	                if (Request.IsAuthenticated)
	                {
	                    // The extended profile is nullable; when it has no value, the shipping
	                    // fields are simply left blank.
	                    UserExtInfo? user_ext = Users.getUserExtInfo(User.Identity.Name);
	                    if (user_ext.HasValue)
	                    {
	                        UserExtInfo user = user_ext.Value;
	                        // Each field prefers the dedicated shipping value and falls back to
	                        // the general profile value only when the shipping one is an empty
	                        // string.
	                        if (user.Sh_Address != "")
	                        {
	                            tbAddress.Text = user.Sh_Address;
	                        }
	                        else
	                        {
	                            tbAddress.Text = user.Address;
	                        }
	                        if (user.Sh_Zip != "")
	                        {
	                            tbZip.Text = user.Sh_Zip;
	                        }
	                        else
	                        {
	                            tbZip.Text = user.Zip;
	                        }
	                        if (user.Sh_Phone != "")
	                        {
	                            tbPhone.Text = user.Sh_Phone;
	                        }
	                        else
	                        {
	                            tbPhone.Text = user.Phone;
	                        }
	                        if (user.Sh_Name != "")
	                        {
	                            tbContactName.Text = user.Sh_Name;
	                        }
	                        else
	                        {
	                            // With Sys.EnRealName set, the contact name is RealName, or
	                            // UserName if RealName is null or empty; otherwise it is always
	                            // UserName.
	                            if (Sys.EnRealName)
	                            {
	                                tbContactName.Text = (!String.IsNullOrEmpty(user.RealName) ? user.RealName : user.UserName);
	                            }
	                            else
	                            {
	                                tbContactName.Text = user.UserName;
	                            }
	                        }
	                        // The email comes from the membership record of the current user, not
	                        // from the extended profile.
	                        tbEmail.Text = Membership.GetUser().Email;
	                    }
	                }
	            }
	            // Runs on postbacks too, so toggling the invoice checkbox or changing delivery way
	            // recomputes the shown total and the ViewState value OrderSubmit later reads.
	            applyBusinessRule();
	            var payWays = Sys.EShopSetting.PayWays;
	            int i = 0;
	            // The radios are dynamic and must be recreated on every request, with the same IDs
	            // in the same key order, so ASP.NET can restore their checked state from posted
	            // data and raise CheckedChanged.
	            foreach (var key in payWays.Keys)
	            {
	                RadioButton rb = new RadioButton();
	                rb.Text = key;
	                rb.GroupName = "PayWays";
	                // IDs are positional (rbPayWay0, rbPayWay1, ...). The matching description div
	                // is named ID + "_ment", which is how rbPayWay_CheckedChanged and the
	                // client-side showPayMent find it.
	                rb.ID = "rbPayWay" + i;
	                rb.Attributes.Add("onclick", "showPayMent(this)");
	                rb.CheckedChanged += new System.EventHandler(rbPayWay_CheckedChanged);
	                divPayWays.Controls.Add(rb);
	                divPayWays.Controls.Add(new LiteralControl("<br />"));
	                HtmlGenericControl div = new HtmlGenericControl("div");
	                div.ID = rb.ID + "_ment";
	                div.Attributes["class"] = "PayMent";
	                div.Style["font-weight"] = "normal";
	                div.InnerHtml = payWays[key];
	                divPayWays.Controls.Add(div);
	                // The first way is checked and its description shown only on first load; on
	                // postback the posted selection wins.
	                if (i == 0 && !IsPostBack)
	                {
	                    rb.Checked = true;
	                    div.Style["display"] = "block";
	                }
	                i++;
	            }
	            if (payWays.Count == 0)
	            {
	                paywayBlock.Visible = false;
	            }
	        }
	        
	        /// <summary>
	        /// Shows the description div of the checked radio and hides every other, pairing each
	        /// radio with its div through the "_ment" suffix; radios without a matching div are
	        /// skipped.
	        /// </summary>
	        protected void rbPayWay_CheckedChanged(object sender, System.EventArgs e)
	        {
	            foreach (Control ctrl in divPayWays.Controls)
	            {
	                if (ctrl is RadioButton)
	                {
	                    RadioButton rb = (RadioButton)ctrl;
	                    HtmlGenericControl div = (HtmlGenericControl)divPayWays.FindControl(rb.ID + "_ment");
	                    if (div != null)
	                    {
	                        div.Style["display"] = (!rb.Checked ? "none" : "block");
	                    }
	                }
	            }
	        }
	        
	        /// <summary>
	        /// Evaluates every configured business rule in list order against the cart and current
	        /// form state. Each matching rule adjusts a running total and adds one display line.
	        /// The rounded result goes into ViewState for OrderSubmit.
	        /// </summary>
	        private void applyBusinessRule()
	        {
	            Cart cart = Profile.ShoppingCart;
	            lblAmount.Text = cart.TotalPrice.ToString("F2") + cart.PriceUnit;
	            // Cleared first because this runs on every request and would otherwise append
	            // duplicate lines.
	            ruleApply.Controls.Clear();
	            var psers = Sys.EShopSetting.BusinessRules;
	            double totalCost = cart.TotalPrice;
	            bool anyOpera = false;
	            // Rules chain: each one operates on the total left by the earlier ones. Example:
	            // cart 100.00, a "＋" 10 rule then a "×" 0.9 rule gives 110.00 and then 99.00,
	            // shown as "100.00＋10=110.00" and "110.00×0.9=99.00".
	            foreach (var r in psers)
	            {
	                bool cond = false;
	                switch (r.Basis)
	                {
	                    // "无" always matches; the invoice cases read the checkbox as posted in
	                    // this request.
	                    case "无":
	                        cond = true;
	                        break;
	                    case "不需发票":
	                        cond = !cbNeedInvoice.Checked;
	                        break;
	                    case "需要发票":
	                        cond = cbNeedInvoice.Checked;
	                        break;
	                    case "订单金额":
	                    case "消费总额":
	                        // "订单金额" compares the cart total before any rule adjustments, and
	                        // "消费总额" compares the current user's summed order amount from
	                        // eShop.getSumOrderPrice instead. The thresholds are stored as strings
	                        // and parsed on each evaluation.
	                        double base_val = cart.TotalPrice;
	                        if (r.Basis == "消费总额")
	                        {
	                            base_val = eShop.getSumOrderPrice(User.Identity.Name);
	                        }
	                        switch (r.CondOperator)
	                        {
	                            case CondOperator.等于:
	                                cond = (base_val == Double.Parse(r.Value1));
	                                break;
	                            case CondOperator.介于:
	                                // The between operator is inclusive at both ends, using Value1
	                                // as the low bound and Value2 as the high bound.
	                                cond = (base_val >= Double.Parse(r.Value1) && base_val <= Double.Parse(r.Value2));
	                                break;
	                            case CondOperator.大于:
	                                cond = (base_val > Double.Parse(r.Value1));
	                                break;
	                            case CondOperator.小于:
	                                cond = (base_val < Double.Parse(r.Value1));
	                                break;
	                            case CondOperator.大于等于:
	                                cond = (base_val >= Double.Parse(r.Value1));
	                                break;
	                            case CondOperator.小于等于:
	                                cond = (base_val <= Double.Parse(r.Value1));
	                                break;
	                        }
	                        break;
	                    case "下单时间":
	                        DateTime now = DateTime.Now;
	                        DateTime value1 = DateTime.Parse(r.Value1);
	                        switch (r.CondOperator)
	                        {
	                            case CondOperator.等于:
	                                // Equality on order time compares calendar dates only, so any
	                                // time on the Value1 day matches.
	                                cond = (now.Date == value1.Date);
	                                break;
	                            case CondOperator.介于:
	                                DateTime value2 = DateTime.Parse(r.Value2);
	                                // A Value2 given without a time of day is moved to 23:59:59 of
	                                // that day, so the whole end day is inside the range instead
	                                // of stopping at midnight.
	                                if (Util.onlyDatePart(value2))
	                                {
	                                    value2 = new DateTime(value2.Year, value2.Month, value2.Day, 23, 59, 59);
	                                }
	                                cond = (now >= value1 && now <= value2);
	                                break;
	                            case CondOperator.大于:
	                                cond = (now > value1);
	                                break;
	                            case CondOperator.小于:
	                                cond = (now < value1);
	                                break;
	                            case CondOperator.大于等于:
	                                cond = (now >= value1);
	                                break;
	                            case CondOperator.小于等于:
	                                cond = (now <= value1);
	                                break;
	                        }
	                        break;
	                    case "用户角色":
	                        // Role membership is checked for the current request's user.
	                        cond = Roles.IsUserInRole(r.Value1);
	                        break;
	                    case "送货方式":
	                        // Compares the selected delivery option's value, which changes with
	                        // the radio list on postback.
	                        cond = (rblSendWays.SelectedValue == r.Value1);
	                        break;
	                }
	                if (cond)
	                {
	                    anyOpera = true;
	                    HtmlGenericControl div = new HtmlGenericControl("div");
	                    // The span opened here is closed after the new total is appended,
	                    // producing "old operator operand = new unit".
	                    div.InnerHtml = r.RuleName + "：<span class='red'>" + totalCost.ToString("F2") + r.OperaChar + r.OperaNum.ToString() + "=";
	                    // An operator string outside these four matches the rule and prints a line
	                    // but leaves the total unchanged.
	                    switch (r.OperaChar)
	                    {
	                        case "＋":
	                            totalCost += r.OperaNum;
	                            break;
	                        case "－":
	                            totalCost -= r.OperaNum;
	                            break;
	                        case "×":
	                            totalCost *= r.OperaNum;
	                            break;
	                        case "÷":
	                            totalCost /= r.OperaNum;
	                            break;
	                    }
	                    div.InnerHtml += totalCost.ToString("F2") + cart.PriceUnit + "</span>";
	                    ruleApply.Controls.Add(div);
	                }
	            }
	            // The grand-total line appears only if at least one rule matched; otherwise the
	            // cart amount in lblAmount stands alone.
	            if (anyOpera)
	            {
	                ruleApply.Controls.Add(new LiteralControl("<div>订单总金额：<span class='red'>" + totalCost.ToString("F2") + cart.PriceUnit + "</span></div>"));
	            }
	            // Formatting to two decimals and parsing back rounds the stored total, e.g. 98.996
	            // becomes "99.00" and then 99, so the saved order matches the displayed figure.
	            ViewState["TotalCost"] = Double.Parse(totalCost.ToString("F2"));
	        }
	        
	        protected void ToCart(object sender, System.EventArgs e)
	        {
	            Response.Redirect("Cart.aspx");
	        }
	        
	        /// <summary>
	        /// The handler has no body; the postback it causes is enough, because Page_Load reruns
	        /// applyBusinessRule with the new selection.
	        /// </summary>
	        protected void rblSendWays_Changed(object sender, System.EventArgs e)
	        {
	        }
	        
	        /// <summary>
	        /// The invoice-title area is shown only while the checkbox is ticked; the rules also
	        /// react to the same postback through applyBusinessRule.
	        /// </summary>
	        protected void cbNeedInvoice_Changed(object sender, System.EventArgs e)
	        {
	            InvoiceDiv.Visible = cbNeedInvoice.Checked;
	        }
	        
	        /// <summary>
	        /// Builds an Order from the form and cart. It uses the total that this request's
	        /// Page_Load just stored in ViewState, which runs before postback handlers, so the
	        /// total reflects the posted form state.
	        /// </summary>
	        protected void OrderSubmit(object sender, EventArgs e)
	        {
	            Cart cart = Profile.ShoppingCart;
	            Order order = new Order();
	            // The order ID is "D" followed by Util.RanCode(6); the same ID is stamped on every
	            // cart item below.
	            order.ID = "D" + Util.RanCode(6);
	            order.Address = tbAddress.Text;
	            order.Contact = tbContactName.Text;
	            order.CustomComment = tbMent.Text;
	            order.Email = tbEmail.Text;
	            // An empty email is allowed; a non-empty one that fails MailTask.IsMail throws
	            // instead of returning to the form.
	            if (order.Email != "" && !MailTask.IsMail(order.Email))
	            {
	                throw new Exception("邮箱地址无效！");
	            }
	            order.NeedInvoice = cbNeedInvoice.Checked;
	            order.InvoiceTitle = tbInvoiceTitle.Text;
	            // Because this runs inside the UpdatePanel, the prompt is sent as a startup script
	            // that re-enables the button and alerts; returning here saves nothing and leaves
	            // the cart intact.
	            if (order.NeedInvoice && order.InvoiceTitle == "")
	            {
	                ScriptManager.RegisterStartupScript(UpdatePanel1, GetType(), "ErrorPrompt", "setButtonVisible(true);alert('选择需要发票，必须填写发票抬头!');", true);
	                return;
	            }
	            order.OrderStatus = OrderStatus.订单已提交;
	            string payway = "";
	            // Takes the text of the first checked payment radio; if none is checked, PayWay
	            // stays an empty string.
	            foreach (Control ctrl in divPayWays.Controls)
	            {
	                if (ctrl is RadioButton)
	                {
	                    RadioButton rb = (RadioButton)ctrl;
	                    if (rb.Checked)
	                    {
	                        payway = rb.Text;
	                        break;
	                    }
	                }
	            }
	            order.PayWay = payway;
	            order.Phone = tbPhone.Text;
	            order.SendWay = rblSendWays.SelectedValue;
	            order.Submiter = Util.getUserName();
	            order.SubmitTime = DateTime.Now;
	            // The total comes from ViewState, already adjusted by the rules and rounded, not
	            // recomputed from the cart here.
	            order.TotalPrice = (double)ViewState["TotalCost"];
	            order.PriceUnit = cart.PriceUnit;
	            order.Zip = tbZip.Text;
	            // Items are stamped with the order ID before the cart's goods collection is
	            // attached as the order's items.
	            foreach (var item in cart.Goods)
	            {
	                item.OrderID = order.ID;
	            }
	            order.OrderItems = cart.Goods;
	            // Called before addOrder so the per-rule entries are already on the order object
	            // when it is passed on.
	            ApplyBusiRules(order);
	            eShop.addOrder(order);
	            Users.OperaLog("提交订单：" + order.ID);
	            // The profile cart is replaced with a new empty Cart only after the order is
	            // added, so a failed save keeps the goods.
	            Profile.ShoppingCart = new Cart();
	            // Admin and customer notifications are independent; the customer email is sent
	            // only when an address was entered. Both expand templates with the order's values
	            // through processOrderEmailVars.
	            if (Sys.EShopSetting.AdminNotify_Order)
	            {
	                var subject = eShop.processOrderEmailVars(Sys.EShopSetting.AdminEmailSubjTemplet_Order, order);
	                var mybody = eShop.processOrderEmailVars(Sys.EShopSetting.AdminEmailTemplet_Order, order);
	                MailTask.AsynSendMail(Sys.EShopSetting.AdminEmail, mybody, subject, "订单通知（管理员）", true);
	            }
	            if (Sys.EShopSetting.CustomerNotify_Order && order.Email != "")
	            {
	                var subject = eShop.processOrderEmailVars(Sys.EShopSetting.CustomerEmailSubjTemplet_Order, order);
	                var mybody = eShop.processOrderEmailVars(Sys.EShopSetting.CustomerEmailTemplet_Order, order);
	                MailTask.AsynSendMail(order.Email, mybody, subject, "订单通知", true);
	            }
	            // The success message links to OrderAdmin.aspx with owner=my so the user can find
	            // the new order.
	            string msg = "<p>您的订单已成功提交！</p>";
	            msg += "<p>订单编号：<span class='red'>" + order.ID + "</span></p>";
	            msg += "<p>订单金额：<span class='red'>" + order.TotalPrice.ToString("F2") + order.PriceUnit + "</span>，<a href='OrderAdmin.aspx?owner=my'>查看订单</a></p>";
	            ToShowMsg(msg, PromptType.Success);
	        }
	        
	        /// <summary>
	        /// Re-evaluates the same rule list as applyBusinessRule, but against the order. The
	        /// base is order.SumPrice, the invoice condition uses order.NeedInvoice, and each match
	        /// writes an entry into order.BusinessMent keyed by rule name. It does not change
	        /// order.TotalPrice.
	        /// </summary>
	        private void ApplyBusiRules(Order order)
	        {
	            var psers = Sys.EShopSetting.BusinessRules;
	            // totalCost is a local running figure used only to build the entry text; each
	            // matching rule sees the result of the ones before it.
	            double totalCost = order.SumPrice;
	            foreach (var r in psers)
	            {
	                bool cond = false;
	                switch (r.Basis)
	                {
	                    case "无":
	                        cond = true;
	                        break;
	                    case "不需发票":
	                        cond = !order.NeedInvoice;
	                        break;
	                    case "需要发票":
	                        cond = order.NeedInvoice;
	                        break;
	                    case "订单金额":
	                    case "消费总额":
	                        // As in the display version, "订单金额" tests the unadjusted base, while
	                        // "消费总额" swaps in the user's accumulated order sum.
	                        double base_val = order.SumPrice;
	                        if (r.Basis == "消费总额")
	                        {
	                            base_val = eShop.getSumOrderPrice(User.Identity.Name);
	                        }
	                        switch (r.CondOperator)
	                        {
	                            case CondOperator.等于:
	                                cond = (base_val == Double.Parse(r.Value1));
	                                break;
	                            case CondOperator.介于:
	                                cond = (base_val >= Double.Parse(r.Value1) && base_val <= Double.Parse(r.Value2));
	                                break;
	                            case CondOperator.大于:
	                                cond = (base_val > Double.Parse(r.Value1));
	                                break;
	                            case CondOperator.小于:
	                                cond = (base_val < Double.Parse(r.Value1));
	                                break;
	                            case CondOperator.大于等于:
	                                cond = (base_val >= Double.Parse(r.Value1));
	                                break;
	                            case CondOperator.小于等于:
	                                cond = (base_val <= Double.Parse(r.Value1));
	                                break;
	                        }
	                        break;
	                    case "下单时间":
	                        DateTime now = DateTime.Now;
	                        DateTime value1 = DateTime.Parse(r.Value1);
	                        switch (r.CondOperator)
	                        {
	                            case CondOperator.等于:
	                                cond = (now.Date == value1.Date);
	                                break;
	                            case CondOperator.介于:
	                                DateTime value2 = DateTime.Parse(r.Value2);
	                                // Same end-of-day extension as in applyBusinessRule, so a
	                                // date-only Value2 includes that whole day.
	                                if (Util.onlyDatePart(value2))
	                                {
	                                    value2 = new DateTime(value2.Year, value2.Month, value2.Day, 23, 59, 59);
	                                }
	                                cond = (now >= value1 && now <= value2);
	                                break;
	                            case CondOperator.大于:
	                                cond = (now > value1);
	                                break;
	                            case CondOperator.小于:
	                                cond = (now < value1);
	                                break;
	                            case CondOperator.大于等于:
	                                cond = (now >= value1);
	                                break;
	                            case CondOperator.小于等于:
	                                cond = (now <= value1);
	                                break;
	                        }
	                        break;
	                    case "用户角色":
	                        cond = Roles.IsUserInRole(r.Value1);
	                        break;
	                    case "送货方式":
	                        // Delivery way is still read from the page control, not from
	                        // order.SendWay, though both hold the same posted value here.
	                        cond = (rblSendWays.SelectedValue == r.Value1);
	                        break;
	                }
	                if (cond)
	                {
	                    // The entry has the form "old operator operand = new" plus the order's
	                    // price unit, e.g. "100.00－5=95.00" followed by that unit.
	                    string mes = totalCost.ToString("F2") + r.OperaChar + r.OperaNum.ToString() + "=";
	                    switch (r.OperaChar)
	                    {
	                        case "＋":
	                            totalCost += r.OperaNum;
	                            break;
	                        case "－":
	                            totalCost -= r.OperaNum;
	                            break;
	                        case "×":
	                            totalCost *= r.OperaNum;
	                            break;
	                        case "÷":
	                            totalCost /= r.OperaNum;
	                            break;
	                    }
	                    mes += totalCost.ToString("F2") + order.PriceUnit;
	                    order.BusinessMent.Add(r.RuleName, mes);
	                }
	            }
	        }
	    }
}
