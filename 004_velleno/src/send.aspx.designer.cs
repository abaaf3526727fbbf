namespace velleno
{
    public partial class send
    {
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.HtmlControls.HtmlInputRadioButton rbAssigned;
        protected global::System.Web.UI.HtmlControls.HtmlInputRadioButton rbAll;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbUser;
        protected global::System.Web.UI.WebControls.TextBox tbUsers;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbRole;
        protected global::System.Web.UI.WebControls.TextBox tbRoles;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbUnit;
        protected global::System.Web.UI.WebControls.TextBox tbUnits;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbRector;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbDirectly;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbIndirect;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbRel;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbLateral;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbSuperior;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbDirectUnderling;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbUnderling;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevel;
        protected global::System.Web.UI.WebControls.DropDownList ddlLevels;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevelRector;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevelDirectly;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl spanLevels;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl mutiUser;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbStarter;
        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbFixed;
        protected global::System.Web.UI.WebControls.TextBox tbNoUsers;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl exclude;
        protected global::System.Web.UI.WebControls.TextBox tbUser;
        protected global::System.Web.UI.WebControls.TextBox tbSubject;
        protected global::System.Web.UI.WebControls.TextBox ckContent;
        protected global::System.Web.UI.WebControls.CheckBox cbMsg;
        protected global::System.Web.UI.WebControls.CheckBox cbMail;
        protected global::System.Web.UI.WebControls.CheckBox cbSms;
        protected global::System.Web.UI.WebControls.CheckBox cbWeixin;
        protected global::System.Web.UI.WebControls.CheckBox cbFeishu;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl ways;
        protected global::System.Web.UI.WebControls.Button btnSend;
        protected global::System.Web.UI.UpdatePanel up;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
