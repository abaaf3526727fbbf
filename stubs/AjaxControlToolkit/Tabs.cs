// Stand-in for the AJAX Control Toolkit's TabContainer and TabPanel: plain HTML tabs. The container renders a row of
// tab headers and the panels below them, shows the active panel only, switches panels in the browser with a small
// script, and posts the active tab's index back in a hidden field (ActiveTabIndex survives postbacks).
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Globalization;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace AjaxControlToolkit
{
    /// <summary>
    /// Renders tabs as plain HTML. RenderContents picks the active index, falling back to the first
    /// visible panel when the stored one is out of range or hidden, then sets each TabPanel's
    /// Active and Index before rendering it, so each panel's data-index and display:none come from
    /// the container. In the browser, actSelectTab matches data-index to switch panels and writes
    /// the index into a hidden input named by UniqueID, which LoadPostData reads back into
    /// ViewState on the next postback.
    /// </summary>
    [ParseChildren(false), PersistChildren(true)]
    public class TabContainer : WebControl, IPostBackDataHandler
    {
        private const string Script =
            "function actSelectTab(id,i){var c=document.getElementById(id);if(!c)return;" +
            "var h=c.children[0].children,b=c.children[1].children,k;" +
            "for(k=0;k<h.length;k++){var on=h[k].getAttribute('data-index')==i;h[k].className=on?'act-tab act-tab-active':'act-tab';" +
            "h[k].style.background=on?'#fff':'#eee';}" +
            "for(k=0;k<b.length;k++)b[k].style.display=b[k].getAttribute('data-index')==i?'':'none';" +
            "document.getElementById(id+'_ActiveTabIndex').value=i;}";

        public TabContainer() : base(HtmlTextWriterTag.Div)
        {
        }

        /// <summary>The tab panels, in the order of the markup.</summary>
        public IList<TabPanel> Tabs
        {
            get
            {
                var tabs = new List<TabPanel>();
                foreach (Control c in Controls)
                    if (c is TabPanel tab) tabs.Add(tab);
                return tabs;
            }
        }

        public int ActiveTabIndex
        {
            get { return (int?)ViewState["ActiveTabIndex"] ?? 0; }
            set { ViewState["ActiveTabIndex"] = value; }
        }

        public TabPanel ActiveTab
        {
            get
            {
                IList<TabPanel> tabs = Tabs;
                int i = ActiveTabIndex;
                return i >= 0 && i < tabs.Count ? tabs[i] : null;
            }
        }

        /// <summary>Only the tab panels are kept; the whitespace between them in the markup is dropped.</summary>
        protected override void AddParsedSubObject(object obj)
        {
            if (obj is TabPanel) base.AddParsedSubObject(obj);
            else if (!(obj is LiteralControl literal && string.IsNullOrWhiteSpace(literal.Text)))
                throw new HttpException("A TabContainer holds TabPanel controls only.");
        }

        bool IPostBackDataHandler.LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            if (int.TryParse(postCollection[postDataKey], NumberStyles.Integer, CultureInfo.InvariantCulture, out int index))
                ActiveTabIndex = index;
            // Unlike the toolkit's TabContainer, which raises ActiveTabChanged when the posted tab
            // differs, this stub always returns false and leaves RaisePostDataChangedEvent empty,
            // so no change event is ever raised.
            return false;
        }

        void IPostBackDataHandler.RaisePostDataChangedEvent()
        {
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            Page?.ClientScript.RegisterClientScriptBlock(typeof(TabContainer), "actSelectTab", Script, true);
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            if (string.IsNullOrEmpty(CssClass)) writer.AddAttribute(HtmlTextWriterAttribute.Class, "act-tabs");
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            IList<TabPanel> tabs = Tabs;
            int active = ActiveTabIndex;
            // A hidden panel cannot be active: the first visible one is shown instead.
            if (active < 0 || active >= tabs.Count || !tabs[active].Visible)
                active = tabs.IndexOf(((List<TabPanel>)tabs).Find(t => t.Visible));

            writer.AddAttribute(HtmlTextWriterAttribute.Class, "act-tab-header");
            writer.AddStyleAttribute(HtmlTextWriterStyle.BorderWidth, "0 0 1px 0");
            writer.AddStyleAttribute(HtmlTextWriterStyle.BorderStyle, "solid");
            writer.AddStyleAttribute(HtmlTextWriterStyle.BorderColor, "#999");
            writer.RenderBeginTag(HtmlTextWriterTag.Div);
            for (int i = 0; i < tabs.Count; i++)
            {
                if (!tabs[i].Visible) continue;
                string index = i.ToString(CultureInfo.InvariantCulture);
                writer.AddAttribute(HtmlTextWriterAttribute.Class, i == active ? "act-tab act-tab-active" : "act-tab");
                writer.AddAttribute("data-index", index);
                writer.AddAttribute(HtmlTextWriterAttribute.Onclick, "actSelectTab('" + ClientID + "'," + index + ")");
                writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "inline-block");
                writer.AddStyleAttribute(HtmlTextWriterStyle.Padding, "3px 10px");
                writer.AddStyleAttribute(HtmlTextWriterStyle.Cursor, "pointer");
                writer.AddStyleAttribute("border", "1px solid #999");
                writer.AddStyleAttribute(HtmlTextWriterStyle.MarginBottom, "-1px");
                writer.AddStyleAttribute(HtmlTextWriterStyle.BackgroundColor, i == active ? "#fff" : "#eee");
                writer.RenderBeginTag(HtmlTextWriterTag.Span);
                writer.WriteEncodedText(tabs[i].HeaderText ?? "");
                writer.RenderEndTag();
            }
            writer.RenderEndTag();

            writer.AddAttribute(HtmlTextWriterAttribute.Class, "act-tab-body");
            writer.RenderBeginTag(HtmlTextWriterTag.Div);
            for (int i = 0; i < tabs.Count; i++)
            {
                tabs[i].Active = i == active;
                tabs[i].Index = i;
                tabs[i].RenderControl(writer);
            }
            writer.RenderEndTag();

            writer.AddAttribute(HtmlTextWriterAttribute.Type, "hidden");
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID + "_ActiveTabIndex");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, active.ToString(CultureInfo.InvariantCulture));
            writer.RenderBeginTag(HtmlTextWriterTag.Input);
            writer.RenderEndTag();
        }
    }

    [ParseChildren(true), PersistChildren(false)]
    public class TabPanel : WebControl
    {
        private ITemplate contentTemplate;

        public TabPanel() : base(HtmlTextWriterTag.Div)
        {
        }

        public string HeaderText
        {
            get { return (string)ViewState["HeaderText"] ?? ""; }
            set { ViewState["HeaderText"] = value; }
        }

        /// <summary>The panel's content; its controls are the page's own fields (one instance).</summary>
        [Browsable(false), PersistenceMode(PersistenceMode.InnerProperty), TemplateInstance(TemplateInstance.Single)]
        public ITemplate ContentTemplate
        {
            get { return contentTemplate; }
            set
            {
                if (contentTemplate != null) throw new InvalidOperationException("The content template is set once.");
                contentTemplate = value;
                value?.InstantiateIn(this);
            }
        }

        internal bool Active { get; set; }

        internal int Index { get; set; }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            writer.AddAttribute("data-index", Index.ToString(CultureInfo.InvariantCulture));
            if (string.IsNullOrEmpty(CssClass)) writer.AddAttribute(HtmlTextWriterAttribute.Class, "act-tab-panel");
            writer.AddStyleAttribute(HtmlTextWriterStyle.Padding, "6px");
            if (!Active) writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
        }
    }
}
