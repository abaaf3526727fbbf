/*
 * Builds the shopping cart page from the cart kept in the user's profile, and lets the user change
 * quantities and remarks, remove lines, clear the cart and go on to order checkout. BindCart is
 * the one path that loads the cart's records, fills the grid and shows the total, and every grid
 * event handler calls it after changing the cart or the grid's page or edit index. GvRowBound
 * builds each row's link, thumbnail, price and count cells, and stores the row's tid and rid as
 * attributes. GvRowDeleting and GvRowUpdating read those attributes back to find the cart entry.
 */
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

namespace velleno
{
  /// <summary>
  /// 购物车
  /// </summary>
  public partial class cart : MyPage
  {
    /// <summary>
    /// 页面载入
    /// </summary>
    protected void Page_Load(object sender, EventArgs e)
    {
      // On a postback with a row in edit mode, the two text boxes are added again so the grid
      // keeps the same controls and GvRowUpdating can find tbCount and tbRemark. Posted values
      // still fill them even though empty text is passed here.
      if (!IsPostBack)
      {
        BindCart();
      }
      else if (this.gvCart.EditIndex > -1)
      {
        GridViewRow row = gvCart.Rows[gvCart.EditIndex];
        BindEditingRow(row, "", "");
      }
    }

    /// <summary>
    /// 绑定购物车
    /// </summary>
    private void BindCart()
    {
      Cart cart = Profile.ShoppingCart;
      if (cart == null)
        Profile.ShoppingCart = cart = new Cart();
      // The cart's entries are matched to stored records by template id (Tid) and record id (Rid).
      bool hasGood = cart.Goods.Count > 0;
      if (hasGood)
      {
        List<ObjItem> objItems = eShop.getObjItemsOfCart(cart);
        // No record matches any cart entry, so the entries are dropped and the empty cart is saved
        // to the profile.
        if (objItems.Count == 0)
        {
          cart.Goods.Clear();
          Profile.Save();
          hasGood = false;
          ToShowMsg("当前购物车中没有任何商品！", PromptType.Info);
        }
        // Sorts the records by where their entry sits in cart.Goods, so the grid shows lines in
        // cart order. For example, entries [(2,9),(1,4)] put record 9 of template 2 first.
        objItems.Sort((x, y) =>
        {
          int x_idx = cart.Goods.FindIndex(item => item.Tid == x.TempletId && item.Rid == x.ID);
          int y_idx = cart.Goods.FindIndex(item => item.Tid == y.TempletId && item.Rid == y.ID);
          return x_idx.CompareTo(y_idx);
        });
        this.gvCart.DataSource = objItems;
        this.gvCart.DataBind();
        // Entries that have no matching record are removed after binding, so the total below
        // counts only lines that were shown.
        cart.Goods.RemoveAll(item => objItems.FindIndex(obj => obj.TempletId == item.Tid && obj.ID == item.Rid) == -1);

        this.total.InnerText = "总金额：" + cart.TotalPrice.ToString("F2") + cart.PriceUnit;
      }
      else
      {
        ToShowMsg("当前购物车为空！", PromptType.Info);
      }
      // The update panel holding the grid and total is hidden when the cart has nothing to show.
      this.upCart.Visible = hasGood;
    }
    /// <summary>
    /// 绑定正在编辑行
    /// </summary>
    private void BindEditingRow(GridViewRow r, string count, string remark)
    {
      // The count box goes into cell 3 and the remark box into cell 5, the same cells GvRowBound
      // fills with plain text for rows that are not being edited. The IDs must stay tbCount and
      // tbRemark because GvRowUpdating finds the boxes by them.
      TextBox tb = new TextBox();
      tb.Width = new Unit("88%");
      tb.ID = "tbCount";
      tb.Text = count;
      r.Cells[3].Controls.Add(tb);

      tb = new TextBox();
      tb.ID = "tbRemark";
      tb.Rows = 4;
      tb.Text = remark;
      tb.TextMode = TextBoxMode.MultiLine;
      tb.Width = new Unit("96%");
      r.Cells[5].Controls.Add(tb);
    }

