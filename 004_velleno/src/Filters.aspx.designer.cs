namespace velleno
{
    public partial class Filters
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divRefs;
        protected global::velleno.pop refs;
        protected global::System.Web.UI.UpdatePanel up;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pageTitle;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.WebControls.Button btnSort;
        protected global::System.Web.UI.WebControls.Repeater rptFilters;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl EmptyPrompt;
    }
}
