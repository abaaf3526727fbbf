namespace velleno.work
{
    public partial class userRelations
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager sm;

        protected global::System.Web.UI.UpdatePanel up;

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

        protected global::System.Web.UI.WebControls.TextBox tbBase;

        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbLateral;

        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbSuperior;

        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbDirectUnderling;

        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbUnderling;

        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevel;

        protected global::System.Web.UI.WebControls.DropDownList ddlLevels;

        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevelRector;

        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevelDirectly;

        protected global::System.Web.UI.HtmlControls.HtmlInputCheckBox cbLevelIndirect;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl spanLevels;

        protected global::System.Web.UI.WebControls.Button btnQuery;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divResult;
    }
}
