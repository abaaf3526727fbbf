namespace velleno.web
{
    public partial class Backup
    {
        protected global::System.Web.UI.ScriptManager s1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liInit;
        protected global::System.Web.UI.WebControls.CheckBox cbCleanFiles;
        protected global::System.Web.UI.WebControls.CheckBox cbDelThumbs;
        protected global::System.Web.UI.WebControls.CheckBox cbDelInactiveAnonys;
        protected global::System.Web.UI.WebControls.CheckBox cbLog;
        protected global::System.Web.UI.WebControls.Button btnExe;
        protected global::System.Web.UI.UpdatePanel upClean;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton initDemo;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton initNew;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl init;
        protected global::System.Web.UI.WebControls.Button btnBackup;
        protected global::System.Web.UI.UpdatePanel upBackup;
        protected global::System.Web.UI.WebControls.Button btnCloseSys;
        protected global::System.Web.UI.WebControls.Button btnRestartApp;
        protected global::System.Web.UI.WebControls.Button btnSwitchDatabase;
        protected global::System.Web.UI.WebControls.Button btnDbZip;
        protected global::System.Web.UI.WebControls.Button viewErrLog;
        protected global::System.Web.UI.WebControls.Button btnDb;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
