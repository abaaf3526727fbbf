/*
 * Shows the order-confirmation form and places the order. The first load fills the contact fields
 * from the member profile, then replaces them with the delivery details stored for this order when
 * that address is not empty. It also shows the order amount and preselects the member's preferred
 * shipping and payment options. Changing the shipping option can recompute the displayed total.
 * Submitting copies the form into OrdPlaceBLL, validates it into an order number and redirects by
 * payment choice.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using velleno.Model;
using velleno.BLL;
using velleno.Common;

namespace velleno.web
{ 
    public partial class OrderVerify : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Runs on every request, postbacks included, so the order number is always shown.
            RuleMent.InnerHtml = "订单确认，您的订单号是：<strong style=\"color:red\">" + VELLENO.VerifyOrderID + "</strong>";
            if (!this.IsPostBack)
            {
                // Without a session user, none of the fields are filled and the amount shows 0.
                if (!VELLENO.SessionUsername.Equals(""))
                {
                    bllMember member = new bllMember(VELLENO.SessionUsername);
                    tbAddress.Text = member.Address;
                    tbZip.Text = member.Zip;
                    tbContactName.Text = member.Name;
                    tbEmail.Text = member.Email;
                    tbPhone.Text = member.Phone;

                    bllOrder order = new bllOrder(VELLENO.VerifyOrderID, VELLENO.Conn);
                    // The C format uses the current culture's currency symbol and decimals.
                    lblAmount.Text = string.Format("{0:C}", order.Amount);

                    Common.BLL.holidayRule halidayRule = new velleno.Common.BLL.holidayRule();
                    ruleApply.InnerHtml = halidayRule.GetRuleApplyT(VELLENO.SessionUsername);

                    passportBLL.SetPreferSendway(rblSendWays, VELLENO.UserName);
                    passportBLL.SetPrefePaymentWay(rblPayWays, VELLENO.UserName);

                    //送货地址
                    using(velleno.Common.BLL.Orders o = new velleno.Common.BLL.Orders())
                    {
                        string zip = "", address = "", contactName = "", phone = "", email = "";
                        o.GetSN2SendInfo(out zip, out address, out contactName, out phone, out email, VELLENO.VerifyOrderID);
                        // An empty stored address means no delivery details exist for the order.
                        // In that case the profile values above stay.
                        if (!string.IsNullOrEmpty(address))
                        {
                            tbZip.Text = zip;
                            tbAddress.Text = address;
                            tbContactName.Text = contactName;
                            tbPhone.Text = phone;
                            tbEmail.Text = email;
                        }
                    }
                }
                else
                {
                    lblAmount.Text = "0";
                }
            }
        }

        protected void cbNeedInvoice_Changed(object sender, EventArgs e)
        {    
            if (cbNeedInvoice.Checked)
            {
                InvoiceDiv.Visible = true;
            }
            else
            {
                // Unticking also clears the title, so a hidden, stale title is not left in the
                // form.
                InvoiceDiv.Visible = false;
                tbInvoiceTitle.Text = "";
            }
        }

        //物流类型发生改变
        protected void rblSendWays_Changed(object sender, EventArgs e)
        {
            velleno.Common.BLL.sysConfig sys = new velleno.Common.BLL.sysConfig();
            // The total is recomputed only when GetSendType returns "2". It adds the shipping
            // charge for the chosen option to the order amount read fresh each time, so repeated
            // changes never stack. For example, 100 plus a charge of 12 shows 112.
            if (sys.GetSendType(VELLENO.Conn) == "2")
            {
                string  theSendWay = sys.GetSendWay(VELLENO.Conn, 1);
                double s = Common.BLL.Utility.SendAmount(rblSendWays.SelectedValue, theSendWay);
                bllOrder order = new bllOrder(VELLENO.VerifyOrderID, VELLENO.Conn);
                lblAmount.Text = string.Format("{0:C}", (Convert.ToDouble(order.Amount) + s));
            }
        }

        protected void OrderSubmit(object sender, EventArgs e)
        {
            //更新送货方式
            passportBLL.UpdatePreferSendway(rblSendWays);
            passportBLL.UpdatePreferPaymentway(rblPayWays);

            // Properties are set on OrdPlaceBLL one by one before ValidateOrderToSN reads them.
            OrdPlaceBLL.Conn = VELLENO.Conn;
            OrdPlaceBLL.CustomName = VELLENO.SessionUsername;
            OrdPlaceBLL.EvaluationOff = VELLENO.EvaluationOff();
            OrdPlaceBLL.Address = tbAddress.Text.Trim();
            OrdPlaceBLL.Zip = tbZip.Text.Trim();
            OrdPlaceBLL.ContactName = tbContactName.Text.Trim();
            OrdPlaceBLL.Phone = tbPhone.Text.Trim();
            OrdPlaceBLL.Email = tbEmail.Text.Trim();

            //付款方式
            OrdPlaceBLL.PayWay = rblPayWays.SelectedValue;

            //送货方式
            OrdPlaceBLL.SendWay = rblSendWays.SelectedValue;
            //发票信息
            if (cbNeedInvoice.Checked)
            {
                // NeedInvoice and the title are set only when the box is ticked. Likewise Ment is
                // set only when the remark is not blank.
                OrdPlaceBLL.NeedInvoice = 1;
                OrdPlaceBLL.InvoiceTitle = tbInvoiceTitle.Text.Trim();
            }
            if (tbMent.Text.Trim() != "")
            {
                OrdPlaceBLL.Ment = tbMent.Text.Trim();
            }

            //生成订单
            string orderNO;
            // An empty error string means the order was created and orderNO holds its number. Any
            // other string is passed to the error page.
            string err = OrdPlaceBLL.ValidateOrderToSN(out orderNO);
            if (err.Length == 0)
            {
                // The destination depends on the item's position in rblPayWays: 0, 1, 2 and 3 go
                // to the pages below, and anything else to the success page. Reordering the list's
                // items changes where each choice leads.
                if (rblPayWays.SelectedIndex == 0)
                {
                    Response.Redirect("selectPayment.aspx");
                }
                else if (rblPayWays.SelectedIndex == 1)
                {
                    Response.Redirect("payment.aspx?type=alipay");
                }
                else if (rblPayWays.SelectedIndex == 2)
                {
                    Response.Redirect("payment.aspx?type=tenpay");
                }
                else if (rblPayWays.SelectedIndex == 3)
                {
                    Response.Redirect("partPayment.aspx");
                }
                else
                {
                    Response.Redirect("SubmitSucceed.aspx?return_code=0&OrderResult=" + orderNO);
                }
            }
            else
            {
                Response.Redirect("SubmitError.aspx?return_code=" + err);
            }
            Response.End();
        }
    }
}
