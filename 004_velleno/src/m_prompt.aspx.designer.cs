namespace velleno
{
    public partial class m_prompt
    {
        protected global::System.Web.UI.ScriptManager sm;
        protected global::velleno.header nav;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl icon;
        protected global::System.Web.UI.HtmlControls.HtmlTableCell content;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divMsg;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnBack;
    }
}
