namespace velleno
{
    public partial class mail
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divMsg;
        protected global::System.Web.UI.WebControls.TextBox addrs;
        protected global::System.Web.UI.WebControls.DropDownList ddlUsers;
        protected global::System.Web.UI.WebControls.Button btnTrigger;
        protected global::System.Web.UI.UpdatePanel upUsers;
        protected global::System.Web.UI.WebControls.TextBox tbSubject;
        protected global::System.Web.UI.WebControls.TextBox ckContent;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl sendBox;
        protected global::System.Web.UI.WebControls.Button btnSend;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl btnArea;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl resultMsg;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnContinue;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl resultArea;
        protected global::System.Web.UI.UpdatePanel up;
    }
}
