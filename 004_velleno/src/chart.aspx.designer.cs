namespace velleno
{
    public partial class chart
    {
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.WebControls.HiddenField sorted;
        protected global::System.Web.UI.WebControls.DropDownList ddlType;
        protected global::System.Web.UI.WebControls.DropDownList ddlXs;
        protected global::System.Web.UI.WebControls.DropDownList ddlGroupby;
        protected global::System.Web.UI.WebControls.DropDownList ddlTimeSpan;
        protected global::System.Web.UI.WebControls.TextBox SepValues;
        protected global::System.Web.UI.WebControls.CheckBoxList cblYs;
        protected global::System.Web.UI.WebControls.DropDownList ddlStatMode;
        protected global::System.Web.UI.WebControls.DropDownList ddlSortMode;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl setzone;
        protected global::System.Web.UI.UpdatePanel upSetting;
        protected global::System.Web.UI.WebControls.Button btnBuild;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnManage;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnExport;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnPrint;
        protected global::System.Web.UI.UpdatePanel upBtnArea;
        protected global::System.Web.UI.WebControls.PlaceHolder phCharts;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl allCharts;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl olRules;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor aAddRule;
        protected global::System.Web.UI.WebControls.CheckBox cbDisChange;
        protected pop m;
        protected global::System.Web.UI.WebControls.TextBox tbRoles;
        protected global::System.Web.UI.WebControls.DropDownList ddlAll;
        protected pop rule;
        protected global::System.Web.UI.UpdatePanel chartList;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
