namespace velleno
{
    public partial class datacenter
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl lr;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl leftFrame;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl mainFrame;

        protected ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }
    }
}
