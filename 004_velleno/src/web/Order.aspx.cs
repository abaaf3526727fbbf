/*
 * Lists orders in a searchable, sortable, paged grid and opens popups with an order's details and
 * its operation log. On the first request Page_Load picks either the admin view or the "my orders"
 * view (query value owner=my), fills the status lists and runs DoSearch. DoSearch, GvSorting and
 * jumpToPage each rewrite the OrderSearchSetting kept in ViewState["SearchSetting"] and then call
 * BindOrders, which queries eShop and stores the total count in ViewState["RecordCount"] for the
 * pager code. ShowDetail and ShowLogs take the order ID from the curOrderID hidden field and check
 * CanViewOrder, while SaveOrder, CanelOrder and GvRowDeleting change orders and then rebind the
 * grid.
 */
using System;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using velleno.Model;

namespace velleno.web
{
	public partial class OrderAdmin : MyPage
	{
        /// <summary>
        /// Hides the inherited Profile with a typed view of the same Context.Profile object; the
        /// cast throws InvalidCastException if the profile is not a ProfileCommon.
        /// </summary>
        protected new ProfileCommon Profile
        {
            get
            {
                return (ProfileCommon)Context.Profile;
            }
        }

        /// <summary>
        /// Same pattern as Profile: a typed view of the current application instance, and the cast
        /// throws if it is not ASP.global_asax.
        /// </summary>
        protected new ASP.global_asax ApplicationInstance
        {
            get
            {
                return (ASP.global_asax)this.Context.ApplicationInstance;
            }
        }

		/// <summary>
		/// Page setup runs only on the first request. The two async postback registrations at the
		/// end sit outside that check, so they are made on every request, including the postbacks
		/// those buttons raise.
		/// </summary>
		protected void Page_Load(object sender, EventArgs e)
		{           
            if (!IsPostBack)
			{
        string owner = Request["owner"];
                // Any owner value other than "my", including a missing one, gives the admin view,
                // and that view needs the SysAdmin or OrderAdmin role power.
                if (owner != "my")
				{
					if (!ui.UserContext.RolePower.SysAdmin && !ui.UserContext.RolePower.OrderAdmin)
						ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
				}
                else
                {
                    // In the "my" view the submitter filter is forced on and set to the logged-on
                    // name, with both controls locked, so every DoSearch on this page filters by
                    // that user.
                    cbSubmiter.Checked = true;
                    cbSubmiter.Enabled = false;
                    string user=this.Page.User.Identity.Name;
                    if (string.IsNullOrEmpty(user))
                    {
                        ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                    }
                    tbSubmiter.Text = user;
                    tbSubmiter.Enabled = false;
                    pageTitle.InnerText=Page.Title = "我的订单";
                    // Hiding the comment box, disabling the status list and removing the OK button
                    // make the detail popup read-only for the customer.
                    tbAdminComment.Visible = false;
                    ddlCurOrderStatus.Enabled = false;                    
                    popDetail.ShowOkButton = false;
                    // Columns are chosen by index, so reordering the grid's columns in markup
                    // changes which ones this view hides and shows.
                    GvOrders.Columns[6].Visible = false;
                    GvOrders.Columns[7].Visible = false;
                    GvOrders.Columns[8].Visible = true;
                   
                }
                // Exactly one of tbAdminComment and adminMsg is visible, and ShowDetail writes the
                // admin comment to whichever one that is.
                adminMsg.Visible = !tbAdminComment.Visible;
				// After a date is picked in the first box, focus moves to tbTime2 by its client
				// ID, which opens the second picker straight away; both pickers use the yyyy-MM-dd
				// HH:mm format.
				tbTime1.Attributes.Add("onfocus", "WdatePicker({dateFmt:'yyyy-MM-dd HH:mm',onpicked:function(){$('#" + tbTime2.ClientID + "').trigger('focus');}})");
				tbTime2.Attributes.Add("onfocus", "WdatePicker({dateFmt:'yyyy-MM-dd HH:mm'})");

				// Both lists hold the enum names as their values, so DoSearch and SaveOrder can
				// turn SelectedValue back into OrderStatus with Enum.Parse, and ShowDetail can
				// select an item by OrderStatus.ToString().
				string[] statusNames = Enum.GetNames(typeof(OrderStatus));
				ddlStatus.DataSource = statusNames;
				ddlStatus.DataBind();

				ddlCurOrderStatus.DataSource = statusNames;
				ddlCurOrderStatus.DataBind();
                
                // The first search uses the controls' initial state, which in the "my" view
                // already limits the results to the current user.
                DoSearch(null, null); 
			}
            s1.RegisterAsyncPostBackControl(btnShowLogs);
            s1.RegisterAsyncPostBackControl(btnInitDetail);
		}

