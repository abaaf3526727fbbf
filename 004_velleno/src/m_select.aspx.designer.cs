//------------------------------------------------------------------------------
// The controls of m_select.aspx (the markup's runat="server" elements).
//------------------------------------------------------------------------------

namespace velleno {

    public partial class m_select {

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl main;
    }
}
