namespace velleno
{
    public partial class eShopSetting
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager s1;
        protected global::System.Web.UI.WebControls.ValidationSummary ValSum;
        protected global::AjaxControlToolkit.TabContainer mainTabs;
        protected global::AjaxControlToolkit.TabPanel tab3;
        protected global::System.Web.UI.UpdatePanel up3;
        protected global::System.Web.UI.WebControls.Repeater rptSendWays;
        protected global::AjaxControlToolkit.TabPanel tab4;
        protected global::System.Web.UI.UpdatePanel up4;
        protected global::System.Web.UI.WebControls.GridView GvPayWay;
        protected global::System.Web.UI.WebControls.TextBox tbPayway;
        protected global::System.Web.UI.WebControls.TextBox ckPayMent;
        protected global::System.Web.UI.WebControls.LinkButton addPayway;
        protected global::AjaxControlToolkit.TabPanel tab2;
        protected global::System.Web.UI.UpdatePanel pricerule;
        protected global::System.Web.UI.WebControls.GridView GvRules;
        protected global::AjaxControlToolkit.TabPanel tab1;
        protected global::System.Web.UI.WebControls.TextBox ckRuleMent;
        protected global::AjaxControlToolkit.TabPanel tab5;
        protected global::System.Web.UI.WebControls.CheckBox cbNotifyAdministrator;
        protected global::System.Web.UI.WebControls.TextBox tbAdminEmail;
        protected global::System.Web.UI.WebControls.TextBox tbAdminNotifySubject;
        protected global::System.Web.UI.WebControls.TextBox ckAdminTemplet;
        protected global::System.Web.UI.WebControls.CheckBox cbNotifyCustomer;
        protected global::System.Web.UI.WebControls.TextBox tbCustomerNotifySubject;
        protected global::System.Web.UI.WebControls.TextBox ckCustomerTemplet;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl upgs;
        protected global::System.Web.UI.UpdatePanel footup;
        protected global::System.Web.UI.WebControls.Button btnSave;
    }
}
