namespace velleno.web
{
    public partial class select
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl header;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl main;

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
