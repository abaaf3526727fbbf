namespace velleno
{
    public partial class OrderAdmin
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.WebControls.HiddenField curOrderID;
        protected global::System.Web.UI.ScriptManager s1;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl pageTitle;
        protected global::System.Web.UI.WebControls.CheckBox cbOrderID;
        protected global::System.Web.UI.WebControls.TextBox tbOrderID;
        protected global::System.Web.UI.WebControls.CheckBox cbSubmiter;
        protected global::System.Web.UI.WebControls.TextBox tbSubmiter;
        protected global::System.Web.UI.WebControls.CheckBox cbOthers;
        protected global::System.Web.UI.WebControls.TextBox tbKey;
        protected global::System.Web.UI.WebControls.CheckBox cbSubmitTime;
        protected global::System.Web.UI.WebControls.TextBox tbTime1;
        protected global::System.Web.UI.WebControls.TextBox tbTime2;
        protected global::System.Web.UI.WebControls.CheckBox cbTotalPrice;
        protected global::System.Web.UI.WebControls.TextBox tbTotalPrice1;
        protected global::System.Web.UI.WebControls.TextBox tbTotalPrice2;
        protected global::System.Web.UI.WebControls.CheckBox cbStatus;
        protected global::System.Web.UI.WebControls.DropDownList ddlStatus;
        protected global::System.Web.UI.WebControls.ImageButton ibSearch;
        protected global::System.Web.UI.UpdatePanel mainup;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl OrderList;
        protected global::System.Web.UI.WebControls.GridView GvOrders;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divPager;
        protected global::System.Web.UI.WebControls.LinkButton lbFirst;
        protected global::System.Web.UI.WebControls.LinkButton lbPrev;
        protected global::System.Web.UI.WebControls.LinkButton lbNext;
        protected global::System.Web.UI.WebControls.LinkButton lbLast;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl count;
        protected global::System.Web.UI.WebControls.DropDownList ddlPager;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl promNoOrders;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnInitDetail;
        protected pop popDetail;
        protected global::System.Web.UI.WebControls.Repeater rptOrderItems;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl phPriceCompute;
        protected global::System.Web.UI.WebControls.Label lblPayWay;
        protected global::System.Web.UI.WebControls.Label lblNeedInvoice;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl InvoiceTitle;
        protected global::System.Web.UI.WebControls.Label lblInvoiceTitle;
        protected global::System.Web.UI.WebControls.Label lblSendWay;
        protected global::System.Web.UI.WebControls.Label lblAddress;
        protected global::System.Web.UI.WebControls.Label lblContact;
        protected global::System.Web.UI.WebControls.Label lblPhone;
        protected global::System.Web.UI.WebControls.Label lblEmail;
        protected global::System.Web.UI.WebControls.Label lblSubmiter;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl divCustomComment;
        protected global::System.Web.UI.WebControls.Label customComment;
        protected global::System.Web.UI.WebControls.Label adminMsg;
        protected global::System.Web.UI.WebControls.TextBox tbAdminComment;
        protected global::System.Web.UI.WebControls.DropDownList ddlCurOrderStatus;
        protected global::System.Web.UI.HtmlControls.HtmlInputButton btnShowLogs;
        protected pop popLogs;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl logsContent;
    }
}