        private void BindOrders()
        {
            // Nothing is bound until a search setting has been stored, which DoSearch does on the
            // first request.
            if (ViewState["SearchSetting"] != null)
            {
                OrderSearchSetting setting = (OrderSearchSetting)ViewState["SearchSetting"];
                setting.LogicProcess();
                // The result pairs the total number of matching records (Key) with the orders for
                // the current page only (Value).
                var orders = eShop.getOrders(setting);

                // GvDataBound and jumpToPage read this count back as an int to work out the page
                // count.
                ViewState["RecordCount"] = orders.Key;

                GvOrders.DataSource = orders.Value;
                GvOrders.DataBind();

                OrderList.Visible = orders.Value.Count > 0;
                promNoOrders.Visible = !OrderList.Visible;
                // The no-results message is set only on postbacks, so on the first load lblProm
                // keeps its markup text.
                if (IsPostBack && promNoOrders.Visible)
                    lblProm.Text = "没有符合条件的记录！";
            }
        }
        /// <summary>
        /// Admins may view any order. Other users may view only orders whose Submiter matches their
        /// logged-on name, compared case-insensitively, and an anonymous user with an empty name
        /// can view none.
        /// </summary>
        private bool CanViewOrder(Order order)
        {
            if (ui.UserContext.RolePower.SysAdmin || ui.UserContext.RolePower.OrderAdmin)
                return true;
            string user = this.Page.User.Identity.Name;
            return !string.IsNullOrEmpty(user) && string.Equals(order.Submiter, user, StringComparison.OrdinalIgnoreCase);
        }

