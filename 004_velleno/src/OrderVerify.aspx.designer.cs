namespace velleno
{
    public partial class OrderVerify
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager s1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl RuleMent;
        protected global::System.Web.UI.UpdatePanel UpdatePanel1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divSendWays;
        protected global::System.Web.UI.WebControls.RadioButtonList rblSendWays;
        protected global::System.Web.UI.WebControls.TextBox tbAddress;
        protected global::System.Web.UI.WebControls.TextBox tbZip;
        protected global::System.Web.UI.WebControls.TextBox tbContactName;
        protected global::System.Web.UI.WebControls.TextBox tbPhone;
        protected global::System.Web.UI.WebControls.TextBox tbEmail;
        protected global::System.Web.UI.HtmlControls.HtmlTable paywayBlock;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divPayWays;
        protected global::System.Web.UI.WebControls.CheckBox cbNeedInvoice;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl InvoiceDiv;
        protected global::System.Web.UI.WebControls.TextBox tbInvoiceTitle;
        protected global::System.Web.UI.WebControls.HyperLink HyperLink1;
        protected global::System.Web.UI.WebControls.Label lblAmount;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl ruleApply;
        protected global::System.Web.UI.WebControls.TextBox tbMent;
        protected global::System.Web.UI.WebControls.Button btnSubmit;
    }
}
