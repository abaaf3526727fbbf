namespace velleno
{
    public partial class infoList
    {
        protected global::System.Web.UI.ScriptManager sm;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pageTitle;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl children;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl EmptyPrompt;
        protected global::System.Web.UI.WebControls.Repeater r;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pager;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnPublish;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnAdvSearch;
        protected global::System.Web.UI.WebControls.HiddenField curPageIndex;
        protected global::System.Web.UI.WebControls.HiddenField filter;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnFilter;
        protected global::System.Web.UI.UpdatePanel listArea;
        protected global::System.Web.UI.HtmlControls.HtmlInputText tbKey;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl ulInfoTree;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl cats;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl my;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl privacy;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl commentBy;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl today;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl yesterday;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl unaudit;
        protected global::System.Web.UI.WebControls.DropDownList ddlSort;
        protected global::System.Web.UI.WebControls.DropDownList ddlPagesize;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl tagTitle;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divTags;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl navArea;
        protected global::System.Web.UI.WebControls.TextBox tbKeyword;
        protected global::System.Web.UI.WebControls.RadioButtonList rblField;
        protected global::System.Web.UI.WebControls.RadioButtonList rblType;
        protected global::System.Web.UI.WebControls.DropDownList ddlCats;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divType;
        protected global::System.Web.UI.WebControls.TextBox tbAuthor;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divAuthor;
        protected global::System.Web.UI.WebControls.RadioButtonList rblRange;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divRange;
        protected global::System.Web.UI.WebControls.RadioButton rbNoLimit;
        protected global::System.Web.UI.WebControls.RadioButton rbLimit;
        protected global::System.Web.UI.WebControls.TextBox tbTime1;
        protected global::System.Web.UI.WebControls.TextBox tbTime2;
        protected pop s;
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
