namespace velleno
{
    public partial class m_page
    {
        protected header nav;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
