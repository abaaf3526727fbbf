using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public partial class usercontrols_pop : System.Web.UI.UserControl
{
    public event EventHandler OkClick;

    public int Width { get; set; }
    public string OnOkClientClick { get; set; }
    public string OnClientUpdated { get; set; }
    public bool HideOnOkClientClick { get; set; }

    /// <summary>
    /// A single template instance lets the page reach template controls such as _tb directly.
    /// </summary>
    [PersistenceMode(PersistenceMode.InnerProperty)]
    [TemplateInstance(TemplateInstance.Single)]
    public ITemplate ContentTemplate { get; set; }

    public void OkClickEvent(object sender, EventArgs e)
    {
        // OkClick is null when no page wires OnOkClick, and invoking it then would throw.
        if (OkClick != null)
        {
            OkClick(sender, e);
        }
    }
}
