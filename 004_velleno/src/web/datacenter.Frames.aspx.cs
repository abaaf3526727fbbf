/*
 * Page class declaring two frame elements, leftFrame and mainFrame, as server controls.
 */
using System.Web.UI;
using System.Web.UI.HtmlControls;

namespace velleno.web
{
    public class datacenter : Page
    {
        protected HtmlGenericControl leftFrame;
        protected HtmlGenericControl mainFrame;
    }
}
