namespace velleno
{
    public partial class aichat
    {
        protected global::System.Web.UI.WebControls.HiddenField curUrl;
        protected global::System.Web.UI.WebControls.HiddenField curContent;
        protected global::System.Web.UI.WebControls.HiddenField curSelection;
        protected global::System.Web.UI.WebControls.HiddenField kbAnonId;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.HtmlControls.HtmlImage ailogo;
        protected global::System.Web.UI.WebControls.DropDownList ddlAis;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl btnClose;
        protected global::System.Web.UI.UpdatePanel msgzone;
        protected global::System.Web.UI.HtmlControls.HtmlTextArea tbInput;
        protected global::System.Web.UI.WebControls.DropDownList ddlTs;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor aClear;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor aHelp;
        protected global::System.Web.UI.UpdatePanel upTools;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl kbLinks;
        protected global::System.Web.UI.HtmlControls.HtmlButton btnSend;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
