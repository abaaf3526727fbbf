using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web;
using velleno.BLL;
using velleno.Model;

namespace velleno.web.UserControls
{
    public partial class FileUploader : System.Web.UI.UserControl
    {

    }
}
