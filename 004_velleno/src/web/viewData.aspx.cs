using System.Web;
using System.Web.Script.Serialization;
using System.Web.UI;
using System.Web.UI.WebControls;
using velleno.BLL;
using velleno.Common;
using velleno.Model;
using velleno.Common.CookieManagement;
using velleno.BLL;
using velleno.Common;
using velleno.Model;
using velleno.web.UserControls;
using System.Web.UI;
using System.Xml.XPath;


namespace velleno.web
{
    /// <summary>
    /// viewData 的摘要说明
    /// </summary>
    public partial class viewData : System.Web.UI.Page
    {

    }
}
