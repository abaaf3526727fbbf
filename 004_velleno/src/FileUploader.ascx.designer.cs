//------------------------------------------------------------------------------
// The controls of FileUploader.ascx (the markup's runat="server" elements).
//------------------------------------------------------------------------------

namespace velleno {

    public partial class FileUploader {

        protected global::System.Web.UI.UpdatePanel fuPanel;
        protected global::System.Web.UI.WebControls.CheckBoxList cblFiles;
        protected global::System.Web.UI.HtmlControls.HtmlTableCell upload;
        protected global::System.Web.UI.HtmlControls.HtmlInputFile f;
        protected global::System.Web.UI.HtmlControls.HtmlTableCell tdDel;
        protected global::System.Web.UI.WebControls.ImageButton btnDel;
        protected global::System.Web.UI.WebControls.HiddenField arg;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btn;
    }
}
