/*
 * Sends every request for this page to home.aspx by writing a 302 status and a Location header
 * itself.
 */
using System;
using System.Web;
using System.Web.UI;

namespace velleno.web
{
    /// <summary>
    /// index 的摘要说明
    /// </summary>
    public partial class index : System.Web.UI.Page
    {
        new protected void Page_Load(object sender, System.EventArgs e)
        {
            Response.Status = "302 Object Moved";
            Response.AddHeader("Location", "home.aspx");
            // Ending the response here stops the page from rendering any body after the redirect
            // headers.
            Response.End();
        }
    }
}
