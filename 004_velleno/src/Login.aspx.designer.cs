namespace velleno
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
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl skip;
        protected global::System.Web.UI.WebControls.RadioButtonList rblTheme;
        protected global::System.Web.UI.WebControls.RadioButtonList rblInput;
        protected global::System.Web.UI.WebControls.CheckBox cbVcode;
        protected global::System.Web.UI.WebControls.CheckBox wxLogin;
        protected global::System.Web.UI.WebControls.CheckBox fsLogin;
        protected global::System.Web.UI.WebControls.CheckBox smsLogin;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl tbox;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl lbox;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl bbox;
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
        protected global::System.Web.UI.HtmlControls.HtmlAnchor aMakeLink;
        protected global::System.Web.UI.WebControls.RadioButtonList rblWays;
        protected pop linker;
        protected global::System.Web.UI.WebControls.Button btnDo;
        protected global::System.Web.UI.WebControls.Literal fsjs;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
