namespace velleno.web
{
    public partial class guide
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager s1;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liWelcome;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liTemplet;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liPower;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liAdv;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl crAbout1;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl crAbout2;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl crAbout3;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl welcome;

        protected global::System.Web.UI.WebControls.HyperLink HyperLink5;

        protected global::System.Web.UI.WebControls.DropDownList ddlTemplets;

        protected global::System.Web.UI.UpdatePanel up;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl importTemplets;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl templet;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl userpower;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl advanced;
    }
}
