namespace velleno
{
    public partial class toolsPage
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pageBody;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl tools;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl header;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl btns;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnUrlcode;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl jjm;
        protected global::System.Web.UI.WebControls.TextBox tbCon;
        protected global::System.Web.UI.WebControls.TextBox tbPwd;
        protected global::System.Web.UI.WebControls.Button btnEn;
        protected global::System.Web.UI.WebControls.Button btnDe;
        protected global::System.Web.UI.HtmlControls.HtmlTextArea result;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl urltool;
        protected global::System.Web.UI.WebControls.TextBox tbUrl;
        protected global::System.Web.UI.WebControls.Button btnUrlEn;
        protected global::System.Web.UI.WebControls.Button btnUrlDe;
        protected global::System.Web.UI.HtmlControls.HtmlTextArea urlResult;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl editor;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl scanVideo;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl urlQuery;
        protected global::System.Web.UI.UpdatePanel upQuery;
        protected global::System.Web.UI.WebControls.DropDownList ddlPage;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor selectDir;
        protected global::System.Web.UI.WebControls.DropDownList ddlTypes;
        protected global::System.Web.UI.WebControls.DropDownList ddlBrowse;
        protected global::System.Web.UI.WebControls.DropDownList ddlFilters;
        protected global::System.Web.UI.WebControls.DropDownList ddlAdd;
        protected global::System.Web.UI.WebControls.DropDownList ddlSearch;
        protected global::System.Web.UI.WebControls.DropDownList ddlStart;
        protected global::System.Web.UI.WebControls.DropDownList ddlScan;
        protected global::System.Web.UI.WebControls.DropDownList ddlScanFields;
        protected global::System.Web.UI.WebControls.DropDownList laysTable;
        protected global::System.Web.UI.WebControls.DropDownList laysDetail;
        protected global::System.Web.UI.WebControls.DropDownList laysChart;
        protected global::System.Web.UI.WebControls.DropDownList laysReport;
        protected global::System.Web.UI.WebControls.DropDownList laysEdit;
        protected global::System.Web.UI.WebControls.DropDownList ddlShortcut;
        protected global::System.Web.UI.WebControls.DropDownList ddlFav;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl innerUrl;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl forHtml;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl coderInfo;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnOk;
        protected pop qr;
        protected global::System.Web.UI.WebControls.TextBox tbQrcode;
    }
}
