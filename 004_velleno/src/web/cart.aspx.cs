/*
 * Code-behind for a cart page whose GridView is bound to a DataTable of cart rows. Paging,
 * editing, updating, deleting and clearing handlers set the grid's state, write changes through
 * Storage, and then call RefreshDataGrid, which only refreshes the UpdatePanel. After binding, the
 * footer shows the item count and total from Storage.GetCommoditySummary. Checkout sends logged-in
 * users to the order page and everyone else to login.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using velleno.Common;
using velleno.BLL;
using velleno.DAL;

namespace velleno.web
{
    public partial class cart : System.Web.UI.Page
    {
        #region 事件处理
        protected void GvDataBound(object sender, EventArgs e)
        {
            DataSet ds = Storage.GetCommoditySummary((DataTable)gvCart.DataSource);
            // Footer cell 3 holds the summary count and cell 4 holds the money total, rounded to
            // two decimals.
            gvCart.FooterRow.Cells[3].Text = ((int)ds.Tables["count"].Rows[0][0]).ToString();
            gvCart.FooterRow.Cells[4].Text = Math.Round((decimal)ds.Tables["total"].Rows[0][0], 2).ToString("#0.00");

            // When the query has target=cart, script is added to the parent page so that it shows
            // the total element.
            if (Util.GetQueryValue(Request, "target") == "cart")
                Util.AddParentProcess(Page, total.ClientID + ".style.display='block';");
        }

        protected void GvPageChanging(object sender, GridViewPageEventArgs e)
        {
            gvCart.PageIndex = e.NewPageIndex;
            RefreshDataGrid();
        }

        protected void GvRowEditing(object sender, GridViewEditEventArgs e)
        {
            gvCart.EditIndex = e.NewEditIndex;       //指定GridView的编辑项为当前行
            RefreshDataGrid();
        }

        protected void CancelEdit(object sender, GridViewCancelEditEventArgs e)
        {
            gvCart.EditIndex = -1;//指定编辑项为-1，退出编辑状态。
            RefreshDataGrid();
        }

        protected void GvRowDeleting(object sender, GridViewDeleteEventArgs e)
        {
            // This turns a row's position on the page into its index in the whole DataTable; for
            // example, page index 2 with page size 10 and row 3 gives 23.
            int actIndex = gvCart.PageIndex * gvCart.PageSize + e.RowIndex;
            DataTable dt = (DataTable)gvCart.DataSource;
            int id = (int)dt.Rows[actIndex]["ID"];

            DataRow searchRow = dt.Select("ID = " + id)[0];
            dt.Rows.Remove(searchRow);

            Storage.DeleteCart(id);
            RefreshDataGrid();
        }

        protected void GvRowUpdating(object sender, GridViewUpdateEventArgs e)
        {
            int actIndex = gvCart.PageIndex * gvCart.PageSize + e.RowIndex;  //当前行的真正索引为 当前页的索引 乘以 页大小 再加 当前行
            DataTable dt = (DataTable)gvCart.DataSource;
            int id = (int)dt.Rows[actIndex]["ID"];

            DataRow searchRow = dt.Select("ID = " + id)[0];
            // The new quantity comes from the second control in cell 3 of the row being edited.
            int num = Util.ParseInt(((TextBox)gvCart.Rows[e.RowIndex].Cells[3].Controls[1]).Text);
            // MONEY is worked out again from the stored price; for example, 3 × 2.50 gives 7.50.
            decimal money = Math.Round(num * (decimal)searchRow["PRICE"], 2);
            searchRow["NUM"] = num;
            searchRow["MONEY"] = money;

            // Only ID and NUM go to storage, and MONEY changes just in the local table.
            Storage.UpdateCart(new { ID = id, NUM = num }, velleno.BLL.Rule.CartUpdate.Update);
            gvCart.EditIndex = -1;
            RefreshDataGrid();
        }

        protected void GvRowBound(object sender, GridViewRowEventArgs e)
        {
            // Only data rows go through the thumbnail step, so the header text of cell 1 is
            // left as it is.
            if (e.Row.RowType != DataControlRowType.DataRow) return;

            e.Row.Cells[1].Text = FileExt.CreateThumbnailTag("comm", (string)e.Row.Cells[1].Text);
        }

        protected void PreSubmit(object sender, EventArgs e)
        {
            // A logged-in user gets a server redirect; otherwise script on the parent page opens
            // login with target=order.
            if (Store.IsLogin()) 
                Response.Redirect("order.do");
            else
                Util.AddParentProcess(Page, Util.CreateJSLocate("login.do?target=order"));
        }

        protected void ClearCart(object sender, EventArgs e)
        {
            // The page index goes back to the first page, because the emptied cart has no later
            // pages.
            gvCart.PageIndex = 0;
            Storage.ClearCart();
            RefreshDataGrid();
        }

        protected void AddClientProcess(object sender, EventArgs e)
        {
            if (!Util.IsTargetQueried()) return;

            string js = "";

            WriteScript(js);
        }
        #endregion

        #region 方法
        private void RefreshDataGrid()
        {
            upCart.Update();
        }
        #endregion

    }
}
