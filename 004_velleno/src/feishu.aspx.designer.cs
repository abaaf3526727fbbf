namespace velleno
{
    public partial class feishu
    {
        protected global::System.Web.UI.ScriptManager s1;

        protected global::System.Web.UI.HtmlControls.HtmlTable apps;

        protected global::System.Web.UI.WebControls.Button btnOpera;

        protected global::System.Web.UI.UpdatePanel upApps;

        protected global::System.Web.UI.WebControls.Button btnAdd;

        protected global::System.Web.UI.WebControls.Button btnMl;

        protected global::System.Web.UI.WebControls.TextBox tbName;

        protected global::System.Web.UI.WebControls.TextBox tbAppid;

        protected global::System.Web.UI.WebControls.TextBox tbSecret;

        protected pop app;

        protected global::System.Web.UI.WebControls.DropDownList ddlLink;

        protected global::System.Web.UI.WebControls.TextBox tbLink;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divLink;

        protected pop ml;

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
