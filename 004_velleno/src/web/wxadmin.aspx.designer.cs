namespace velleno.web
{
    public partial class wxadmin
    {
        protected global::System.Web.UI.ScriptManager s1;
        protected global::System.Web.UI.HtmlControls.HtmlTable apps;
        protected global::System.Web.UI.WebControls.Button btnOpera;
        protected global::System.Web.UI.UpdatePanel upApps;
        protected global::System.Web.UI.WebControls.Button btnAdd;
        protected global::System.Web.UI.WebControls.CheckBox cbAcceptFile;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor aDir;
        protected global::System.Web.UI.UpdatePanel upDir;
        protected global::System.Web.UI.WebControls.Button btnSave;
        protected global::System.Web.UI.WebControls.Button btnMl;
        protected global::System.Web.UI.WebControls.TextBox tbName;
        protected global::System.Web.UI.WebControls.TextBox tbID;
        protected global::System.Web.UI.WebControls.TextBox tbCorpid;
        protected global::System.Web.UI.WebControls.TextBox tbSecret;
        protected global::System.Web.UI.WebControls.TextBox tbToken;
        protected global::System.Web.UI.WebControls.TextBox tbAesKey;
        protected global::velleno.web.pop app;
        protected global::System.Web.UI.WebControls.DropDownList ddlLink;
        protected global::System.Web.UI.WebControls.TextBox tbLink;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divLink;
        protected global::velleno.web.pop ml;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