    /// <summary>
    /// GV数据绑定时
    /// </summary>
    protected void GvRowBound(object sender, GridViewRowEventArgs e)
    {
      if (e.Row.RowType == DataControlRowType.DataRow)
      {
        Cart cart = Profile.ShoppingCart;
        ObjItem objItem = (ObjItem)e.Row.DataItem;
        // The cart entry for this row gives the name, amount, remark and prices. The stored record
        // gives the preview image and the overview.
        OrderItem oi = cart.Find(objItem.TempletId, objItem.ID);

        HyperLink hl = new HyperLink();
        hl.Text = oi.GoodsName;
        hl.NavigateUrl = "detail.aspx?tid=" + objItem.TempletId + "&rid=" + objItem.ID;
        e.Row.Cells[0].Controls.Add(hl);

        Templet t = Templets.getTempletById(oi.Tid);
        Field pf = Templets.getPreviewField(t);
        if (pf != null)
        {
          // The preview value lists files split by '|'. Only the part after '#' in the first file
          // is used. For example, "a#b.jpg|c#d.jpg" gives Thumb.ashx?src=b.jpg, and a first file
          // with no '#' gives the no-picture image.
          string val = objItem.Data[pf] as string;
          List<string> files = Util.SplitToList(val, new char[] { '|' }, false);
          string url;
          if (files.Count > 0)
          {
            files = Util.SplitToList(files[0], new char[] { '#' }, false);
            url = files.Count > 1 ? "Thumb.ashx?src=" + files[1] : "images/nopict.gif";
          }
          else
            url = "images/nopict.gif";
          
          Image img = new Image();
          img.ImageUrl = url;
          e.Row.Cells[1].Controls.Add(img);

          // The overview is put in a hidden div next to the thumbnail.
          HtmlGenericControl hgc = new HtmlGenericControl("div");
          hgc.Attributes["class"] = "hide";
          hgc.InnerHtml = Data.getOverView(objItem, false);//产品概述加在图片上
          e.Row.Cells[1].Controls.Add(hgc);
        }
        else
          e.Row.Cells[1].Text = "<span class='gray'>/</span>";

        if (e.Row.RowIndex == gvCart.EditIndex)
          BindEditingRow(e.Row, oi.Amount.ToString(), oi.Remark);
        else
        {
          e.Row.Cells[3].Text = oi.Amount.ToString();
          e.Row.Cells[5].Controls.Add(new LiteralControl(Util.ToHtml(oi.Remark)));
        }

        //价格
        Field p = Fields.getField(oi.Tid, t.PriceField);
        // Cell 2 shows the unit price and cell 4 shows the line sum, both formatted with a default
        // NumberFormat.
        e.Row.Cells[2].Text =Comm.getDoubleTxt(Convert.ToDecimal(oi.Price), new NumberFormat(),false);
        
        e.Row.Cells[4].Text = Comm.getDoubleTxt(Convert.ToDecimal(oi.SumPrice), new NumberFormat(),false);
        // The ids are stored on the row so that the delete and update handlers can find the cart
        // entry from a row index alone.
        e.Row.Attributes.Add("tid", objItem.TempletId.ToString());
        e.Row.Attributes.Add("rid", objItem.ID.ToString());
      }
    }
    /// <summary>
    /// 添加客户端处理脚本
    /// </summary>
    protected void AddClientProcess(object sender, EventArgs e)
    {
      // Asks the browser to run CartRendered() after the update panel has rendered.
      ScriptManager.RegisterStartupScript(upCart, this.GetType(), "CartRendered", "CartRendered();", true);
    }
    /// <summary>
    /// 翻页时
    /// </summary>
    protected void GvPageChanging(object sender, GridViewPageEventArgs e)
    {
      gvCart.PageIndex = e.NewPageIndex;
      // Leaving edit mode on a page change stops the edit index from pointing at a row on the new
      // page.
      gvCart.EditIndex = -1;
      BindCart();
    }
    /// <summary>
    /// 开始编辑行
    /// </summary>
    protected void GvRowEditing(object sender, GridViewEditEventArgs e)
    {
      gvCart.EditIndex = e.NewEditIndex;
      BindCart();
    }
    /// <summary>
    /// 删除行
    /// </summary>
    protected void GvRowDeleting(object sender, GridViewDeleteEventArgs e)
    {
      string tid = gvCart.Rows[e.RowIndex].Attributes["tid"];
      string rid = gvCart.Rows[e.RowIndex].Attributes["rid"];
      if (Profile.ShoppingCart != null)
      {
        // The ids were stored as text attributes by GvRowBound, so they are parsed back to
        // integers here.
        Profile.ShoppingCart.Remove(int.Parse(tid), int.Parse(rid));
        Profile.Save();
      }
      BindCart();
    }
    /// <summary>
    /// 更新行
    /// </summary>
    protected void GvRowUpdating(object sender, GridViewUpdateEventArgs e)
    {
      // The row being edited is taken from EditIndex, not from the event arguments.
      GridViewRow row = gvCart.Rows[this.gvCart.EditIndex];
      Control c = row.FindControl("tbCount");
      int tid = int.Parse(row.Attributes["tid"]);
      int rid = int.Parse(row.Attributes["rid"]);
      if (c != null)
      {
        string count = ((TextBox)c).Text;
        int quantity = 0;
        try
        {
          // Text that fails to parse leaves quantity at 0, so the check below rejects it just as
          // it rejects 0 or a negative count.
          quantity = int.Parse(count);
        }
        catch { }
        if (quantity < 1) throw new Exception("请输入有效的整数!");
        if (Profile.ShoppingCart != null)
          Profile.ShoppingCart.SetQuantity(tid, rid, quantity);
      }

      c = row.FindControl("tbRemark");
      if (c != null)
      {
        string remark = ((TextBox)c).Text;
        if (Profile.ShoppingCart != null)
        {
          OrderItem oi = Profile.ShoppingCart.Find(tid, rid);
          if (oi != null)
            oi.Remark = remark;
        }
      }

      // Edit mode is cleared before rebinding so the row renders as plain text. The profile is
      // saved after BindCart, so the save also keeps any entries BindCart pruned.
      this.gvCart.EditIndex = -1;
      BindCart();
      Profile.Save();
    }

