namespace velleno.web
{
    using System.Web;
    using System.Web.Security;
    using System.Web.UI;
    using System.Web.UI.WebControls;
    using System.Web.UI.WebControls.WebParts;
    using System.Web.UI.HtmlControls;
    using velleno.web;
    using velleno.Model;

    public partial class report : System.Web.UI.Page
    {
    }
}
