namespace velleno
{
    public partial class summary
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.WebControls.HiddenField curTempletId;
        protected global::System.Web.UI.UpdatePanel up;
        protected global::System.Web.UI.WebControls.LinkButton btnFirst;
        protected global::System.Web.UI.WebControls.LinkButton btnPrevious;
        protected global::System.Web.UI.WebControls.Label lblCount;
        protected global::System.Web.UI.WebControls.LinkButton btnNext;
        protected global::System.Web.UI.WebControls.LinkButton btnLast;
        protected global::System.Web.UI.WebControls.DropDownList ddlPagesize;
        protected global::System.Web.UI.WebControls.DropDownList ddlPager;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton updatePagerBar;
        protected global::System.Web.UI.WebControls.Literal recordCount;
        protected global::System.Web.UI.UpdatePanel upPager;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnChgFormat;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnOpera;
        protected global::System.Web.UI.WebControls.RadioButtonList rblMode;
        protected global::System.Web.UI.WebControls.DropDownList ddlLayouts;
        protected global::System.Web.UI.WebControls.TextBox ckHtml;
        protected global::System.Web.UI.WebControls.DropDownList ddlInit;
        protected global::System.Web.UI.UpdatePanel upEditor;
        protected global::System.Web.UI.WebControls.DropDownList ddlTemplets;
        protected global::System.Web.UI.WebControls.DropDownList ddlfs;
        protected global::System.Web.UI.WebControls.DropDownList ddlVars;
        protected global::System.Web.UI.WebControls.DropDownList ddlQuerys;
        protected global::System.Web.UI.UpdatePanel upCodes;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divHtml;
        protected pop fmt;
    }
}