        #region events
        /// <summary>
        /// 展开详细订单信息
        /// </summary>
        protected void ShowDetail(object sender, EventArgs e)
        {
            // The order ID comes from the curOrderID hidden field, not from the event arguments.
            string orderID = curOrderID.Value;
            popDetail.Title = "订单 " + orderID;

            Order order = eShop.getOrderById(orderID);
            // An unknown ID throws here, whereas ShowLogs shows an empty popup for one.
            if (order == null)
                throw new Exception("系统中找不到编号为“" + orderID + "”的订单！");
            if (!CanViewOrder(order))
            {
                ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                return;
            }

            ViewState["OrderUnit"] = order.PriceUnit;

            rptOrderItems.DataSource = order.OrderItems;
            rptOrderItems.DataBind();

            // Builds the price breakdown. The first line is the goods total, then there is one
            // line per BusinessMent entry (its key as the label, its value shown as stored), and
            // the last line is the order total. For example, two BusinessMent entries give four
            // divs in phPriceCompute.
            HtmlGenericControl div = new HtmlGenericControl("div");
            HtmlGenericControl priceSpan = new HtmlGenericControl("span");
            priceSpan.Attributes["class"] = "red";
            priceSpan.InnerText = Comm.getDoubleTxt(order.SumPrice, new NumberFormat()) + order.PriceUnit;
            div.Controls.Add(new LiteralControl("商品总金额："));
            div.Controls.Add(priceSpan);
            phPriceCompute.Controls.Add(div);
            for (int j = 0; j < order.BusinessMent.Count; j++)
            {
                div = new HtmlGenericControl("div");
                priceSpan = new HtmlGenericControl("span");
                priceSpan.Attributes["class"] = "red";
                priceSpan.InnerText = order.BusinessMent[j];
                div.Controls.Add(new LiteralControl(order.BusinessMent.GetKey(j) + "："));
                div.Controls.Add(priceSpan);
                phPriceCompute.Controls.Add(div);
            }
            div = new HtmlGenericControl("div");
            priceSpan = new HtmlGenericControl("span");
            priceSpan.Attributes["class"] = "red";
            priceSpan.InnerText = Comm.getDoubleTxt(order.TotalPrice, new NumberFormat()) + order.PriceUnit;
            div.Controls.Add(new LiteralControl("订单总金额："));
            div.Controls.Add(priceSpan);
            phPriceCompute.Controls.Add(div);

            lblNeedInvoice.Text = (order.NeedInvoice ? "是" : "否");
            // The invoice title row appears only when an invoice is needed and the title is not
            // empty.
            InvoiceTitle.Visible = order.NeedInvoice && order.InvoiceTitle.Length > 0;
            if (InvoiceTitle.Visible)lblInvoiceTitle.Text = order.InvoiceTitle;

            lblPayWay.Text = order.PayWay;
            lblAddress.Text = order.Address;
            if (!string.IsNullOrEmpty(order.Zip))
                lblAddress.Text += " (邮编:" + order.Zip + ")";
            lblSendWay.Text = order.SendWay;

            lblContact.Text = order.Contact;
            lblPhone.Text = order.Phone;
            lblEmail.Text = order.Email;

            // The display name is appended only when it differs from the login name, so "alice"
            // with display name "Alice Lee" shows "alice（Alice Lee）" followed by the submit time
            // in the culture's short "g" format.
            string submiter = order.Submiter;
            string realName = Users.getDisplayName(order.Submiter);
            if (submiter != realName)
                submiter += "（" + realName + "）";
            lblSubmiter.Text = submiter + " 于 " + order.SubmitTime.ToString("g");

            divCustomComment.Visible = order.CustomComment.Length > 0;
            if (divCustomComment.Visible)
                customComment.Text = order.CustomComment;

            // Preselects the order's current status by its enum name, the same text the list was
            // bound with in Page_Load.
            Util.TrySetListValue(ddlCurOrderStatus, order.OrderStatus.ToString());

            if (tbAdminComment.Visible)
                tbAdminComment.Text = order.AdminComment;
            else
                adminMsg.Text = order.AdminComment;

            if (lblInvoiceTitle.Visible && !string.IsNullOrEmpty(order.InvoiceTitle))
            {
                lblInvoiceTitle.Text = order.InvoiceTitle;
            }
            popDetail.Show();
        }

        /// <summary>
        /// 展开订单操作日志
        /// </summary>
        protected void ShowLogs(object sender, EventArgs e)
        {
            // Unlike ShowDetail, a missing order does not throw: the popup opens with only its
            // title, and the permission check is applied only when the order exists.
            string orderID = curOrderID.Value;
            popLogs.Title = "订单操作记录：" + orderID;
            Order order = eShop.getOrderById(orderID);
            if (order != null && !CanViewOrder(order))
            {
                ToShowMsg(ui.getNoRightMsg(), PromptType.Alert);
                return;
            }
            if (order != null)
            {
                foreach (OrderLogItem logItem in order.OperaLog)
                {
                    string head = logItem.OperatorName + " 于 " + logItem.TimeStamp.ToString("g") + "：";
                    logsContent.Controls.Add(new LiteralControl(head));
                    // Each entry is a literal "operator 于 time：" header followed by a p element
                    // whose InnerText is HTML-encoded on render.
                    HtmlGenericControl p = new HtmlGenericControl("p");
                    p.InnerText = logItem.Log;
                    logsContent.Controls.Add(p);
                }
            }
            popLogs.Show();
        }

