namespace velleno
{
	public partial class msgDetail
	{
		protected global::System.Web.UI.ScriptManager s1;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl subject;
		protected global::System.Web.UI.HtmlControls.HtmlTableCell fromTo;
		protected global::System.Web.UI.HtmlControls.HtmlTableCell tdTime;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl contentArea;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl attachs;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl next;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl prev;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl nearby;
		protected global::System.Web.UI.HtmlControls.HtmlInputButton btnReply;
		protected global::System.Web.UI.HtmlControls.HtmlInputButton btnForward;
		protected global::System.Web.UI.HtmlControls.HtmlInputButton btnDel;
		protected global::System.Web.UI.WebControls.Literal total;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl findDiv;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl allUsers;
		protected pop sendee;
		protected global::System.Web.UI.WebControls.Button btnShow;
		protected global::System.Web.UI.HtmlControls.HtmlForm form1;
	}
}
