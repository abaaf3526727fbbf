namespace velleno
{
    public partial class mobile
    {
        protected global::System.Web.UI.ScriptManager sm;
        protected header nav;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_msg;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_mail;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_wx;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_sms;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_info;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_flow;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_flows;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_infos;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_msgs;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_data;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_design;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_add;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_search;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_view;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl b_dir;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor chgpwd;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor scs;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor favs;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor sysadmin;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor useradmin;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl footer;
        protected global::System.Web.UI.WebControls.TextBox tbOldPwd;
        protected global::System.Web.UI.WebControls.TextBox tbNewPwd;
        protected global::System.Web.UI.WebControls.TextBox tbVerify;
        protected pop pwd;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }
    }
}
