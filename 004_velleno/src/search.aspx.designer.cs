namespace velleno
{
    public partial class search
    {
        protected global::System.Web.UI.ScriptManager s1;
        protected global::System.Web.UI.WebControls.DropDownList ddlts;
        protected global::System.Web.UI.WebControls.DropDownList ddlViews;
        protected global::System.Web.UI.WebControls.DropDownList ddlCharts;
        protected global::System.Web.UI.WebControls.DropDownList ddlReports;
        protected global::System.Web.UI.WebControls.DropDownList ddlFilter;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl searcher;
        protected global::System.Web.UI.HtmlControls.HtmlButton btnDo;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl ulLevel;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl navbox;
        protected global::System.Web.UI.UpdatePanel box;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl result;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnExport;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnPrint;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnLink;
        protected global::System.Web.UI.UpdatePanel res;
        protected global::System.Web.UI.WebControls.DropDownList laysTable;
        protected global::System.Web.UI.WebControls.DropDownList laysDetail;
        protected global::velleno.pop link;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
