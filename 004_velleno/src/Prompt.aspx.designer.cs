namespace velleno
{
    public partial class Prompt
    {
        protected global::System.Web.UI.ScriptManager sm;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl icon;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pmtTitle;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl content;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl btnArea;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl box;

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
