namespace velleno.web
{
    public partial class preload
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
