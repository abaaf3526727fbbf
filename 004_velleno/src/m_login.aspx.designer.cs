namespace velleno
{
    public partial class m_login
    {
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.HtmlControls.HtmlInputText tbUser;
        protected global::System.Web.UI.HtmlControls.HtmlInputPassword tbPassword;
        protected global::System.Web.UI.HtmlControls.HtmlInputText tbVcode;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl vcodeArea;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox remb;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor forgetPwd;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl toOrderVerify;
        protected global::System.Web.UI.WebControls.Button btnLogin;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor aReg;
        protected global::System.Web.UI.WebControls.Button resetPwdRecovery;
        protected global::System.Web.UI.WebControls.TextBox tbUserName;
        protected global::System.Web.UI.WebControls.WizardStep WizardStep1;
        protected global::System.Web.UI.HtmlControls.HtmlTableCell question;
        protected global::System.Web.UI.WebControls.TextBox tbAnswer;
        protected global::System.Web.UI.WebControls.WizardStep WizardStep2;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl _msg;
        protected global::System.Web.UI.WebControls.WizardStep WizardStep3;
        protected global::System.Web.UI.WebControls.Wizard PwdRecovery;
        protected pop pop;
        protected global::System.Web.UI.WebControls.TextBox tbNew;
        protected global::System.Web.UI.WebControls.TextBox tbVerify;
        protected pop pwd;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
