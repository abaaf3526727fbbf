namespace velleno
{
    public partial class setup
    {
        protected global::System.Web.UI.ScriptManager s1;
        protected global::System.Web.UI.WebControls.RadioButton rbAccess;
        protected global::System.Web.UI.WebControls.RadioButton rbSqlServer;
        protected global::System.Web.UI.WebControls.TextBox tbServer;
        protected global::System.Web.UI.WebControls.DropDownList ddlServers;
        protected global::System.Web.UI.WebControls.LinkButton lbFind;
        protected global::System.Web.UI.UpdatePanel upServers;
        protected global::System.Web.UI.WebControls.DropDownList ddlAuthmodes;
        protected global::System.Web.UI.WebControls.TextBox tbUserName;
        protected global::System.Web.UI.WebControls.TextBox tbPassword;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl sqlTool;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl authTxt;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor sqlLink;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.WebControls.Button btnOk;
        protected global::System.Web.UI.WebControls.Button btnBack;
        protected global::System.Web.UI.UpdatePanel up;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
