//------------------------------------------------------------------------------
// The controls of selectDir.aspx (the markup's runat="server" elements).
//------------------------------------------------------------------------------

namespace velleno {

    public partial class selectDir {

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl ment;
        protected global::System.Web.UI.WebControls.TreeView dirTree;
    }
}
