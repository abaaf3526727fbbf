namespace velleno
{
    public partial class topbar
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl navbar;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl switcher;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl info;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl data;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl find;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl tran;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg;
        protected global::System.Web.UI.WebControls.PlaceHolder phIcons;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl sousuo;
        protected global::System.Web.UI.UpdatePanel upRange;
        protected global::System.Web.UI.WebControls.DropDownList ddlts;
        protected global::System.Web.UI.WebControls.DropDownList ddlfs;
        protected global::System.Web.UI.WebControls.TextBox kw;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl logon;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor aLogin;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl admin;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl userManage;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl sepend;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl lv;
        protected global::System.Web.UI.WebControls.LinkButton reset;
    }
}
