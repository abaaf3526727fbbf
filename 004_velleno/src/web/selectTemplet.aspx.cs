/*
 * Lets the user choose a writable template and sends them to edit.aspx with its ID. The first load
 * binds the list and preselects its first item; the click handler reads that selection and passes
 * along any dirid request value.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using velleno.Model;

namespace velleno.web
{
    public partial class selectTemplet : MyPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Binding only on the first load keeps a postback from rebinding the list and
            // resetting the user's choice.
            if(!IsPostBack)
            {
                this.rblTemplets.DataSource = Templets.getTemplets(OperatePower.Write, true);
                this.rblTemplets.DataTextField = "Name";
                this.rblTemplets.DataValueField = "ID";
                this.rblTemplets.DataBind();
                if(this.rblTemplets.Items.Count > 0)
                {
                    this.rblTemplets.SelectedIndex = 0;
                }
                else
                {
                    base.ToShowMsg("当前没有可用于录入数据的模板！", PromptType.Info);
                }
            }
        }

        protected void toEditPage(object sender, EventArgs e)
        {
            // SelectedValue is empty when the list has no items, so tid can be empty.
            string tid = rblTemplets.SelectedValue;
            if(Request["dirid"] == null)
            {
                Response.Redirect("edit.aspx?tid=" + tid);
            }
            else
            {
                Response.Redirect("edit.aspx?tid=" + tid + "&dirid=" + Request["dirid"]);
            }
        }

    }
}