        protected void rptOrderItems_ItemBound(object sender, RepeaterItemEventArgs e)
        {
            // Header, footer and separator items are skipped, because only Item and
            // AlternatingItem carry an OrderItem.
            if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                OrderItem item = (OrderItem)e.Item.DataItem;
                HtmlTableRow tr = (HtmlTableRow)e.Item.FindControl("ItemTr");
                // The six cells of ItemTr are filled by position. The first gets a 1-based row
                // number, so the third item shows "3". The second gets a detail.aspx link built
                // from Tid and Rid, and the last gets the remark as HTML through Util.ToHtml.
                tr.Cells[0].Controls.Add(new LiteralControl((e.Item.ItemIndex + 1).ToString()));
                HyperLink link = new HyperLink();
                link.Text = item.GoodsName;
                link.NavigateUrl = "detail.aspx?tid=" + item.Tid + "&rid=" + item.Rid;
                tr.Cells[1].Controls.Add(link);
                tr.Cells[2].InnerText = Comm.getDoubleTxt(item.Price, new NumberFormat());
                tr.Cells[3].InnerText = item.Amount.ToString();
                tr.Cells[4].InnerText = Comm.getDoubleTxt(item.SumPrice, new NumberFormat());
                tr.Cells[5].InnerHtml = Util.ToHtml(item.Remark);
            }
        }

        protected void DoSearch(object sender, EventArgs e)
        {
            DateTime? startTime = null;
            DateTime? endTime = null;
            System.Nullable<double> minPrice = null;
            System.Nullable<double> maxPrice = null;

            // A range is read only when its checkbox is ticked, and an empty box leaves that bound
            // null, which makes it open-ended. For example, an empty tbTime1 with tbTime2 filled
            // sets only endTime. Text that cannot be parsed throws an exception with a message
            // naming the field.
            if (cbSubmitTime.Checked)
            {
                if (tbTime1.Text != "")
                {
                    try
                    {
                        startTime = DateTime.Parse(tbTime1.Text);
                    }
                    catch
                    {
                        throw new Exception("要限定的起始时间输入错误！");
                    }
                }

                if (tbTime2.Text != "")
                {
                    try
                    {
                        endTime = DateTime.Parse(tbTime2.Text);
                    }
                    catch
                    {
                        throw new Exception("要限定的结束时间输入错误！");
                    }
                }
            }

            if (cbTotalPrice.Checked)
            {
                if (tbTotalPrice1.Text != "")
                {
                    try
                    {
                        minPrice = double.Parse(tbTotalPrice1.Text);
                    }
                    catch
                    {
                        throw new Exception("要限定的订单金额输入错误！");
                    }
                }

                if (tbTotalPrice2.Text != "")
                {
                    try
                    {
                        maxPrice = double.Parse(tbTotalPrice2.Text);
                    }
                    catch
                    {
                        throw new Exception("要限定的订单金额输入错误！");
                    }
                }

            }

            // Every new search starts on page 0, sorted by SubmitTime descending (newest first),
            // with the grid's own page size.
            OrderSearchSetting setting = new OrderSearchSetting();
            setting.CurPageIndex = 0;
            setting.EndTime = endTime;
            setting.InTimeSpan = cbSubmitTime.Checked;
            setting.InTotalPriceRange = cbTotalPrice.Checked;
            setting.MaxTotalPrice = maxPrice;
            setting.MinTotalPrice = minPrice;
            setting.PageSize = GvOrders.PageSize;
            setting.SortField = "SubmitTime";
            setting.SortDirection = SortDirection.Descending;
            setting.SpecificOrderID = cbOrderID.Checked;
            // Text filters are trimmed, so input made only of spaces becomes an empty string.
            setting.OrderID = tbOrderID.Text.Trim();
            setting.SpecificSubmiter = cbSubmiter.Checked;
            setting.StartTime = startTime;
            setting.Submiter = tbSubmiter.Text.Trim();
            setting.SpecificStatus = cbStatus.Checked;
            // The status is parsed even when cbStatus is not ticked. This works because ddlStatus
            // only holds enum names.
            setting.Status = (OrderStatus)Enum.Parse(typeof(OrderStatus), ddlStatus.SelectedValue);
            setting.InOtherField = cbOthers.Checked;
            setting.KeyWord = tbKey.Text.Trim();

            // Keeping the setting in ViewState lets sorting and paging reuse these filters on
            // later postbacks, and it means OrderSearchSetting has to be serializable.
            ViewState["SearchSetting"] = setting;
            BindOrders();
        }

