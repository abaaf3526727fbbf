//------------------------------------------------------------------------------
// The controls of m_infoEdit.aspx (the markup's runat="server" elements).
//------------------------------------------------------------------------------

namespace velleno {

    public partial class m_infoEdit {

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.WebControls.TextBox tbTitle;
        protected global::System.Web.UI.WebControls.DropDownList ddlTypes;
        protected global::System.Web.UI.WebControls.TextBox ckContent;
        protected global::velleno.FileUploader uploader;
        protected global::System.Web.UI.WebControls.TextBox tbTags;
        protected global::System.Web.UI.WebControls.DropDownList ddlSeclevel;
        protected global::System.Web.UI.WebControls.CheckBox cbComment;
        protected global::System.Web.UI.WebControls.CheckBox cbTop;
        protected global::System.Web.UI.WebControls.CheckBox cbWx;
        protected global::System.Web.UI.WebControls.Button btnSubmit;
    }
}
