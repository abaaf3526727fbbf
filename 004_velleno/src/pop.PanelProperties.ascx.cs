/*
 * Reusable popup panel. The host page supplies inner content through ContentTemplate and sets the
 * title, size and button texts through properties that pass straight to the child controls. The
 * template is built into Panel1 during OnInit. The cancel button hides the panel purely in the
 * browser, while the OK button posts back and raises OkClick for the host.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

public partial class usercontrols_pop : System.Web.UI.UserControl
{
    private ITemplate contentTemplate;

    /// <summary>
    /// TemplateInstance.Single lets the host page reach controls inside the template directly as
    /// page fields.
    /// </summary>
    [PersistenceMode(PersistenceMode.InnerProperty)]
    [TemplateInstance(TemplateInstance.Single)]
    public ITemplate ContentTemplate
    {
        get
        {
            return this.contentTemplate;
        }
        set
        {
            this.contentTemplate = value;
        }
    }

    public string Title
    {
        get 
        {
            return lTitle.Text;
        }
        set 
        {
            this.lTitle.Text = value;
        }
    }
    public Unit Widths
    {
        get
        {
            return this.Panel1.Width;
        }
        set
        {
            this.Panel1.Width = value;
        }
    }
    public Unit Height
    {
        get
        {
            return this.Panel1.Height;
        }
        set
        {
            this.Panel1.Height = value;
        }
    }
    public string CanelButtonText
    {
        get
        {
            return this.btnCanel.Text;
        }
        set
        {
            this.btnCanel.Text = value;
        }
    }
    public string OkButtonText
    {
        get
        {
            return this.btnOk.Text;
        }
        set
        {
            this.btnOk.Text = value;
        }
    }
    public bool ShowOkButton
    {
        get
        {
            return this.btnOk.Visible;
        }
        set
        {
            this.btnOk.Visible = value;
        }
    }

    protected override void OnInit(EventArgs e)
    {
        base.OnInit(e);
        // Runs in OnInit so the templated controls exist before view state and postback data are
        // loaded; with no template the panel stays empty.
        if (this.contentTemplate != null)
            this.contentTemplate.InstantiateIn(this.Panel1);
    }

    protected void Page_Load(object sender, EventArgs e)
    {
        // Returning false stops the postback, so cancelling never reaches the server and OkClick
        // is not raised.
        btnCanel.Attributes["onclick"] = "document.getElementById('" + Panel1.ClientID + "').style.display = 'none';return false";
    }

    public event EventHandler OkClick;
    protected virtual void OnOkClick()
    {
        if (this.OkClick != null)
            this.OkClick(this, new EventArgs());
    }

    protected void btnOk_Click(object sender, EventArgs e)
    {
        this.OnOkClick();
    }
}
