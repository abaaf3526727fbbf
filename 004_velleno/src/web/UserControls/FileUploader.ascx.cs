/*
 * Code-behind for an upload user control; its Page_Load does nothing.
 */
using System;

namespace velleno.web.UserControls
{
    public partial class FileUploader : System.Web.UI.UserControl
    {
        protected void Page_Load( object sender , EventArgs e )
        {

        }
    }
}
