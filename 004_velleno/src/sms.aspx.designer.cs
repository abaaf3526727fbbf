//------------------------------------------------------------------------------
// The controls of sms.aspx (the markup's runat="server" elements).
//------------------------------------------------------------------------------

namespace velleno {

    public partial class sms {

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.UpdatePanel up;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divMsg;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl sendBox;
        protected global::System.Web.UI.WebControls.TextBox nums;
        protected global::System.Web.UI.WebControls.TextBox smsBody;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl resultArea;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl resultMsg;
        protected global::System.Web.UI.WebControls.Button btnContinue;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl btnArea;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor dl;
        protected global::System.Web.UI.WebControls.Button btnSend;
    }
}
