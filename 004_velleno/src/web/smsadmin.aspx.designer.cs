//------------------------------------------------------------------------------
// The controls of smsadmin.aspx (the markup's runat="server" elements).
//------------------------------------------------------------------------------

namespace velleno.web {

    public partial class smsadmin {

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager s1;
        protected global::System.Web.UI.UpdatePanel up;
        protected global::AjaxControlToolkit.TabContainer tabs;
        protected global::AjaxControlToolkit.TabPanel tab1;
        protected global::System.Web.UI.WebControls.DropDownList ddlPlat;
        protected global::System.Web.UI.WebControls.TextBox tbCorpCode;
        protected global::System.Web.UI.WebControls.TextBox tbUserID;
        protected global::System.Web.UI.WebControls.TextBox tbPass;
        protected global::System.Web.UI.WebControls.Button btnSave;
        protected global::System.Web.UI.UpdatePanel up1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl status;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liPwd;
        protected global::System.Web.UI.WebControls.Button btnStatus;
        protected global::AjaxControlToolkit.TabPanel tab2;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl chgpwd;
        protected global::System.Web.UI.WebControls.TextBox tbOldPwd;
        protected global::System.Web.UI.WebControls.TextBox tbNewPwd;
        protected global::System.Web.UI.WebControls.TextBox tbVerify;
        protected global::System.Web.UI.UpdatePanel up2;
        protected global::System.Web.UI.WebControls.Button btnChangePwd;
        protected global::System.Web.UI.WebControls.Button btnDelLog;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl crAbout;
        protected global::System.Web.UI.WebControls.Image loading;
        protected global::AjaxControlToolkit.AlwaysVisibleControlExtender avce;
    }
}
