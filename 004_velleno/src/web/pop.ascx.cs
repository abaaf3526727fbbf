using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Web.UI.Adapters;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// The pop-up box (UserControls/pop.ascx): a head with the title, the close mark and a loading image, the body
    /// that holds the page's ContentTemplate, both in the update panel upPop, and below it the buttons OK (a postback
    /// that raises OkClick), Cancel, Help and an optional custom button. The browser shows and hides the box
    /// (ShowPop(id) and HideDialog(id) of js/comm.js; the box is rendered hidden); scripts that the page registers run when the box is rendered or updated.
    /// </summary>
    public partial class pop : System.Web.UI.UserControl
    {
        protected HtmlGenericControl popup;
        protected UpdatePanel upPop;
        protected HtmlGenericControl title;
        protected HtmlGenericControl close;
        protected UpdateProgress upgPop;
        protected HtmlGenericControl Body;
        protected HtmlGenericControl btnArea;
        protected Button btnOK;
        protected HtmlInputButton btnCanel;
        protected HtmlInputButton btnHelp;

        private ITemplate contentTemplate;
        private readonly List<string> scripts = new List<string>();

        /// <summary>
        /// InnerProperty plus Single instance let markup nest ContentTemplate and expose its
        /// controls as page fields.
        /// </summary>
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [TemplateInstance(TemplateInstance.Single)]
        public ITemplate ContentTemplate
        {
            get { return contentTemplate; }
            set { contentTemplate = value; }
        }

        public string Title
        {
            get { return ViewState["Title"] as string; }
            set { ViewState["Title"] = value; }
        }

        /// <summary>A message shown as the body of the box.</summary>
        public string Message
        {
            get { return Body.InnerHtml; }
            set { Body.InnerHtml = value; }
        }

        /// <summary>The width of the box in pixels.</summary>
        public int Width
        {
            get { return (int?)ViewState["Width"] ?? 0; }
            set { ViewState["Width"] = value; }
        }

        public bool ShowOkButton
        {
            get { return (bool?)ViewState["ShowOkButton"] ?? true; }
            set { ViewState["ShowOkButton"] = value; }
        }

        public bool ShowCanelButton
        {
            get { return (bool?)ViewState["ShowCanelButton"] ?? true; }
            set { ViewState["ShowCanelButton"] = value; }
        }

        public bool ShowCloseButton
        {
            get { return (bool?)ViewState["ShowCloseButton"] ?? true; }
            set { ViewState["ShowCloseButton"] = value; }
        }

        public string OkButtonText
        {
            get { return ViewState["OkButtonText"] as string; }
            set { ViewState["OkButtonText"] = value; }
        }

        public string CanelButtonText
        {
            get { return ViewState["CanelButtonText"] as string; }
            set { ViewState["CanelButtonText"] = value; }
        }

        /// <summary>The subject that the Help button opens (help.aspx?Subject=...); no subject hides the button.</summary>
        public string HelpSubject
        {
            get { return ViewState["HelpSubject"] as string; }
            set { ViewState["HelpSubject"] = value; }
        }

        /// <summary>Whether the box hides when OK is clicked (default true).</summary>
        public bool HideOnOkClientClick
        {
            get { return (bool?)ViewState["HideOnOkClientClick"] ?? true; }
            set { ViewState["HideOnOkClientClick"] = value; }
        }

        /// <summary>Script run in the browser when OK is clicked; returning false stops the postback.</summary>
        public string OnOkClientClick
        {
            get { return ViewState["OnOkClientClick"] as string; }
            set { ViewState["OnOkClientClick"] = value; }
        }

        /// <summary>Script run in the browser when the box is cancelled or closed.</summary>
        public string OnClientCanel
        {
            get { return ViewState["OnClientCanel"] as string; }
            set { ViewState["OnClientCanel"] = value; }
        }

        /// <summary>Script run in the browser each time the box is rendered or updated.</summary>
        public string OnClientUpdated
        {
            get { return ViewState["OnClientUpdated"] as string; }
            set { ViewState["OnClientUpdated"] = value; }
        }

        /// <summary>The text of an extra button beside OK (none when empty) and the script it runs.</summary>
        public string CustomButtonA_Text
        {
            get { return ViewState["CustomButtonA_Text"] as string; }
            set { ViewState["CustomButtonA_Text"] = value; }
        }

        public string CustomButtonA_OnClick
        {
            get { return ViewState["CustomButtonA_OnClick"] as string; }
            set { ViewState["CustomButtonA_OnClick"] = value; }
        }

        public event EventHandler OkClick;

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);

            // The template must be instantiated in OnInit, after base.OnInit, so controls such as
            // lIden exist before view state loads and before the page sets them; a null template
            // leaves the body empty.
            if (contentTemplate != null)
                contentTemplate.InstantiateIn(this.Body);
        }

        /// <summary>A postback from a panel inside the box's content redraws the whole box: Mono sends nothing for an inner
        /// panel whose outer one (upPop) is not redrawn. OK stands outside the content: its handler redraws the box itself.</summary>
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            ScriptManager sm = ScriptManager.GetCurrent(Page);
            if (sm != null && sm.IsInAsyncPostBack && (sm.AsyncPostBackSourceElementID ?? "").StartsWith(UniqueID + "$")
                && sm.AsyncPostBackSourceElementID != btnOK.UniqueID)
                upPop.Update();
        }

        protected void Ok_Click(object sender, EventArgs e)
        {
            if (OkClick != null) OkClick(this, e);
        }

        /// <summary>Runs the script in the browser when the box is rendered: in an asynchronous postback the box is redrawn
        /// to carry it (the scripts go out as the box's startup scripts, which a panel not redrawn doesn't send).</summary>
        public void RegisterScript(string script)
        {
            scripts.Add(script);
            upPop.Update();
        }

        /// <summary>Redraws the box in an asynchronous postback.</summary>
        public void Update()
        {
            upPop.Update();
        }

        public void Show()
        {
            RegisterScript("ShowPop('" + popup.ClientID + "',true);");
            Update();
        }

        public void Hide()
        {
            RegisterScript("HideDialog('" + popup.ClientID + "');");
            Update();
        }

        /// <summary>
        /// Before the panel renders (after the page's handlers ran): the settings given to the box go to its controls
        /// (the markup sets them before the controls exist), then the registered scripts with OnClientUpdated go out
        /// as startup scripts of the panel.
        /// </summary>
        protected void UpdatePanel_PreRender(object sender, EventArgs e)
        {
            string hide = "HideDialog('" + popup.ClientID + "');";
            if (Title != null) title.InnerHtml = Title;
            if (OkButtonText != null) btnOK.Text = OkButtonText;
            if (CanelButtonText != null) btnCanel.Value = CanelButtonText;
            btnOK.Visible = ShowOkButton;
            btnCanel.Visible = ShowCanelButton;
            close.Visible = ShowCloseButton;
            if (Width > 0) popup.Style["width"] = Width + "px";
            // the submit names 确定 as the postback's source (__EVENTTARGET, as __doPostBack does; table.aspx rebuilds its 筛选
            // box's conditions for it), keeping the argument a page's script put in __EVENTARGUMENT
            btnOK.OnClientClick = (OnOkClientClick ?? "") + (HideOnOkClientClick ? hide : "")
                + "if(this.form.__EVENTTARGET)this.form.__EVENTTARGET.value=this.name;";
            btnCanel.Attributes["onclick"] = hide + OnClientCanel;
            close.Attributes["onclick"] = hide + OnClientCanel;
            btnHelp.Visible = !string.IsNullOrEmpty(HelpSubject);
            if (btnHelp.Visible) btnHelp.Attributes["onclick"] = "toPopup('help.aspx?Subject=" + HttpUtility.UrlEncode(HelpSubject) + "');";
            if (!string.IsNullOrEmpty(CustomButtonA_Text))
            {
                var custom = new HtmlInputButton();
                custom.ID = "btnCustomA";
                custom.Value = CustomButtonA_Text;
                custom.Attributes["class"] = "btn";
                custom.Attributes["onclick"] = CustomButtonA_OnClick;
                btnArea.Controls.AddAt(btnArea.Controls.IndexOf(btnOK) + 1, custom);
            }
            if (!string.IsNullOrEmpty(OnClientUpdated)) scripts.Add(OnClientUpdated);
            // the buttons stand outside upPop: in a partial update OK's click script and whether it is shown go with the scripts
            if (ScriptManager.GetCurrent(Page) != null && ScriptManager.GetCurrent(Page).IsInAsyncPostBack)
                scripts.Insert(0, "(function(b){if(b){b.setAttribute('onclick'," + HttpUtility.JavaScriptStringEncode(btnOK.OnClientClick, true)
                    + ");b.style.display='" + (btnOK.Visible ? "" : "none") + "';}})($f('" + btnOK.ClientID + "'))");
            if (scripts.Count > 0)
                ScriptManager.RegisterStartupScript(upPop, typeof(pop), ClientID + "_scripts", string.Join(";", scripts), true); // each script may end without ";"
        }
    }
}
