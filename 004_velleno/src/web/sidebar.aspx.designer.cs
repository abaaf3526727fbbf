namespace velleno.web
{
    public partial class sidebar
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager sm;

        protected global::System.Web.UI.UpdatePanel upTabs;

        protected global::AjaxControlToolkit.TabContainer t;

        protected global::AjaxControlToolkit.TabPanel tab0;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl templets;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liInfo;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl addInfo;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl admin;

        protected global::AjaxControlToolkit.TabPanel tab1;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divAdd;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg1;

        protected global::AjaxControlToolkit.TabPanel tab2;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divBrowse;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg2;

        protected global::AjaxControlToolkit.TabPanel tab3;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divSearch;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg3;

        protected global::AjaxControlToolkit.TabPanel tab4;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divFavs;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg4;

        protected global::AjaxControlToolkit.TabPanel tab5;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divShortcuts;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl msg5;

        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnTabs;

        protected global::System.Web.UI.UpdatePanel upDir;

        protected global::System.Web.UI.WebControls.TreeView d;

        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnTree;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liLoginView;

        protected global::System.Web.UI.WebControls.LoginView LoginView1;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl btnClose;
    }
}
