/*
 * Reads template entries from an XML file on first load into a radio list, pairing each display
 * name with a path under the current theme; the handler then redirects to the edit page in preview
 * mode with the chosen path.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml;

namespace velleno.web
{
    public partial class selectTemplet : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Filling only on first request keeps the user's posted-back selection from being
            // reset.
            if (!IsPostBack)
            {
                XmlDocument doc = new XmlDocument();
                doc.Load(Server.MapPath("~/comps/templets.xml"));
                XmlNodeList nl = doc.SelectNodes("leaflets/templet");
                string theme = Page.Theme.ToLower();
                foreach (XmlNode n in nl)
                {
                    ListItem item = new ListItem(n.Attributes["name"].Value);
                    // For example, theme "Blue" and file "a.htm" give "~/templets/blue/a.htm".
                    item.Value = "~/templets/" + theme + "/" + n.Attributes["file"].Value;
                    rblTemplets.Items.Add(item);
                }
                rblTemplets.SelectedIndex = 0;
            }
        }
        protected void toEditPage(object sender, EventArgs e)
        {
            // The selected value, a themed template path, is passed as the templet query
            // parameter.
            Response.Redirect("editPage.aspx?action=preview&templet=" + rblTemplets.SelectedValue);
        }
    }
}
