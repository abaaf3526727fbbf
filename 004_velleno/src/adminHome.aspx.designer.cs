namespace velleno
{
    public partial class adminHome
    {
        protected global::System.Web.UI.WebControls.PlaceHolder phUrls;
        protected global::System.Web.UI.WebControls.TextBox tbRegCode;
        protected global::System.Web.UI.WebControls.Literal lLicenseType;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl regTitle;
        protected global::System.Web.UI.WebControls.Button btnReg;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl regArea;
        protected global::System.Web.UI.UpdatePanel about;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl checking;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl spanVers;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl verInfo;
        protected global::System.Web.UI.WebControls.Button btnUpgrade;
        protected global::System.Web.UI.WebControls.DropDownList ddlVers;
        protected global::System.Web.UI.WebControls.Literal lVer;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor urlPackage;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl updateTime;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl changeList;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl prompt;
        protected global::System.Web.UI.WebControls.Literal lAspnetUser;
        protected global::System.Web.UI.UpdatePanel upUpgrade;
        protected global::System.Web.UI.WebControls.Literal lStartAt;
        protected global::System.Web.UI.WebControls.Literal lDbType;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liPath;
        protected global::System.Web.UI.WebControls.Literal lPath;
        protected global::System.Web.UI.WebControls.TextBox tbMachineCode;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl fb;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor aReg;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor lastPackage;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl urls;
    }
}
