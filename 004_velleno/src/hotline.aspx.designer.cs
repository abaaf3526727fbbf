namespace velleno
{
    public partial class hotline
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl lic;
        protected global::System.Web.UI.WebControls.TextBox tbCode;
        protected global::System.Web.UI.WebControls.Button btnReg;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor buyLic;
        protected global::System.Web.UI.UpdatePanel setting;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl options;
        protected global::System.Web.UI.WebControls.DropDownList ddlCustomer;
        protected global::System.Web.UI.WebControls.DropDownList telCustomer;
        protected global::System.Web.UI.WebControls.DropDownList ddlHistory;
        protected global::System.Web.UI.WebControls.DropDownList telHistory;
        protected global::System.Web.UI.WebControls.DropDownList ddlRecord;
        protected global::System.Web.UI.WebControls.DropDownList ddlRoles;
        protected global::System.Web.UI.WebControls.Button btnSave;
    }
}
