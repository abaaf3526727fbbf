namespace velleno.web
{
    public partial class datacenter
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl leftFrame;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl mainFrame;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl lr;
    }
}
