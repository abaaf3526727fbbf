using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public partial class UserControls_FileUploader : System.Web.UI.UserControl
{
    /// <summary>
    /// Inputs lack runat="server", so this handler cannot reach them.
    /// </summary>
    protected void Page_Load(object sender, EventArgs e)
    {

    }
}
