//------------------------------------------------------------------------------
// The controls of thumb.aspx and player.aspx (the markup's runat="server" elements).
//------------------------------------------------------------------------------

namespace velleno {

    public partial class thumb {

        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.WebControls.HiddenField curObjItem;
        protected global::System.Web.UI.WebControls.HiddenField pasteSource;
        protected global::System.Web.UI.ScriptManager s1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl objMenu;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor delObjItem;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor edit;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor addFavorite;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor cart;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor objAttr;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor types;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor appendData;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor paste;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor searchLink;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl classify;
        protected global::System.Web.UI.UpdatePanel upSortMenus;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl sub_sort;
        protected global::System.Web.UI.UpdatePanel objsDiv;
        protected global::System.Web.UI.UpdatePanel upPager;
        protected global::System.Web.UI.HtmlControls.HtmlTable PagerBar;
        protected global::System.Web.UI.WebControls.LinkButton btnFirst;
        protected global::System.Web.UI.WebControls.LinkButton btnPrevious;
        protected global::System.Web.UI.WebControls.Label lblCount;
        protected global::System.Web.UI.WebControls.LinkButton btnNext;
        protected global::System.Web.UI.WebControls.LinkButton btnLast;
        protected global::System.Web.UI.WebControls.DropDownList ddlPagesize;
        protected global::System.Web.UI.WebControls.DropDownList ddlPager;
        protected global::System.Web.UI.WebControls.Literal recordCount;
        protected global::velleno.pop attr;
        protected global::System.Web.UI.WebControls.Literal lIden;
        protected global::System.Web.UI.WebControls.HyperLink hlTemplet;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liDir;
        protected global::System.Web.UI.WebControls.HyperLink hlDir;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl iSeclevel;
        protected global::System.Web.UI.WebControls.Literal lBuilder;
        protected global::System.Web.UI.WebControls.Literal lModified;
    }

    public partial class player {

        protected global::System.Web.UI.HtmlControls.HtmlGenericControl thebody;
    }
}
