using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace velleno.web
{
    public partial class preload : System.Web.UI.Page
    {

    }
}
