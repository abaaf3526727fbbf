namespace velleno.web
{
    public partial class View : System.Web.UI.Page
    {
    }
}
