namespace velleno.web
{
    public partial class selectTemplet
    {
        protected global::System.Web.UI.WebControls.RadioButtonList rblTemplets;
    }
}
