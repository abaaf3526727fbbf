namespace velleno
{
	public partial class render
	{
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl main;
		protected global::System.Web.UI.HtmlControls.HtmlForm form1;
	}
}