    /// <summary>
    /// 取消编辑
    /// </summary>
    protected void CancelEdit(object sender, GridViewCancelEditEventArgs e)
    {
      this.gvCart.EditIndex = -1;
      BindCart();
    }
    /// <summary>
    /// GV数据绑定完成后
    /// </summary>
    protected void GvDataBound(object sender, EventArgs e)
    {
      GridViewRow pager = gvCart.BottomPagerRow;
      if (pager == null)
        return;
      LinkButton first_link = (LinkButton)pager.FindControl("lbFirst");
      LinkButton previous_link = (LinkButton)pager.FindControl("lbPrev");
      LinkButton next_link = (LinkButton)pager.FindControl("lbNext");
      LinkButton last_link = (LinkButton)pager.FindControl("lbLast");
      // First and previous links are enabled only past page 0. Next and last links are enabled
      // only before the last page. For example, with PageCount 3 and PageIndex 2, next and last
      // are disabled.
      first_link.Enabled = gvCart.PageIndex > 0;
      previous_link.Enabled = gvCart.PageIndex > 0;
      next_link.Enabled = gvCart.PageIndex < gvCart.PageCount - 1;
      last_link.Enabled = gvCart.PageIndex < gvCart.PageCount - 1;
    }

    /// <summary>
    /// 清空购物车
    /// </summary>
    protected void ClearCart(object sender, EventArgs e)
    {
      // Replacing the cart with a new one empties it. BindCart then shows the empty-cart message
      // and hides the panel.
      Profile.ShoppingCart = new Cart();
      Profile.Save();
      BindCart();
    }
    /// <summary>
    /// 提交购物车
    /// </summary>
    protected void PreSubmit(object sender, EventArgs e)
    {
      //验证已登录
      if (Request.IsAuthenticated)
        Response.Redirect("OrderVerify.aspx");
      else
      {
        // Anonymous users are sent to login with OrderVerify.aspx as the return address.
        Response.Redirect("login.aspx?ReturnUrl=OrderVerify.aspx");
      }
    }
  }
}
