using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace velleno
{
    public partial class preload : System.Web.UI.Page
    {
    }
}
