using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

using System.Web.Caching;
using Microsoft.SqlServer.Management.Smo;
using AjaxControlToolkit;

using velleno.Model;
using velleno.BLL;

namespace velleno.web
{
    public partial class viewObj : System.Web.UI.Page
    {
    }
}