        /// <summary>
        /// Clicking the column that is already sorted flips its direction, and clicking any other
        /// column sorts it ascending; both go back to page 0. For example, after DoSearch
        /// (SubmitTime descending), clicking SubmitTime gives ascending.
        /// </summary>
        protected void GvSorting(object sender, GridViewSortEventArgs e)
        {
            OrderSearchSetting setting = (OrderSearchSetting)ViewState["SearchSetting"];
            setting.CurPageIndex = 0;
            if (setting.SortField == e.SortExpression)
                setting.SortDirection = setting.SortDirection == SortDirection.Ascending ? SortDirection.Descending : SortDirection.Ascending;
            else
            {
                setting.SortField = e.SortExpression;
                setting.SortDirection = SortDirection.Ascending;
            }
            ViewState["SearchSetting"] = setting;
            BindOrders();
        }

        protected void GvRowBound(object sender, GridViewRowEventArgs e)
        {
            // Only data rows carry an Order, so header and footer rows are left alone.
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                string imageFile = "";

                Order order = (Order)e.Row.DataItem;
                // The currency unit is appended to the text already bound into cell 1.
                e.Row.Cells[1].Text += order.PriceUnit;

                // Cells are found by counting from the end. The second-to-last cell's first
                // control is the delete button, and the confirm prompt stops the postback when the
                // user cancels it.
                System.Web.UI.WebControls.LinkButton bt = (System.Web.UI.WebControls.LinkButton)e.Row.Cells[e.Row.Cells.Count - 2].Controls[0];
                bt.Attributes.Add("onclick", "return confirm('确定要删除订单“" + order.ID + "”吗?');");
                
                LinkButton lbCanel = (LinkButton)e.Row.FindControl("lbCanel");
                lbCanel.CommandArgument = order.ID;
                // The cancel button is given the order ID and is enabled only for orders still in
                // the 未处理 (unprocessed) status.
                lbCanel.Enabled = order.OrderStatus == OrderStatus.未处理;

                // Each of the five statuses has its own image, from status1.gif to status5.gif.
                // Any other enum value throws, so a new status also needs a case here.
                switch (order.OrderStatus)
                {                   
                    case OrderStatus.未处理:                       
                        imageFile = "status1.gif";
                        break;
                    case OrderStatus.处理中:
                        imageFile = "status2.gif";
                        break;
                    case OrderStatus.已处理:
                        imageFile = "status3.gif";
                        break;
                    case OrderStatus.已发货:
                        imageFile = "status4.gif";
                        break;
                    case OrderStatus.已取消:
                        imageFile = "status5.gif";
                        break;
                    default:
                        throw new Exception("意外的订单状态枚举值！");
                }

                Image image = new Image();
                image.ImageUrl = "images/" + imageFile;
                image.ImageAlign = ImageAlign.AbsMiddle;
                // The fourth cell from the end gets the status image followed by the status name.
                e.Row.Cells[e.Row.Cells.Count-4].Controls.Add(image);
                e.Row.Cells[e.Row.Cells.Count-4].Controls.Add(new LiteralControl("&nbsp;" + order.OrderStatus.ToString()));
            }
        }

        protected void GvRowDeleting(object sender, GridViewDeleteEventArgs e)
        {
            // The order ID comes from the grid's DataKeys for the deleted row. The grid is rebound
            // with the unchanged setting so it stays on the same page, and then the deletion is
            // written to the operation log.
            string orderID = (string)GvOrders.DataKeys[e.RowIndex].Value;
            eShop.delOrder(orderID);
            BindOrders();

            Users.OperaLog("删除订单：" + orderID);
        }

        protected void CanelOrder(object sender, EventArgs e)
        {
            LinkButton lb = (LinkButton)sender;
            // The ID is the CommandArgument that GvRowBound set on this row's cancel button.
            string orderID = lb.CommandArgument;

            Order order = eShop.getOrderById(orderID);
            // The status is read again from the store, because the button's enabled state only
            // shows the status at bind time. Cancelling keeps the existing admin comment, and an
            // order past 未处理 makes this throw.
            if (order.OrderStatus == OrderStatus.未处理)
                eShop.UpdateOrder(orderID, order.AdminComment, OrderStatus.已取消);
            else
                throw new Exception("已审核的订单不允许客户取消！");

            BindOrders();
            // Refreshes the mainup UpdatePanel so the rebound grid is sent back on the async
            // postback.
            mainup.Update();
        }

        protected void GvDataBound(object sender, EventArgs e)
        {
            OrderSearchSetting setting = (OrderSearchSetting)ViewState["SearchSetting"];
            lbFirst.Enabled = setting.CurPageIndex > 0;
            lbPrev.Enabled = setting.CurPageIndex > 0;
            // pageCount is the record count divided by the page size, rounded up. For example, 45
            // records with PageSize 20 give 3 pages (indexes 0 to 2), and on index 2 Next and Last
            // are disabled. With 0 records pageCount is 0, and the dropdown is left empty and
            // disabled.
            int pageCount = (int)Math.Ceiling((int)ViewState["RecordCount"] / (double)setting.PageSize);
            lbNext.Enabled = setting.CurPageIndex < pageCount - 1;
            lbLast.Enabled = setting.CurPageIndex < pageCount - 1;

            ddlPager.Items.Clear();
            for (int i = 0; i < pageCount; i++)
            {
                // Each item shows a 1-based page label such as "第2页", while its value holds the
                // 0-based index that jumpToPage parses.
                ListItem item = new ListItem("第" + (i + 1) + "页");
                item.Value = i.ToString();
                if (i == setting.CurPageIndex) item.Selected = true;
                ddlPager.Items.Add(item);
            }
            ddlPager.Enabled = ddlPager.Items.Count > 1;
            recordCount.Text = ((int)ViewState["RecordCount"]).ToString() + "条记录";
        }

        protected void jumpToPage(object sender, EventArgs e)
        {
            OrderSearchSetting setting = (OrderSearchSetting)ViewState["SearchSetting"];
            // The dropdown sets the index directly. The four buttons act on their CommandArgument,
            // and Prev and Next are clamped, so with 3 pages Next on index 2 stays at 2. Any other
            // argument leaves the index unchanged.
            if (sender == this.ddlPager)
                setting.CurPageIndex = int.Parse(this.ddlPager.SelectedValue);
            else
            {
                LinkButton curBt = (LinkButton)sender;
                int pageCount = (int)Math.Ceiling((int)ViewState["RecordCount"] / (double)setting.PageSize);

                switch (curBt.CommandArgument)
                {
                    case "First": 
                        setting.CurPageIndex = 0;
                        break;
                    case "Prev":
                        setting.CurPageIndex = Math.Max(0, setting.CurPageIndex - 1);
                        break;
                    case "Next":
                        setting.CurPageIndex = Math.Min(setting.CurPageIndex + 1, pageCount - 1);
                        break;
                    case "Last":
                        setting.CurPageIndex = pageCount - 1;
                        break;
                }
            }

            ViewState["SearchSetting"] = setting;
            BindOrders();
        }

        protected void SaveOrder(object sender, EventArgs e)
        {
            string orderID = curOrderID.Value;
            // The new status comes from the detail popup's list, and the comment comes from
            // tbAdminComment, which is the box that is visible only in the admin view.
            OrderStatus status = (OrderStatus)Enum.Parse(typeof(OrderStatus), ddlCurOrderStatus.SelectedValue);
            eShop.UpdateOrder(curOrderID.Value, tbAdminComment.Text, status);

            // Rebinding with the stored setting lets the grid show the changed status on its
            // current page.
            BindOrders();
            mainup.Update();
        }

        #endregion
	}
}
