/*
 * Lists orders in a paged, sortable grid and shows one order's details or operation log in
 * pop-ups. DoSearch builds an OrderSearchSetting from the filter controls and stores it in
 * ViewState under "SearchSetting". The sort and paging handlers change that same stored object,
 * and each path then calls BindOrders. BindOrders runs the query, binds one page and stores the
 * total under "RecordCount". GvDataBound reads both ViewState entries to rebuild the pager, so a
 * search must have been stored before any grid event. With the "owner" request value "my", the
 * page fixes the submitter filter to the signed-in user and hides admin columns and editing.
 */
using System; 
using System.Collections.Generic;
using System.Web; 
using System.Web.UI; 
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data;
using velleno.Model;

namespace velleno
{
    public partial class OrderAdmin : MyPage
    {
        /// <summary>
        /// On first load this checks access, sets up the own-orders mode, fills the status lists
        /// and runs an initial search. The two async postback registrations sit outside the
        /// IsPostBack block, so they run on every request.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                // Any owner value other than "my", including a missing one, takes the admin path,
                // which needs SysAdmin or OrderAdmin power.
                if (Request["owner"] != "my")
                {
                    if (!ui.My.RolePower.SysAdmin && !ui.My.RolePower.OrderAdmin)
                        ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                }
                else
                {
                    // The submitter filter is switched on and locked to the signed-in name, so
                    // every search in this mode is limited to that user's orders.
                    cbSubmiter.Checked = true;
                    cbSubmiter.Enabled = false;
                    string uname = this.Page.User.Identity.Name;
                    if (string.IsNullOrEmpty(uname)) ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    tbSubmiter.Text = uname;
                    tbSubmiter.Enabled = false;
                    pageTitle.InnerText = this.Page.Title = "我的订单";
                    tbAdminComment.Visible = false;
                    ddlCurOrderStatus.Enabled = false;
                    popDetail.ShowOkButton = false;
                    // These indexes point at columns in the grid markup, so reordering the grid's
                    // columns means changing these numbers too.
                    GvOrders.Columns[6].Visible = false;
                    GvOrders.Columns[7].Visible = false;
                    GvOrders.Columns[8].Visible = true;
                }
                // The read-only admin message shows exactly when the editable comment box is
                // hidden; ShowDetail fills whichever of the two is visible.
                adminMsg.Visible = !tbAdminComment.Visible;
                // Picking a start time moves focus to the end-time box, which opens its picker.
                // Both pickers write the same format, and DoSearch reads it back with
                // DateTime.Parse.
                tbTime1.Attributes.Add("onfocus", "WdatePicker({el:this,dateFmt:'yyyy-MM-dd HH:mm',onpicked:function(){$('#" + tbTime2.ClientID + "').trigger('focus');}})");
                tbTime2.Attributes.Add("onfocus", "WdatePicker({el:this,dateFmt:'yyyy-MM-dd HH:mm'})");
                // Both lists use the enum names as text and value, so Enum.Parse in DoSearch and
                // SaveOrder can turn the selection back into an OrderStatus.
                string[] status = Enum.GetNames(typeof(OrderStatus));
                ddlStatus.DataSource = status;
                ddlStatus.DataBind();
                ddlCurOrderStatus.DataSource = status;
                ddlCurOrderStatus.DataBind();
                // With null arguments, DoSearch builds the first setting from the controls'
                // default values and binds page 0.
                DoSearch(null, null);
            }
            s1.RegisterAsyncPostBackControl(btnShowLogs);
            s1.RegisterAsyncPostBackControl(btnInitDetail);
        }

        /// <summary>
        /// This does nothing until DoSearch has stored a setting. The Key of the result is used as
        /// the total record count for paging, and the Value is the list bound to the grid.
        /// </summary>
        private void BindOrders()
        {
            if (this.ViewState["SearchSetting"] != null)
            {
                OrderSearchSetting sett = (OrderSearchSetting)ViewState["SearchSetting"];
                sett.LogicProcess();
                KeyValuePair<int,List<Order>> records = eShop.getOrders(sett);
                this.ViewState["RecordCount"] = records.Key;
                GvOrders.DataSource = records.Value;
                GvOrders.DataBind();
                // An empty result hides the grid and shows the no-records prompt. The custom text
                // is set only on postback, so the first load keeps the markup text.
                OrderList.Visible = records.Value.Count > 0;
                promNoOrders.Visible = !OrderList.Visible;
                if (IsPostBack && promNoOrders.Visible) promNoOrders.InnerText = "没有符合条件的记录！";
            }
        }

        /// <summary>
        /// Loads the order named in the hidden curOrderID field and throws if it is missing. Users
        /// without SysAdmin or OrderAdmin power may only open their own orders. The price block is
        /// built as controls in phPriceCompute: the goods total, one line per BusinessMent entry,
        /// and then the order total.
        /// </summary>
        protected void ShowDetail(object sender, EventArgs e) 
        {
            string orderid = curOrderID.Value;
            popDetail.Title = "订单 " + orderid;
            Order curOrder = eShop.getOrderById(orderid);
            if (curOrder == null) throw new Exception("系统中找不到编号为“" + orderid + "”的订单！");
            if (!ui.My.RolePower.SysAdmin && !ui.My.RolePower.OrderAdmin && curOrder.Submiter != this.Page.User.Identity.Name)
            {
                ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                return;
            }
            this.ViewState["OrderUnit"] = curOrder.PriceUnit;
            rptOrderItems.DataSource = curOrder.OrderItems;
            rptOrderItems.DataBind();
            HtmlGenericControl div;
            HtmlGenericControl span;
            NumberFormat nf = new NumberFormat();
            div = new HtmlGenericControl("div");
            span = new HtmlGenericControl("span");
            span.Attributes["class"] = "red";
            span.InnerText = Comm.getDoubleTxt(Convert.ToDecimal(curOrder.SumPrice), nf, false) + curOrder.PriceUnit;
            div.Controls.Add(new LiteralControl("商品总金额："));
            div.Controls.Add(span);
            phPriceCompute.Controls.Add(div);
            // BusinessMent is read by position: [i] gives the shown value and GetKey(i) gives its
            // label. With two entries, two lines appear between the goods total and the order
            // total.
            for (int i = 0; i < curOrder.BusinessMent.Count;i++ )
            {
                div = new HtmlGenericControl("div");
                span = new HtmlGenericControl("span");
                span.Attributes["class"] = "red";
                span.InnerText = curOrder.BusinessMent[i];
                div.Controls.Add(new LiteralControl(curOrder.BusinessMent.GetKey(i)+"："));
                div.Controls.Add(span);
                phPriceCompute.Controls.Add(div);
            }
            div = new HtmlGenericControl("div");
            span = new HtmlGenericControl("span");
            span.Attributes["class"] = "red";
            span.InnerText = Comm.getDoubleTxt(Convert.ToDecimal(curOrder.TotalPrice), nf, false) + curOrder.PriceUnit;
            div.Controls.Add(new LiteralControl("订单总金额："));
            div.Controls.Add(span);
            phPriceCompute.Controls.Add(div);

            lblNeedInvoice.Text = curOrder.NeedInvoice ? "是" : "否";
            // The invoice title row needs both an invoice request and a non-empty title.
            // InvoiceTitle and CustomComment are read through Length, so they must not be null.
            InvoiceTitle.Visible = curOrder.NeedInvoice && curOrder.InvoiceTitle.Length > 0;
            if (InvoiceTitle.Visible) lblInvoiceTitle.Text = curOrder.InvoiceTitle;
            lblPayWay.Text = curOrder.PayWay;
            lblAddress.Text = curOrder.Address;
            if (!string.IsNullOrEmpty(curOrder.Zip)) lblAddress.Text += " (邮编:" + curOrder.Zip + ")";
            lblSendWay.Text = curOrder.SendWay;
            lblContact.Text = curOrder.Contact;
            lblPhone.Text = curOrder.Phone;
            lblEmail.Text = curOrder.Email;
            // The account name is followed by the display name in full-width parentheses only when
            // the two differ, for example "user1（Sales One）". The submit time follows, in the
            // short "g" format.
            string un = curOrder.Submiter, un1 = Users.getDisplayName(curOrder.Submiter);
            if (un != un1) un += "（" + un1 + "）";
            lblSubmiter.Text = un + " 于 " + curOrder.SubmitTime.ToString("g");
            divCustomComment.Visible = curOrder.CustomComment.Length > 0;
            if (divCustomComment.Visible) customComment.Text = curOrder.CustomComment;
            Util.TrySetListValue(ddlCurOrderStatus, curOrder.OrderStatus.ToString());
            if (tbAdminComment.Visible) tbAdminComment.Text = curOrder.AdminComment;
            else adminMsg.Text = curOrder.AdminComment;
            if (lblInvoiceTitle.Visible && !string.IsNullOrEmpty(curOrder.InvoiceTitle)) lblInvoiceTitle.Text = curOrder.InvoiceTitle;
            popDetail.Show();
        }

        /// <summary>
        /// Unlike ShowDetail, a missing order does not throw here; the pop-up opens with no
        /// entries. For each log entry, a literal with the operator name and "g" timestamp is
        /// added, then a paragraph holding the log text as InnerText.
        /// </summary>
        protected void ShowLogs(object sender, EventArgs e)
        {
            string orderid = curOrderID.Value;
            popLogs.Title = "订单操作记录：" + orderid;
            Order curOrder = eShop.getOrderById(orderid);
            if (curOrder != null && !ui.My.RolePower.SysAdmin && !ui.My.RolePower.OrderAdmin && curOrder.Submiter != this.Page.User.Identity.Name)
            {
                ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                return;
            }
            if (curOrder != null)
            {
                foreach (OrderLogItem itm in curOrder.OperaLog)
                {
                    logsContent.Controls.Add(new LiteralControl(itm.OperatorName + " " + itm.TimeStamp.ToString("g") + "："));
                    HtmlGenericControl p = new HtmlGenericControl("p");
                    p.InnerText = itm.Log;
                    logsContent.Controls.Add(p);
                }
            }
            popLogs.Show();
        }

        /// <summary>
        /// Fills each item row: a 1-based row number, a link to detail.aspx carrying tid and rid,
        /// the formatted price, the amount, the formatted line total, and the remark through
        /// Util.ToHtml. Header and footer items are skipped. The cell indexes 0 to 5 must match the
        /// ItemTr row in the markup.
        /// </summary>
        protected void rptOrderItems_ItemBound(object sender, RepeaterItemEventArgs e)
        {
            if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                OrderItem itm = (OrderItem)e.Item.DataItem;
                var tr = (System.Web.UI.HtmlControls.HtmlTableRow)e.Item.FindControl("ItemTr");
                tr.Cells[0].Controls.Add(new LiteralControl((e.Item.ItemIndex + 1).ToString()));
                HyperLink h = new HyperLink();
                h.Text = itm.GoodsName; 
                h.NavigateUrl = "detail.aspx?tid=" + itm.Tid + "&rid=" + itm.Rid;
                tr.Cells[1].Controls.Add(h);

                tr.Cells[2].InnerText = Comm.getDoubleTxt(Convert.ToDecimal(itm.Price), new NumberFormat(), false);
                tr.Cells[3].InnerText = itm.Amount.ToString();
                tr.Cells[4].InnerText = Comm.getDoubleTxt(Convert.ToDecimal(itm.SumPrice), new NumberFormat(), false);
                tr.Cells[5].InnerHtml= Util.ToHtml(itm.Remark);   
            }
        }

        /// <summary>
        /// Each range bound stays null when its checkbox is off or its box is empty, which leaves
        /// that end of the range open. Unparsable input throws a message naming the field. A new
        /// search always starts on page 0, sorted by SubmitTime descending.
        /// </summary>
        protected void DoSearch(object sender, EventArgs e) 
        {
            object sT, eT,sP,eP;
            sT = eT = sP=eP=null;
            if (cbSubmitTime.Checked)
            {
                if (tbTime1.Text != "")
                {
                    try
                    {
                        sT = DateTime.Parse(tbTime1.Text);
                    }
                    catch { throw new Exception("要限定的起始时间输入错误！"); }
                }
                if (tbTime2.Text != "")
                {
                    try
                    {
                        eT = DateTime.Parse(tbTime2.Text);
                    }
                    catch { throw new Exception("要限定的结束时间输入错误！"); }
                }
            }
            if (cbTotalPrice.Checked)
            {
                if (tbTotalPrice1.Text != "")
                {
                    try
                    {
                        sP = double.Parse(tbTotalPrice1.Text);
                    }
                    catch { throw new Exception("要限定的订单金额输入错误！"); }
                }
                if (tbTotalPrice2.Text != "")
                {
                    try
                    {
                        eP = double.Parse(tbTotalPrice2.Text);
                    }
                    catch { throw new Exception("要限定的订单金额输入错误！"); }
                }
            }
            // The bounds are boxed as object, so the casts give null for unset bounds and the
            // parsed value otherwise.
            OrderSearchSetting setting = new OrderSearchSetting()
            {
                CurPageIndex = 0,
                EndTime = (DateTime?)eT,
                InTimeSpan = cbSubmitTime.Checked,
                InTotalPriceRange = cbTotalPrice.Checked,
                MaxTotalPrice = (double?)eP,
                MinTotalPrice = (double?)sP,
                PageSize = GvOrders.PageSize,
                SortField = "SubmitTime",
                SortDirection = SortDirection.Descending,
                SpecificOrderID = cbOrderID.Checked,
                OrderID = tbOrderID.Text.Trim(),
                SpecificSubmiter = cbSubmiter.Checked,
                StartTime = (DateTime?)sT,
                Submiter = tbSubmiter.Text.Trim(),
                SpecificStatus = cbStatus.Checked,
                Status = (OrderStatus)Enum.Parse(typeof(OrderStatus), ddlStatus.SelectedValue),
                InOtherField = cbOthers.Checked,
                KeyWord = tbKey.Text.Trim()
            };
            // This replaces any earlier setting, so a new search drops the previous sort and page.
            this.ViewState["SearchSetting"] = setting;
            BindOrders();
        }

        /// <summary>
        /// Sorting on the current field flips its direction; a new field starts ascending. For
        /// example, the initial SubmitTime descending becomes ascending when SubmitTime is clicked
        /// again. Any sort returns to page 0.
        /// </summary>
        protected void GvSorting(object sender, GridViewSortEventArgs e)
        {
            OrderSearchSetting sett = (OrderSearchSetting)ViewState["SearchSetting"];
            sett.CurPageIndex = 0;
            if (sett.SortField == e.SortExpression) sett.SortDirection = sett.SortDirection == SortDirection.Ascending ? SortDirection.Descending : SortDirection.Ascending;
            else
            {
                sett.SortField = e.SortExpression;
                sett.SortDirection = SortDirection.Ascending;
            }
            this.ViewState["SearchSetting"] = sett;
            BindOrders();
        }

        /// <summary>
        /// For each data row this appends the price unit to cell 1, adds a confirm prompt to the
        /// delete link in the second-to-last cell, and puts the status icon and name in the
        /// fourth-from-last cell. The last two positions are counted from the end, so they depend
        /// on the number of trailing columns.
        /// </summary>
        protected void GvRowBound(object sender, GridViewRowEventArgs e)
        {
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                string imgName = "";
                Order order = (Order)e.Row.DataItem;
                e.Row.Cells[1].Text += order.PriceUnit;
                LinkButton lb = (LinkButton)e.Row.Cells[e.Row.Cells.Count - 2].Controls[0];
                lb.Attributes.Add("onclick", "return confirm('确定要删除订单 " + order.ID + " 吗?');");
                // The cancel link carries the order id for CanelOrder. It works only for 待审核
                // orders. For other statuses its client script is cleared, so the disabled link
                // shows no prompt.
                LinkButton lbCanel = (LinkButton)e.Row.FindControl("lbCanel");
                lbCanel.CommandArgument = order.ID;
                lbCanel.Enabled = order.OrderStatus == OrderStatus.待审核;
                if (order.OrderStatus != OrderStatus.待审核)
                    lbCanel.OnClientClick = null;
                switch (order.OrderStatus)
                {
                    case OrderStatus.待审核: imgName = "status1.gif"; break;
                    case OrderStatus.待付款: imgName = "status2.gif"; break;
                    case OrderStatus.待发货: imgName = "status3.gif"; break;
                    case OrderStatus.已完成: imgName = "status4.gif"; break;
                    case OrderStatus.已取消: imgName = "status5.gif"; break;
                    // A status outside these five throws, so a new OrderStatus member needs its
                    // own case and icon here.
                    default: throw new Exception("意外的订单状态枚举值！");
                }
                Image img = new Image();
                img.ImageUrl = "images/" + imgName;
                img.ImageAlign = ImageAlign.AbsMiddle;
                e.Row.Cells[e.Row.Cells.Count - 4].Controls.Add(img);
                e.Row.Cells[e.Row.Cells.Count - 4].Controls.Add(new LiteralControl("&nbsp;" + order.OrderStatus.ToString()));
            }
        }

        /// <summary>
        /// Deletes the order whose grid data key sits at the row index, rebinds the current page,
        /// and then writes an operation log entry. The key must be a string.
        /// </summary>
        protected void GvRowDeleting(object sender, GridViewDeleteEventArgs e) 
        {
            string orderid = (string)GvOrders.DataKeys[e.RowIndex].Value;
            eShop.delOrder(orderid);
            BindOrders();
            Users.OperaLog("删除订单：" + orderid); 
        }

        /// <summary>
        /// The order id comes from the CommandArgument set in GvRowBound, and the order must exist.
        /// Only a 待审核 order moves to 已取消, keeping its admin comment; any other status throws. The
        /// list is then rebound and the mainup panel refreshed.
        /// </summary>
        protected void CanelOrder(object sender, EventArgs e)
        {
            LinkButton b = (LinkButton)sender;
            string orderid = b.CommandArgument;
            Order order=eShop.getOrderById(orderid);
            if(order.OrderStatus==OrderStatus.待审核)
                eShop.UpdateOrder(orderid, order.AdminComment, OrderStatus.已取消);
            else throw new Exception("已审核的订单不允许客户取消！");
            BindOrders();
            mainup.Update();
        }

        /// <summary>
        /// The page count is the record count divided by the page size, rounded up. For example, 45
        /// records at 20 per page give 3 pages, indexes 0 to 2; on index 2, Next and Last are off.
        /// With 0 records the page count is 0, the pager list is empty and the pager is hidden.
        /// </summary>
        protected void GvDataBound(object sender, EventArgs e)
        {
            OrderSearchSetting sett = (OrderSearchSetting)ViewState["SearchSetting"];
            lbFirst.Enabled = sett.CurPageIndex > 0;
            lbPrev.Enabled = sett.CurPageIndex > 0;
            int PageCount = (int)Math.Ceiling((double)(int)this.ViewState["RecordCount"] / (double)sett.PageSize);
            lbNext.Enabled = sett.CurPageIndex < PageCount - 1;
            lbLast.Enabled = sett.CurPageIndex < PageCount - 1;
            ddlPager.Items.Clear();
            for (int i = 0; i < PageCount; i++)
            {
                ListItem li = new ListItem("第" + (i + 1) + "页");
                li.Value = i.ToString();
                if (i == sett.CurPageIndex) li.Selected = true;
                ddlPager.Items.Add(li);
            }
            ddlPager.Enabled = ddlPager.Items.Count > 1;
            count.InnerText = "共 " + ((int)this.ViewState["RecordCount"]).ToString() + " 条记录";
            divPager.Visible = PageCount > 1;
        }

        /// <summary>
        /// The dropdown sets the index directly. The link buttons act on their CommandArgument,
        /// clamped to 0 through PageCount minus 1. For example, Next on index 2 of 3 pages stays at
        /// 2. An unknown argument leaves the index unchanged.
        /// </summary>
        protected void jumpToPage(object sender, EventArgs e)
        {
            OrderSearchSetting sett = (OrderSearchSetting)ViewState["SearchSetting"];
            if (sender == ddlPager) sett.CurPageIndex = Int32.Parse(ddlPager.SelectedValue);
            else
            {
                LinkButton lb = (LinkButton)sender;
                int PageCount = (int)Math.Ceiling((double)(int)this.ViewState["RecordCount"] / (double)sett.PageSize);
                switch (lb.CommandArgument)
                {
                    case "First":
                        sett.CurPageIndex = 0;
                        break;
                    case "Prev":
                        sett.CurPageIndex = Math.Max(0, sett.CurPageIndex - 1);
                        break;
                    case "Next":
                        sett.CurPageIndex = Math.Min(sett.CurPageIndex + 1, PageCount - 1);
                        break;
                    case "Last":
                        sett.CurPageIndex = PageCount - 1;
                        break;
                }
            }
            this.ViewState["SearchSetting"] = sett;
            BindOrders();
        }

        /// <summary>
        /// Writes the selected status and the admin comment text to the order in curOrderID, then
        /// rebinds the list and refreshes the mainup panel.
        /// </summary>
        protected void SaveOrder(object sender,EventArgs e)
        {
            string orderID = curOrderID.Value;
            OrderStatus toStatus = (OrderStatus)Enum.Parse(typeof(OrderStatus),ddlCurOrderStatus.SelectedValue);
            eShop.UpdateOrder(curOrderID.Value, tbAdminComment.Text, toStatus);
            BindOrders();
            mainup.Update();
        }
    }
}
