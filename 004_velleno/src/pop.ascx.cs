/*
 * Reusable popup user control whose body is supplied by the host page's markup through
 * ContentTemplate and instantiated into the pop container during OnInit. Clicking OK hides the
 * error zone and the whole control, then raises OkClick with the container's "value" attribute as
 * the sender.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

public partial class usercontrols_pop : System.Web.UI.UserControl
{
    #region 属性设置
    public string HelpSubject { set { this.title_help.HRef = "help.aspx?Subject=" + value; } }
    public bool HideOnOkClientClick { get; set; }
    public Unit Width { set { pop.Width = value; } }
    [PersistenceMode(PersistenceMode.InnerProperty)]
    [TemplateInstance(TemplateInstance.Single)]
    public ITemplate ContentTemplate { get; set; }
    #endregion
    public event EventHandler OkClick;
    /// <summary>
    /// The control is hidden before OkClick is raised, so a subscriber that sets Visible back to
    /// true keeps the popup shown.
    /// </summary>
    protected void ok_Click(object sender, EventArgs e)
    {
        ErrZone.Style["display"] = "none";
        this.Visible = false;

        if (OkClick != null)
            OkClick(pop.Attributes["value"], e);
    }
    protected override void OnInit(EventArgs e)
    {
        base.OnInit(e);
        if (ContentTemplate != null)
            ContentTemplate.InstantiateIn(pop);
    }
}
