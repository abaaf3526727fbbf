using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Web.SessionState;
using velleno.BLL;
using velleno.Model;

namespace velleno.web.UserControls
{
    public partial class pop : System.Web.UI.UserControl
    {

    }
}
