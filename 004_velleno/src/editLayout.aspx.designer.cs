namespace velleno
{
    public partial class editLayout
    {
        protected global::System.Web.UI.UpdatePanel content;
        protected global::System.Web.UI.UpdatePanel divFields;
        protected global::System.Web.UI.UpdatePanel tabTemplets;
        protected global::System.Web.UI.WebControls.DropDownList ddlLayouts;
        protected global::System.Web.UI.WebControls.HiddenField hfName;
        protected global::System.Web.UI.UpdatePanel upBtns;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl spanddl;
        protected global::System.Web.UI.WebControls.Button btnAdd;
        protected global::System.Web.UI.WebControls.DropDownList ddlAll;
        protected global::System.Web.UI.UpdatePanel layoutList;
        protected global::velleno.pop rule;
        protected global::System.Web.UI.WebControls.CheckBox cbDisChange;
        protected global::velleno.pop manage;
        protected global::System.Web.UI.WebControls.PlaceHolder phLayouts;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl layoutTitle;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl olRules;
        protected global::System.Web.UI.WebControls.CheckBox cbRoles;
        protected global::System.Web.UI.WebControls.TextBox tbRoles;
        protected global::System.Web.UI.WebControls.CheckBox cbDevice;
        protected global::System.Web.UI.WebControls.DropDownList ddlDevice;
        protected global::System.Web.UI.WebControls.RadioButtonList rblOpera;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.WebControls.Button btnOpera;
        protected global::System.Web.UI.WebControls.DropDownList ddlScan;
        protected global::System.Web.UI.WebControls.CheckBox cbScan;
        protected global::System.Web.UI.WebControls.DropDownList actsAdd;
        protected global::System.Web.UI.WebControls.DropDownList actsEdit;
        protected global::System.Web.UI.WebControls.TextBox tbUrlAdd;
        protected global::System.Web.UI.WebControls.TextBox tbUrlEdit;
        protected global::velleno.pop act;
    }
}
