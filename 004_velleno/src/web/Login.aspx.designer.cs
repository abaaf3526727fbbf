namespace velleno.web
{
    public partial class Login
    {
        protected global::System.Web.UI.ScriptManager s1;
        protected global::System.Web.UI.WebControls.TextBox tbUser;
        protected global::System.Web.UI.WebControls.DropDownList ddlUsers;
        protected global::System.Web.UI.WebControls.HyperLink hlReg;
        protected global::System.Web.UI.WebControls.TextBox tbPassword;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor forgetPwd;
        protected global::System.Web.UI.WebControls.TextBox tbVcode;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divVcode;
        protected global::System.Web.UI.WebControls.CheckBox RememberMe;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl toOrderVerify;
        protected pop box;
        protected global::System.Web.UI.WebControls.Button resetPwdRecovery;
        protected global::System.Web.UI.WebControls.TextBox tbUserName;
        protected global::System.Web.UI.WebControls.WizardStep WizardStep1;
        protected global::System.Web.UI.WebControls.Literal question;
        protected global::System.Web.UI.WebControls.TextBox tbAnswer;
        protected global::System.Web.UI.WebControls.WizardStep WizardStep2;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl _msg;
        protected global::System.Web.UI.WebControls.WizardStep WizardStep3;
        protected global::System.Web.UI.WebControls.Wizard PwdRecovery;
        protected pop pop;
        protected global::System.Web.UI.WebControls.TextBox tbNew;
        protected global::System.Web.UI.WebControls.TextBox tbVerify;
        protected global::System.Web.UI.WebControls.Button btnChange;
        protected pop pwd;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
