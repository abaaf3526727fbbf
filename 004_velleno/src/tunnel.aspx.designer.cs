namespace velleno
{
	public partial class tunnel
	{
		protected global::System.Web.UI.ScriptManager sm;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl liText;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl uploader;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl textArea;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl tabsConvey;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl msgSign;
		protected global::System.Web.UI.HtmlControls.HtmlGenericControl msgUpload;
		protected global::System.Web.UI.WebControls.Button btnDo;
		protected global::System.Web.UI.HtmlControls.HtmlForm form1;
	}
}
