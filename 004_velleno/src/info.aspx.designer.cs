namespace velleno
{
    public partial class info
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pageTitle;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl attrs;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl content;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl tdTags;
        protected global::System.Web.UI.WebControls.LinkButton lbReader;
        protected global::System.Web.UI.HtmlControls.HtmlButton aAudit;
        protected global::System.Web.UI.HtmlControls.HtmlButton aTop;
        protected global::System.Web.UI.UpdatePanel upTop;
        protected global::System.Web.UI.HtmlControls.HtmlButton aFav;
        protected global::System.Web.UI.HtmlControls.HtmlButton aEdit;
        protected global::System.Web.UI.HtmlControls.HtmlButton lbDel;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl footer;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl nearby;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl relaLinks;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl rela;
        protected global::System.Web.UI.WebControls.Label mCount;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl write;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl delAll;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divMent;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pager;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl comments;
        protected global::System.Web.UI.WebControls.HiddenField editId;
        protected global::System.Web.UI.WebControls.HiddenField curPageIndex;
        protected global::System.Web.UI.WebControls.Button btnDel;
        protected global::System.Web.UI.UpdatePanel ments;
        protected global::System.Web.UI.WebControls.TextBox ckMent;
        protected global::System.Web.UI.WebControls.Button btnMent;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl writeMent;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl readers;
        protected global::velleno.pop reader;
        protected global::System.Web.UI.WebControls.RadioButtonList rblAudit;
        protected global::System.Web.UI.WebControls.TextBox tbOpn;
        protected global::velleno.pop aud;
    }
}
