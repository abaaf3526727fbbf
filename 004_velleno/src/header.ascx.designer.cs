namespace velleno
{
    public partial class header
    {
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liHome;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liAdd;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liBrowse;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liFind;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liTrans;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liInfo;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liDir;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liViews;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liData;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl dirMenu;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liDesign;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liFav;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liSc;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liCart;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liOrders;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liOrderAdmin;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liAdmin;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl liUsers;
        protected global::System.Web.UI.HtmlControls.HtmlAnchor aMsg;

        protected ProfileCommon Profile
        {
            get { return (ProfileCommon)Context.Profile; }
        }
    }
}
