namespace velleno
{
    public partial class preload
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
