namespace velleno
{
    public partial class codes
    {
        protected global::System.Web.UI.WebControls.PlaceHolder phCodes;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pageTitle;
    }
}
