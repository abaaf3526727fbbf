/*
 * Runs the order admin page around jumpToPage, which rebuilds the order grid from the search
 * fields and a page number chosen by whichever control raised it. The first load, search, delete,
 * sort and save all route through it. Opening an order fills the detail popup from the order
 * record and its item rows. SaveOrder sends the chosen status, the admin message and a BTXT built
 * from the request and the old value in ViewState["atxt"]. The grid binding events colour rows by
 * their status text and show or hide each search input according to its check box.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using velleno.BLL;
using velleno.Common;
using velleno.Model;
using velleno.DAL;

namespace velleno.web
{
    ///<summary>
    ///订单后台管理
    ///</summary>
    public partial class OrderAdmin : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e) 
        {
            if (!IsPostBack)
            {
                ddlStatus.Fill(OrderStatusBLL.Get());
                // Passing lbFirst as the sender makes jumpToPage take its first-page branch.
                jumpToPage(lbFirst, null);
                btnInitDetail.Value = "";
            }
        }
        
        /// <summary>
        /// 搜索订单
        /// </summary>
        protected void DoSearch(object sender,ImageClickEventArgs e)
        {
            jumpToPage(lbFirst,null);
            btnInitDetail.Value = "";
        }
        
        /// <summary>
        /// 跳转至指定的页码
        /// </summary>
        protected void jumpToPage(object sender,EventArgs e)
        {
            int cp;
            // Rows per page come from the RecordAmountPerPage app setting.
            int CRAP = ConfigurationManager.AppSettings["RecordAmountPerPage"].NotGarble().ToInt();
            object o = new OrderModel()
            {
                submiter = tbSubmiter.Text.NotGarble(),
                orderStatus = ddlStatus.SelectedValue.NotGarble()
            };
            // The same filter object goes to the count query and to PageGV, so the page count and
            // the rows shown use one filter.
            string CName = OrderListControl(o);
            int ndc, r2, r1;
            // ndc is the number of matching orders and drives the page count. r2 and r1 are shown
            // below as the two ends of a price range.
            OrderDAL.GetTotalPriceRegion(o,out ndc,out r2,out r1);
            // This is ceiling division. For example, 45 orders at 20 per page gives 44/20+1 = 3
            // pages. With 0 orders, -1/20 truncates to 0, which still yields 1 page.
            int mp = (ndc - 1) / CRAP + 1;
            // PageIndex is zero-based, so on page 3 (PageIndex 2) lbPrev gives 2 and lbNext gives
            // 4. The ddlPager values are also zero-based, hence the +1. Any other sender, such as
            // the grid when sorting, lands on page 1.
            if (sender == lbFirst) cp = 1;
            else if (sender == lbPrev) cp = GvOrders.PageIndex;
            else if (sender == lbNext) cp = GvOrders.PageIndex + 2;
            else if (sender == lbLast) cp = mp;
            else if (sender == ddlPager) cp = ddlPager.SelectedValue.NotGarble().ToInt() + 1;
            else cp = 1;
            // Going past the last page shows a message and clamps the page number. For example,
            // lbNext on the last of 3 pages asks for 4 and gets 3.
            if (cp > mp)
            {
                this.TriggerSuperScript("#pageTitle", "#pager", true, "err", "已超出最后一页，将跳转至尾页");
                cp = mp;
            }
            // lbPrev on the first page yields 0, which this line raises to 1.
            if (cp < 1) cp = 1;
            GvOrders.PageSize = CRAP;

            recordCount.Text = "订单数：<font style=\"color:#F00\">" + ndc.ToString() + "</font> " +
                ground.PriceUnit + "<font style=\"color:#F00\">" + r2.ToString() + "</font>" +
                "～" + "<font style=\"color:#F00\">" + r1.ToString() + "</font> ";
            OrderBLL.PageGV(GvOrders, cp, SiteConfigBLL.PageData(out CRAP), CName, o);
            GvOrders.DataBind();
        }
        
        /// <summary>
        /// 显示订单详细信息
        /// </summary>
        protected void ShowDetail(object sender,EventArgs e)
        {
            // Both lookups run before the null check; for a missing order only an alert is shown.
            OrderModel om = OrderBLL.GetOne(curOrderID.Value);
            DataTable dt = OrderItemBLL.Get(curOrderID.Value);
            if (om == null)
            {
                this.ShowAlert("订单不存在！");
            }
            else
            {
                lblPayWay.Text = Server.HtmlEncode(om.payWay);
                // Only a needInvoice value of 1 counts as needed; any other value also hides the
                // invoice title block.
                lblNeedInvoice.Text = om.needInvoice==1?"需要":"不需要";
                InvoiceTitle.Style.Value = om.needInvoice==1?"display:block":"display:none";
                lblInvoiceTitle.Text = Server.HtmlEncode(om.invoiceTitle.NotGarble());
                lblSendWay.Text = Server.HtmlEncode(om.sendWay);
                lblAddress.Text = Server.HtmlEncode(om.address);
                lblContact.Text = Server.HtmlEncode(om.contact);
                lblPhone.Text = Server.HtmlEncode(om.phone);
                lblEmail.Text = Server.HtmlEncode(om.email);
                lblSubmiter.Text = Server.HtmlEncode(om.submiter);
                customComment.Text = Server.HtmlEncode(om.comment.NotGarble());
                atxt.SetViewState(ViewState, om.btxt);
                ddlCurOrderStatus.Fill(OrderStatusBLL.Get(om.status));
                tbAdminComment.Text = om.adminMsg.NotGarble();
                rptOrderItems.DataSource = dt;
                rptOrderItems.DataBind();
                // Title is encoded here because the popup assigns it to InnerHtml.
                popDetail.Title = Server.HtmlEncode(om.orderTitle);
                popDetail.Show();
            }
        }
        
        /// <summary>
        /// 获取所有操作记录
        /// </summary>
        protected void ShowLogs(object sender,EventArgs e)
        {
            // A null result from GetOpLogs becomes an empty list, so Logs always receives a list.
            List<string> logs = this.GetOpLogs("orderAdmin.aspx") ?? new List<string>();
            logsContent.InnerHtml = new SollaLio.Logs(logs).GetHtml();
            popLogs.Show();
        }
        
        #region GridView绑定事件
        
        protected void GvRowBound(object sender, GridViewRowEventArgs e)
        {
            Label lblStatus = (Label)e.Row.FindControl("lblStatus");
            if (lblStatus != null)
            {
                // Rows are matched on the displayed status text: unprocessed orders ("未处理") turn
                // red with a bold status, and cancelled ones ("已取消") turn grey.
                if (lblStatus.Text == "未处理")
                {
                    e.Row.Style.Value = "color:#f00";
                    lblStatus.Text = "<strong>"+lblStatus.Text+"</strong>";
                }
                else if (lblStatus.Text == "已取消")
                {
                    e.Row.Style.Value = "color:#ccc";
                }
            }
        }
        
        protected void GvRowDeleting(object sender, GridViewDeleteEventArgs e)
        {
            // After a delete, the grid reloads from the first page with the current filters.
            GvOrders.DeleteGridViewRow(e, "SCRAP_ORDER", "订单", "PK_ORDER_ID");
            jumpToPage(lbFirst, null);
        }
        
        // hide the rows that do not represent data records
        protected void GvDataBound(object sender, EventArgs e)
        {
            GvOrders.HideEmptyGridViewRows();
            // This runs after every bind, so each search input stays visible only while its check
            // box is ticked.
            tbOrderID.Visible = cbOrderID.Checked;
            tbSubmiter.Visible = cbSubmiter.Checked;
            tbKey.Visible = cbOthers.Checked;
            ddlStatus.Visible = cbStatus.Checked;
            tbTime1.Visible = tbTime2.Visible = cbSubmitTime.Checked;
            tbTotalPrice1.Visible = tbTotalPrice2.Visible = cbTotalPrice.Checked;
        }
        
        /// <summary>
        /// 发起异步排序
        /// </summary>
        protected void GvSorting(object sender, GridViewSortEventArgs e)
        {
            // The grid is the sender here, so jumpToPage falls to its default branch and shows
            // page 1.
            jumpToPage(sender, null);
        }
        
        #endregion
        
        #region Repeater绑定事件
        
        /// <summary>
        /// 删除订单操作由单条操作改为批量操作 It's DEPRECATED
        /// </summary>
        protected void CanelOrder(object sender, EventArgs e)
        {
            LinkButton lbCanel = (LinkButton)sender;
            // This assumes the button sits directly inside a RepeaterItem; any other parent makes
            // the cast throw.
            RepeaterItem RI = (RepeaterItem)lbCanel.Parent;
            HiddenField oid = (HiddenField)RI.FindControl("orderID");
            if (oid == null)
            {
                this.ShowAlert("debug", "not found oid");
                return;
            }
            GVOP.DeleteRow(this, oid.Value, "SCRAP_ORDER", "订单", "PK_ORDER_ID", false);
            jumpToPage(lbFirst, null);
        }
        
        /// <summary>
        /// 明细行绑定
        /// </summary>
        protected void rptOrderItems_ItemBound(Object sender, RepeaterItemEventArgs e) 
        {
            // Header, footer and separator items have no data row and are skipped.
            if ((e.Item.ItemType == ListItemType.Item) ||
                (e.Item.ItemType == ListItemType.AlternatingItem))
            {
                HtmlTableRow Mytr = ((HtmlTableRow)e.Item.FindControl("ItemTr"));
                DataRowView drv = (DataRowView)e.Item.DataItem;
                // The cells are filled by position 0 to 5: index, name, price, quantity, fee and
                // comment, so the ItemTr markup must keep that order.
                HtmlTableCell itemIndex = ((HtmlTableCell)Mytr.Cells[0]);
                itemIndex.Align = "center";
                // The integer sum is worked out before the string is joined, so ItemIndex 0 shows
                // "1".
                itemIndex.InnerHtml = e.Item.ItemIndex + 1 + "";
                HtmlTableCell itemName = ((HtmlTableCell)Mytr.Cells[1]);
                itemName.BgColor = "#fff";
                itemName.InnerHtml = Server.HtmlEncode(drv["ProductName"].ToString());
                HtmlTableCell itemPrice = ((HtmlTableCell)Mytr.Cells[2]);
                itemPrice.BgColor = "#fff";
                itemPrice.Align = "center";
                // The Price and Fee columns must hold decimal values for these casts. F2 renders
                // 12.5 as "12.50".
                itemPrice.InnerHtml = ((decimal)drv["Price"]).ToString("F2");
                HtmlTableCell itemNumber = ((HtmlTableCell)Mytr.Cells[3]);
                itemNumber.BgColor = "#fff";
                itemNumber.Align = "center";
                itemNumber.InnerHtml = Server.HtmlEncode(drv["Number"].ToString());
                HtmlTableCell itemFee = ((HtmlTableCell)Mytr.Cells[4]);
                itemFee.BgColor = "#fff";
                itemFee.Align = "center";
                itemFee.InnerHtml = ((decimal)drv["Fee"]).ToString("F2");
                HtmlTableCell itemComment = ((HtmlTableCell)Mytr.Cells[5]);
                itemComment.BgColor = "#fff";
                itemComment.InnerHtml = Server.HtmlEncode(drv["Comment"].ToString());
            }
        }
        
        #endregion
        
        #region 订单详情 - 保存
        
        /// <summary>
        /// 保存订单状态
        /// </summary>
        protected void SaveOrder(object sender,EventArgs e)
        {
            // The saved status is the selected item's text rather than its value.
            // ViewState["atxt"] must exist from an earlier request, or ToString throws on null.
            OrderModel om = new OrderModel() 
            {
                ID = curOrderID.Value.ToInt(),
                adminMsg = tbAdminComment.Text.NotGarble(),
                status = ddlCurOrderStatus.SelectedItem.Text,
                btxt = new BTXT(Request) { Old = ViewState["atxt"].ToString() }
            };
            OrderBLL.SaveDetail(om);
            // The grid is rebound from page 1 so the saved status appears in the list.
            jumpToPage(lbFirst, null);
        }
        
        #endregion
    }
}
