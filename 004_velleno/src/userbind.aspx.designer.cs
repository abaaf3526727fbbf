namespace velleno
{
    public partial class userbind
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.ScriptManager s1;

        protected global::System.Web.UI.HtmlControls.HtmlInputText tbName;

        protected global::System.Web.UI.HtmlControls.HtmlInputPassword tbPwd;

        protected global::System.Web.UI.WebControls.CheckBox cbArgee;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl agreement;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pmt1;

        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnBind;

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pmt2;
    }
}
