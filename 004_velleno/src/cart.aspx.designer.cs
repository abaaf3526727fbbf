namespace velleno
{
    public partial class cart
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
        protected global::System.Web.UI.ScriptManager ScriptManager1;
        protected global::System.Web.UI.UpdatePanel upCart;
        protected global::System.Web.UI.WebControls.GridView gvCart;
        protected global::System.Web.UI.HtmlControls.HtmlGenericControl total;
        protected global::System.Web.UI.WebControls.Button preSubmit;
        protected global::System.Web.UI.WebControls.Button clearCart;
    }
}
