//------------------------------------------------------------------------------
// The controls of selectUser.aspx (the markup's runat="server" elements).
//------------------------------------------------------------------------------

namespace velleno {

    public partial class selectUser {

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.WebControls.TreeView tv;
    }
}
