namespace velleno
{
    public partial class flow
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl end;
        protected global::System.Web.UI.WebControls.PlaceHolder phNodes;
        protected global::System.Web.UI.WebControls.CheckBox needPlanTime;
        protected global::System.Web.UI.WebControls.CheckBox cbAutoSubject;
        protected global::System.Web.UI.WebControls.TextBox tbSt;
        protected global::System.Web.UI.WebControls.HiddenField nodeObjs;
        protected global::System.Web.UI.UpdatePanel btns;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl start;
    }
}
