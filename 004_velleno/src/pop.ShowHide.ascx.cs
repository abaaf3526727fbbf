/*
 * Wraps a client-side popup in a user control: the title, body, cancel text, URL and size
 * properties write straight into the markup controls, and Show and Hide queue startup scripts that
 * call popWin on the client. When the ok or cancel button posts back, the control raises OkClick
 * or CanelClick to the host page and then queues the hide script. The content template is placed
 * into the body during OnInit.
 */
using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

public partial class UserControls_pop : System.Web.UI.UserControl
{
    public event EventHandler OkClick;
    public event EventHandler CanelClick;
    
    #region Properties
    
    public string CanelButtonText
    {
        get { return btnCanel.Value; }
        set { btnCanel.Value = value; }
    }
    
    public string ClientOkHandler
    {
        set { _OkHandler = value; }
    }
    private string _OkHandler = "";
    
    public string Title
    {
        get { return popTitle.InnerHtml; }
        set { popTitle.InnerHtml = value; }
    }
    
    public string Content
    {
        get { return popContent.InnerHtml; }
        set { popContent.InnerHtml = value; }
    }
    
    /// <summary>
    /// 弹框内容模板
    /// </summary>
    [PersistenceMode(PersistenceMode.InnerProperty)]
    [TemplateInstance(TemplateInstance.Single)]
    public ITemplate ContentTemplate { get; set; }
    
    public string ViewURL
    {
        get { return _ViewUrl; }
        set 
        { 
            _ViewUrl = value;
            // The value is kept in the field for the getter and also in ivUrl, so the page carries
            // it to the client.
            ivUrl.Value = value;
        }
    }
    private string _ViewUrl = "";
    
    /// <summary>
    /// 弹框宽度
    /// </summary>
    public int Width
    {
        set { divTop.Style.Value = "width:" + value + "px"; }
    }
    public int Height
    {
        set { divTop.Style.Value = "height:" + value + "px"; }
    }

    #endregion
    
    #region Events
    
    protected override void OnInit(EventArgs e)
    {
        base.OnInit(e);
        // Building the template in OnInit means its controls exist before the later page lifecycle
        // stages run, so they can take part in postback handling.
        if (ContentTemplate != null) ContentTemplate.InstantiateIn(popContent);
    }
    
    /// <summary>
    /// 保存前事件，如果你客户端做了验证的话这个事件没有作用，因为它是在ajax异步调用时触发的
    /// </summary>
    protected void save(object sender, EventArgs e)
    {
        if (OkClick != null) OkClick(sender, e);
        else _OkHandler = ""; 
        // The popup is hidden whether or not a handler is attached.
        Hide();
    }
    
    protected void canel(object sender, EventArgs e)
    {
        if (CanelClick != null) CanelClick(sender, e);
        Hide();
    }
    
    #endregion
    
    #region Methods
    
    public void Show()
    {
        // The fixed keys "show" and "hide" register each script at most once per response for this
        // control type, so repeated Show calls add only one popWin.show().
        ScriptManager.RegisterStartupScript(this, this.GetType(), "show", "popWin.show();", true);
    }
    
    public void Hide()
    {
        ScriptManager.RegisterStartupScript(this, this.GetType(), "hide", "popWin.hide()", true);
    }
    
    public bool ShowOkButton
    {
        set { btnOk.Visible = value; }
    }
    
    #endregion
}
