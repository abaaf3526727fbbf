/*
 * Builds the server control tree for the info list page on top of velleno.web.infoList, which
 * supplies the handlers (BindList, ItemBound, SetTop, Del, ListPreRender) and the fields that each
 * builder here assigns. FrameworkInitialize drives it all by calling __BuildControlTree, which
 * adds the head and then form1. Each builder creates one control, stores it in its field, sets its
 * properties and attaches handlers, then calls the builders of its children in render order. The
 * list is a Repeater inside a conditional UpdatePanel whose item template is rebuilt for every row
 * and filled by Eval-based binding handlers, while a side area holds sorting, page size, filter
 * links and a search popup. Two static fields hold the string resource and the dependency list;
 * the first instance fills them and every later instance reuses them.
 */
namespace ASP {
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.IO;
    using System.Security.Permissions;
    using System.Web;
    using System.Web.Caching;
    using System.Web.Compilation;
    using System.Web.Configuration;
    using System.Web.Handlers;
    using System.Web.Hosting;
    using System.Web.Profile;
    using System.Web.SessionState;
    using System.Web.Security;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;
    using System.Web.UI.WebControls.WebParts;
    using AjaxControlToolkit;
    
    
    /// <summary>
    /// Handles requests for ~/infoList.aspx as an IHttpHandler. Fields that the base-class handlers
    /// read, such as sm, r, curPageIndex, filter, ddlSort and ddlPagesize, hold controls only after
    /// FrameworkInitialize has run the builders below, because each builder is the only place that
    /// assigns its field.
    /// </summary>
    public class infolist_aspx : velleno.web.infoList, IHttpHandler {
        
        /// <summary>
        /// Becomes true once the first instance has filled the two statics below. Constructors that
        /// see true skip that work, so every instance of this page type shares one resource object
        /// and one dependency list.
        /// </summary>
        private static bool @__initialized;
        
        /// <summary>
        /// String resource read once by ReadStringResource; FrameworkInitialize attaches it to each
        /// instance at offset 0 before building the control tree.
        /// </summary>
        private static object @__stringResource;
        
        /// <summary>
        /// Wrapped form of the four dependency paths, built once and added to each instance in
        /// FrameworkInitialize, so a change to any listed file invalidates the compiled page.
        /// </summary>
        private static object @__fileDependencies;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public infolist_aspx() {
            string[] dependencies;
            // Set on every instance, including those that skip the one-time block below, so each
            // request's page knows its own app-relative path.
            base.AppRelativeVirtualPath = "~/infoList.aspx";
            if ((global::ASP.infolist_aspx.@__initialized == false)) {
                global::ASP.infolist_aspx.@__stringResource = this.ReadStringResource();
                // Four entries: the page, its code file, and the pop.ascx user control with its
                // code file. The search popup s is built from that user control, so an edit to any
                // of the four makes the framework rebuild this page.
                dependencies = new string[4];
                dependencies[0] = "~/infoList.aspx";
                dependencies[1] = "~/infoList.aspx.cs";
                dependencies[2] = "~/UserControls/pop.ascx";
                dependencies[3] = "~/UserControls/pop.ascx.cs";
                // GetWrappedFileDependencies turns the plain path array into the object that
                // AddWrappedFileDependencies expects later; the raw array is not kept.
                global::ASP.infolist_aspx.@__fileDependencies = this.GetWrappedFileDependencies(dependencies);
                global::ASP.infolist_aspx.@__initialized = true;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTitle @__BuildControl__control3() {
            global::System.Web.UI.HtmlControls.HtmlTitle @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTitle();
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlMeta @__BuildControl__control4() {
            global::System.Web.UI.HtmlControls.HtmlMeta @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlMeta();
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("http-equiv", "X-UA-Compatible");
            @__ctrl.Content = "IE=7";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlHead @__BuildControl__control2() {
            global::System.Web.UI.HtmlControls.HtmlHead @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlHead();
            global::System.Web.UI.HtmlControls.HtmlTitle @__ctrl1 = this.@__BuildControl__control3();
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(@__ctrl1);
            global::System.Web.UI.HtmlControls.HtmlMeta @__ctrl2 = this.@__BuildControl__control4();
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(@__ctrl2);
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    <script src=\"js/comm.js\" type=\"text/ecmascript\"></script>\r\n    <script src=\"js" +
                        "/corner.js\" type=\"text/ecmascript\"></script>\r\n    <script src=\"js/infoList.js" +
                        "\" type=\"text/ecmascript\"></script>\r\n"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.ScriptReference @__BuildControl__control6() {
            global::System.Web.UI.ScriptReference @__ctrl;
            @__ctrl = new global::System.Web.UI.ScriptReference();
            // Name MicrosoftAjax.js together with a Path makes the ScriptManager serve the
            // framework's core Ajax library from ~/js/MsAjax.js instead of its built-in copy.
            // ScriptMode.Auto lets the deployment and compilation settings choose debug or release
            // behaviour.
            @__ctrl.Name = "MicrosoftAjax.js";
            @__ctrl.ScriptMode = System.Web.UI.ScriptMode.Auto;
            @__ctrl.Path = "~/js/MsAjax.js";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control5(System.Web.UI.ScriptReferenceCollection @__ctrl) {
            global::System.Web.UI.ScriptReference @__ctrl1 = this.@__BuildControl__control6();
            @__ctrl.Add(@__ctrl1);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.ScriptManager @__BuildControlsm() {
            global::System.Web.UI.ScriptManager @__ctrl;
            @__ctrl = new global::System.Web.UI.ScriptManager();
            // The field is assigned before the ID and the scripts are set, the same order every
            // builder here follows, so sm refers to this control from the moment it exists.
            this.sm = @__ctrl;
            @__ctrl.ID = "sm";
            this.@__BuildControl__control5(@__ctrl.Scripts);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlAnchor @__BuildControlhlMail() {
            global::System.Web.UI.HtmlControls.HtmlAnchor @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlAnchor();
            this.hlMail = @__ctrl;
            @__ctrl.HRef = "#";
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("onclick", "return toSend(\'mail\',\'\');");
            @__ctrl.ID = "hlMail";
            @__ctrl.Target = "_self";
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(new global::System.Web.UI.LiteralControl("发邮件"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlAnchor @__BuildControlhlSms() {
            global::System.Web.UI.HtmlControls.HtmlAnchor @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlAnchor();
            this.hlSms = @__ctrl;
            @__ctrl.HRef = "#";
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("onclick", "return toSend(\'sms\',\'\');");
            @__ctrl.ID = "hlSms";
            @__ctrl.Target = "_self";
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(new global::System.Web.UI.LiteralControl("发短信"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.HyperLink @__BuildControlhlMsg() {
            global::System.Web.UI.WebControls.HyperLink @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.HyperLink();
            this.hlMsg = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "hlMsg";
            @__ctrl.Text = "发消息";
            @__ctrl.NavigateUrl = "msg.aspx";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlnav() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.nav = @__ctrl;
            @__ctrl.ID = "nav";
            global::System.Web.UI.HtmlControls.HtmlAnchor @__ctrl1 = this.@__BuildControlhlMail();
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(@__ctrl1);
            global::System.Web.UI.HtmlControls.HtmlAnchor @__ctrl2 = this.@__BuildControlhlSms();
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(@__ctrl2);
            global::System.Web.UI.WebControls.HyperLink @__ctrl3 = this.@__BuildControlhlMsg();
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(@__ctrl3);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlpageTitle() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.pageTitle = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "pageTitle";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlEmptyPrompt() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.EmptyPrompt = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "EmptyPrompt";
            // Visible false keeps the div out of the HTML altogether, not just hidden by style.
            // Server code has to set EmptyPrompt.Visible to true for it to render, and client
            // script cannot find its ID until then.
            @__ctrl.Visible = false;
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlAnchor @__BuildControl__control9() {
            global::System.Web.UI.HtmlControls.HtmlAnchor @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlAnchor();
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "aTitle";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.DataBoundLiteralControl @__BuildControl__control10() {
            global::System.Web.UI.DataBoundLiteralControl @__ctrl;
            // DataBoundLiteralControl(2, 1) holds two fixed strings and one bound slot, rendered
            // as static 0, bound 0, static 1. Here that gives the opening summary div, the Summary
            // value, then the closing tag followed by the opening footer div that the closing
            // literal of the item template ends.
            @__ctrl = new global::System.Web.UI.DataBoundLiteralControl(2, 1);
            @__ctrl.TemplateControl = this;
            @__ctrl.SetStaticString(0, "\r\n                    <div class=\"summary\">");
            @__ctrl.SetStaticString(1, "</div>\r\n                    <div class=\"footer\">\r\n                        ");
            @__ctrl.DataBinding += new System.EventHandler(this.@__DataBind__control10);
            return @__ctrl;
        }
        
        /// <summary>
        /// Runs when the item's controls are data-bound. this.Eval resolves against the data item
        /// on top of the page's binding stack, which is the current row while the Repeater binds.
        /// Convert.ToString returns an empty string for null and for DBNull, so a missing Summary
        /// renders an empty summary div instead of failing.
        /// </summary>
        public void @__DataBind__control10(object sender, System.EventArgs e) {
            global::System.Web.UI.DataBoundLiteralControl @__ctrl;
            @__ctrl = ((global::System.Web.UI.DataBoundLiteralControl)(sender));
            global::System.Web.UI.WebControls.RepeaterItem Container;
            Container = ((global::System.Web.UI.WebControls.RepeaterItem)(@__ctrl.BindingContainer));
            // Fills slot 0, the only bound slot of this control; the text is written into the HTML
            // as returned by Eval.
            @__ctrl.SetDataBoundString(0, System.Convert.ToString(this.Eval("Summary"), global::System.Globalization.CultureInfo.CurrentCulture));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.DataBoundLiteralControl @__BuildControl__control12() {
            global::System.Web.UI.DataBoundLiteralControl @__ctrl;
            @__ctrl = new global::System.Web.UI.DataBoundLiteralControl(2, 1);
            @__ctrl.SetStaticString(0, "评论(");
            @__ctrl.SetStaticString(1, ")");
            @__ctrl.DataBinding += new System.EventHandler(this.@__DataBind__control12);
            return @__ctrl;
        }
        
        /// <summary>
        /// Same pattern as the Summary binder, reading CommentCount. Convert.ToString with
        /// CurrentCulture formats a numeric count with the request's culture.
        /// </summary>
        public void @__DataBind__control12(object sender, System.EventArgs e) {
            global::System.Web.UI.DataBoundLiteralControl @__ctrl;
            @__ctrl = ((global::System.Web.UI.DataBoundLiteralControl)(sender));
            global::System.Web.UI.WebControls.RepeaterItem Container;
            Container = ((global::System.Web.UI.WebControls.RepeaterItem)(@__ctrl.BindingContainer));
            @__ctrl.SetDataBoundString(0, System.Convert.ToString(this.Eval("CommentCount"), global::System.Globalization.CultureInfo.CurrentCulture));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControl__control11() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl();
            @__ctrl.TemplateControl = this;
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("class", "comment");
            @__ctrl.ID = "ment";
            global::System.Web.UI.DataBoundLiteralControl @__ctrl1 = this.@__BuildControl__control12();
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(@__ctrl1);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.DataBoundLiteralControl @__BuildControl__control13() {
            global::System.Web.UI.DataBoundLiteralControl @__ctrl;
            @__ctrl = new global::System.Web.UI.DataBoundLiteralControl(2, 1);
            @__ctrl.TemplateControl = this;
            @__ctrl.SetStaticString(0, "<span class=\"view\">浏览(");
            @__ctrl.SetStaticString(1, ")次</span>");
            @__ctrl.DataBinding += new System.EventHandler(this.@__DataBind__control13);
            return @__ctrl;
        }
        
        /// <summary>
        /// Same binding pattern as the two above, reading ClickTimes; a null or DBNull value
        /// renders as 浏览()次.
        /// </summary>
        public void @__DataBind__control13(object sender, System.EventArgs e) {
            global::System.Web.UI.DataBoundLiteralControl @__ctrl;
            @__ctrl = ((global::System.Web.UI.DataBoundLiteralControl)(sender));
            global::System.Web.UI.WebControls.RepeaterItem Container;
            Container = ((global::System.Web.UI.WebControls.RepeaterItem)(@__ctrl.BindingContainer));
            @__ctrl.SetDataBoundString(0, System.Convert.ToString(this.Eval("ClickTimes"), global::System.Globalization.CultureInfo.CurrentCulture));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControl__control14() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl();
            @__ctrl.TemplateControl = this;
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("class", "tag");
            @__ctrl.ID = "tag";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.DataBoundLiteralControl @__BuildControl__control15() {
            global::System.Web.UI.DataBoundLiteralControl @__ctrl;
            // (4, 3) means four fixed strings alternating with three bound slots: static 0,
            // author, static 1, real name, static 2, time, static 3. Slot 0 lands inside the rel
            // attribute of the author link, slot 1 becomes the link text, and slot 2 follows the 于
            // after the closing tag.
            @__ctrl = new global::System.Web.UI.DataBoundLiteralControl(4, 3);
            @__ctrl.TemplateControl = this;
            @__ctrl.SetStaticString(0, "<span class=\"author\"><a rel=\"");
            @__ctrl.SetStaticString(1, "\">");
            @__ctrl.SetStaticString(2, "</a>于 ");
            @__ctrl.SetStaticString(3, "</span>\r\n                        ");
            @__ctrl.DataBinding += new System.EventHandler(this.@__DataBind__control15);
            return @__ctrl;
        }
        
        /// <summary>
        /// Fills the three slots in index order. Author is read twice through Eval, once as raw
        /// text for the rel attribute and once for the visible name.
        /// </summary>
        public void @__DataBind__control15(object sender, System.EventArgs e) {
            global::System.Web.UI.DataBoundLiteralControl @__ctrl;
            @__ctrl = ((global::System.Web.UI.DataBoundLiteralControl)(sender));
            global::System.Web.UI.WebControls.RepeaterItem Container;
            Container = ((global::System.Web.UI.WebControls.RepeaterItem)(@__ctrl.BindingContainer));
            @__ctrl.SetDataBoundString(0, System.Convert.ToString(this.Eval("Author"), global::System.Globalization.CultureInfo.CurrentCulture));
            // The (string) cast succeeds for a string or null but throws InvalidCastException for
            // any other type, DBNull included. Only the name returned by
            // UserAndRole.getUserRealName is shown as the link text, and it passes through
            // Convert.ToString like every other slot.
            @__ctrl.SetDataBoundString(1, System.Convert.ToString(global::velleno.DAL.UserAndRole.getUserRealName(((string)(this.Eval("Author")))), global::System.Globalization.CultureInfo.CurrentCulture));
            global::System.Web.UI.DataBoundLiteralControl @__tmp2 = @__ctrl;
            int @__w2 = 2;
            // Unboxing cast: PublishTime must hold a DateTime in the row. A null or DBNull value
            // throws here instead of rendering empty text as the other slots do.
            System.DateTime @__tmp1 = ((System.DateTime)(this.Eval("PublishTime")));
            // The custom format M月d日 H:mm drops leading zeros from month, day and hour but keeps
            // two-digit minutes, so hour 9 and minute 5 render as 9:05. The outer Convert.ToString
            // only passes the already formatted string through.
            @__tmp2.SetDataBoundString(@__w2, System.Convert.ToString(@__tmp1.ToString("M月d日 H:mm"), global::System.Globalization.CultureInfo.CurrentCulture));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ImageButton @__BuildControl__control16() {
            global::System.Web.UI.WebControls.ImageButton @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ImageButton();
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "ibTop";
            @__ctrl.ImageUrl = "images/top.gif";
            @__ctrl.ImageAlign = System.Web.UI.WebControls.ImageAlign.AbsMiddle;
            @__ctrl.ToolTip = "置顶";
            // CSS class hide keeps the button out of view when the page loads; it only appears if
            // a style or client script changes that class.
            @__ctrl.CssClass = "hide";
            @__ctrl.Click += new System.Web.UI.ImageClickEventHandler(this.SetTop);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ImageButton @__BuildControl__control17() {
            global::System.Web.UI.WebControls.ImageButton @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ImageButton();
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "ibDel";
            @__ctrl.ImageUrl = "images/info_del.gif";
            @__ctrl.ImageAlign = System.Web.UI.WebControls.ImageAlign.AbsMiddle;
            // OnClientClick runs PreDel() first. If it returns false the postback is cancelled and
            // Del never runs; otherwise the click posts back and reaches Del.
            @__ctrl.OnClientClick = "return PreDel();";
            @__ctrl.CssClass = "hide";
            @__ctrl.ToolTip = "删除";
            // Del is the base-class handler; like SetTop it gets no row key from this builder.
            @__ctrl.Click += new System.Web.UI.ImageClickEventHandler(this.Del);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control8(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n                <div class=\"item\">\r\n                    "));
            global::System.Web.UI.HtmlControls.HtmlAnchor @__ctrl1 = this.@__BuildControl__control9();
            @__parser.AddParsedSubObject(@__ctrl1);
            global::System.Web.UI.DataBoundLiteralControl @__ctrl2 = this.@__BuildControl__control10();
            @__parser.AddParsedSubObject(@__ctrl2);
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl3 = this.@__BuildControl__control11();
            @__parser.AddParsedSubObject(@__ctrl3);
            global::System.Web.UI.DataBoundLiteralControl @__ctrl4 = this.@__BuildControl__control13();
            @__parser.AddParsedSubObject(@__ctrl4);
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl5 = this.@__BuildControl__control14();
            @__parser.AddParsedSubObject(@__ctrl5);
            global::System.Web.UI.DataBoundLiteralControl @__ctrl6 = this.@__BuildControl__control15();
            @__parser.AddParsedSubObject(@__ctrl6);
            global::System.Web.UI.WebControls.ImageButton @__ctrl7 = this.@__BuildControl__control16();
            @__parser.AddParsedSubObject(@__ctrl7);
            global::System.Web.UI.WebControls.ImageButton @__ctrl8 = this.@__BuildControl__control17();
            @__parser.AddParsedSubObject(@__ctrl8);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n                    </div>\r\n                </div>\r\n            "));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Repeater @__BuildControlr() {
            global::System.Web.UI.WebControls.Repeater @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Repeater();
            this.r = @__ctrl;
            @__ctrl.TemplateControl = this;
            // The item template wraps __BuildControl__control8, so every bound row gets fresh
            // instances of all the controls in it. ID values such as aTitle, ibTop and ibDel
            // repeat in each item and stay unique only under their RepeaterItem.
            @__ctrl.ItemTemplate = new System.Web.UI.CompiledTemplateBuilder(new BuildTemplateMethod(this.@__BuildControl__control8));
            @__ctrl.ID = "r";
            // ItemDataBound fires after an item's own DataBind, so when ItemBound runs, the
            // Summary, count and author slots of that item already hold their values.
            @__ctrl.ItemDataBound += new System.Web.UI.WebControls.RepeaterItemEventHandler(this.ItemBound);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlpager() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.pager = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "pager";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.HiddenField @__BuildControlcurPageIndex() {
            global::System.Web.UI.WebControls.HiddenField @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.HiddenField();
            this.curPageIndex = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "curPageIndex";
            // Starts at "0" and posts back with the form. Its value reaches the server on both
            // full and partial postbacks without relying on view state.
            @__ctrl.Value = "0";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.HiddenField @__BuildControlfilter() {
            global::System.Web.UI.WebControls.HiddenField @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.HiddenField();
            this.filter = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "filter";
            @__ctrl.Value = "";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlInputButton @__BuildControlbtnFilter() {
            global::System.Web.UI.HtmlControls.HtmlInputButton @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputButton();
            this.btnFilter = @__ctrl;
            @__ctrl.TemplateControl = this;
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("type", "button");
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("class", "hide");
            @__ctrl.ID = "btnFilter";
            // BindList is the same handler that both dropdowns call on SelectedIndexChanged, so a
            // click here, a sort change and a page-size change all go through one rebinding path.
            @__ctrl.ServerClick += new System.EventHandler(this.BindList);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control7(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n        "));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl1 = this.@__BuildControlpageTitle();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n        "));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2 = this.@__BuildControlEmptyPrompt();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n        "));
            global::System.Web.UI.WebControls.Repeater @__ctrl3 = this.@__BuildControlr();
            @__parser.AddParsedSubObject(@__ctrl3);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n        "));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl4 = this.@__BuildControlpager();
            @__parser.AddParsedSubObject(@__ctrl4);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n        "));
            global::System.Web.UI.WebControls.HiddenField @__ctrl5 = this.@__BuildControlcurPageIndex();
            @__parser.AddParsedSubObject(@__ctrl5);
            global::System.Web.UI.WebControls.HiddenField @__ctrl6 = this.@__BuildControlfilter();
            @__parser.AddParsedSubObject(@__ctrl6);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n        "));
            global::System.Web.UI.HtmlControls.HtmlInputButton @__ctrl7 = this.@__BuildControlbtnFilter();
            @__parser.AddParsedSubObject(@__ctrl7);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    "));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.UpdatePanel @__BuildControllistArea() {
            global::System.Web.UI.UpdatePanel @__ctrl;
            @__ctrl = new global::System.Web.UI.UpdatePanel();
            this.listArea = @__ctrl;
            @__ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(new BuildTemplateMethod(this.@__BuildControl__control7));
            @__ctrl.ID = "listArea";
            // ChildrenAsTriggers false with UpdateMode Conditional means a postback from a control
            // inside the panel, such as btnFilter, ibTop or ibDel, re-renders the panel only when
            // server code calls listArea.Update() or one of its Triggers fires. This builder adds
            // no triggers.
            @__ctrl.ChildrenAsTriggers = false;
            @__ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            // Block render mode wraps the panel's content in a div rather than a span.
            @__ctrl.RenderMode = System.Web.UI.UpdatePanelRenderMode.Block;
            // PreRender comes after postback events in the page life cycle, so ListPreRender runs
            // after BindList, SetTop or Del have been handled in the same request.
            @__ctrl.PreRender += new System.EventHandler(this.ListPreRender);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlAnchor @__BuildControlaPublish() {
            global::System.Web.UI.HtmlControls.HtmlAnchor @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlAnchor();
            this.aPublish = @__ctrl;
            @__ctrl.HRef = "infoEdit.aspx";
            @__ctrl.ID = "aPublish";
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(new global::System.Web.UI.LiteralControl("发布"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlAnchor @__BuildControlaPrivate() {
            global::System.Web.UI.HtmlControls.HtmlAnchor @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlAnchor();
            this.aPrivate = @__ctrl;
            @__ctrl.HRef = "infoEdit.aspx?privacy=1";
            @__ctrl.ID = "aPrivate";
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(new global::System.Web.UI.LiteralControl("私人记录"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control19() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "PublishTime";
            // PublishTime is the only option marked Selected, so it is the sort used until the
            // user picks another.
            @__ctrl.Selected = true;
            @__ctrl.Text = "发布时间";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control20() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "ClickTimes";
            @__ctrl.Text = "浏览次数";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control21() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "LastCommentTime";
            @__ctrl.Text = "评论时间";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control22() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "CommentCount";
            @__ctrl.Text = "评论数量";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control18(System.Web.UI.WebControls.ListItemCollection @__ctrl) {
            global::System.Web.UI.WebControls.ListItem @__ctrl1 = this.@__BuildControl__control19();
            @__ctrl.Add(@__ctrl1);
            global::System.Web.UI.WebControls.ListItem @__ctrl2 = this.@__BuildControl__control20();
            @__ctrl.Add(@__ctrl2);
            global::System.Web.UI.WebControls.ListItem @__ctrl3 = this.@__BuildControl__control21();
            @__ctrl.Add(@__ctrl3);
            global::System.Web.UI.WebControls.ListItem @__ctrl4 = this.@__BuildControl__control22();
            @__ctrl.Add(@__ctrl4);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.DropDownList @__BuildControlddlSort() {
            global::System.Web.UI.WebControls.DropDownList @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.DropDownList();
            this.ddlSort = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "ddlSort";
            @__ctrl.Width = new System.Web.UI.WebControls.Unit(72D, System.Web.UI.WebControls.UnitType.Pixel);
            // AutoPostBack makes each change submit the form at once, so the new sort reaches
            // BindList without a separate button.
            @__ctrl.AutoPostBack = true;
            this.@__BuildControl__control18(@__ctrl.Items);
            @__ctrl.SelectedIndexChanged += new System.EventHandler(this.BindList);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control24() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "1";
            @__ctrl.Text = "1";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control25() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "2";
            @__ctrl.Text = "2";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control26() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "3";
            @__ctrl.Text = "3";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control27() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "5";
            @__ctrl.Text = "5";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control28() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "10";
            @__ctrl.Text = "10";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control29() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "15";
            @__ctrl.Text = "15";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control30() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "20";
            // 20 is the only size marked Selected, so a first request lists 20 items per page; it
            // sits at index 6 of the thirteen options.
            @__ctrl.Selected = true;
            @__ctrl.Text = "20";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control31() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "30";
            @__ctrl.Text = "30";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control32() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "50";
            @__ctrl.Text = "50";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control33() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "100";
            @__ctrl.Text = "100";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control34() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "200";
            @__ctrl.Text = "200";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control35() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "300";
            @__ctrl.Text = "300";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control36() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "500";
            @__ctrl.Text = "500";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control23(System.Web.UI.WebControls.ListItemCollection @__ctrl) {
            global::System.Web.UI.WebControls.ListItem @__ctrl1 = this.@__BuildControl__control24();
            @__ctrl.Add(@__ctrl1);
            global::System.Web.UI.WebControls.ListItem @__ctrl2 = this.@__BuildControl__control25();
            @__ctrl.Add(@__ctrl2);
            global::System.Web.UI.WebControls.ListItem @__ctrl3 = this.@__BuildControl__control26();
            @__ctrl.Add(@__ctrl3);
            global::System.Web.UI.WebControls.ListItem @__ctrl4 = this.@__BuildControl__control27();
            @__ctrl.Add(@__ctrl4);
            global::System.Web.UI.WebControls.ListItem @__ctrl5 = this.@__BuildControl__control28();
            @__ctrl.Add(@__ctrl5);
            global::System.Web.UI.WebControls.ListItem @__ctrl6 = this.@__BuildControl__control29();
            @__ctrl.Add(@__ctrl6);
            global::System.Web.UI.WebControls.ListItem @__ctrl7 = this.@__BuildControl__control30();
            @__ctrl.Add(@__ctrl7);
            global::System.Web.UI.WebControls.ListItem @__ctrl8 = this.@__BuildControl__control31();
            @__ctrl.Add(@__ctrl8);
            global::System.Web.UI.WebControls.ListItem @__ctrl9 = this.@__BuildControl__control32();
            @__ctrl.Add(@__ctrl9);
            global::System.Web.UI.WebControls.ListItem @__ctrl10 = this.@__BuildControl__control33();
            @__ctrl.Add(@__ctrl10);
            global::System.Web.UI.WebControls.ListItem @__ctrl11 = this.@__BuildControl__control34();
            @__ctrl.Add(@__ctrl11);
            global::System.Web.UI.WebControls.ListItem @__ctrl12 = this.@__BuildControl__control35();
            @__ctrl.Add(@__ctrl12);
            global::System.Web.UI.WebControls.ListItem @__ctrl13 = this.@__BuildControl__control36();
            @__ctrl.Add(@__ctrl13);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.DropDownList @__BuildControlddlPagesize() {
            global::System.Web.UI.WebControls.DropDownList @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.DropDownList();
            this.ddlPagesize = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "ddlPagesize";
            @__ctrl.Width = new System.Web.UI.WebControls.Unit(72D, System.Web.UI.WebControls.UnitType.Pixel);
            // Posts back on every change and, like ddlSort, calls BindList, so both settings are
            // handled by the same rebind.
            @__ctrl.AutoPostBack = true;
            this.@__BuildControl__control23(@__ctrl.Items);
            @__ctrl.SelectedIndexChanged += new System.EventHandler(this.BindList);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlmy() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("li");
            this.my = @__ctrl;
            @__ctrl.ID = "my";
            @__ctrl.SetRenderMethodDelegate(new System.Web.UI.RenderMethod(this.@__Rendermy));
            return @__ctrl;
        }
        
        /// <summary>
        /// Runs while the page renders, so InfoType is read fresh on each request. The anchor's
        /// onclick returns doFilter('Own'), and the text is the fixed prefix followed by InfoType
        /// as-is.
        /// </summary>
        private void @__Rendermy(System.Web.UI.HtmlTextWriter __w, System.Web.UI.Control parameterContainer) {
            __w.Write("<a href=\"#\" onclick=\"return doFilter(\'Own\');\">我发布的");
            __w.Write(velleno.web.comm.Vars.InfoType);
            __w.Write("</a>");
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlprivacy() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("li");
            this.privacy = @__ctrl;
            @__ctrl.ID = "privacy";
            ((global::System.Web.UI.IParserAccessor)(@__ctrl)).AddParsedSubObject(new global::System.Web.UI.LiteralControl("<a href=\"#\" onclick=\"return doFilter(\'Private\');\">我的私人记录</a>"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlcommentBy() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("li");
            this.commentBy = @__ctrl;
            @__ctrl.ID = "commentBy";
            @__ctrl.SetRenderMethodDelegate(new System.Web.UI.RenderMethod(this.@__RendercommentBy));
            return @__ctrl;
        }
        
        private void @__RendercommentBy(System.Web.UI.HtmlTextWriter __w, System.Web.UI.Control parameterContainer) {
            __w.Write("<a href=\"#\" onclick=\"return doFilter(\'CommentBy\');\">我评论的");
            __w.Write(velleno.web.comm.Vars.InfoType);
            __w.Write("</a>");
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControltoday() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("li");
            this.today = @__ctrl;
            @__ctrl.ID = "today";
            @__ctrl.SetRenderMethodDelegate(new System.Web.UI.RenderMethod(this.@__Rendertoday));
            return @__ctrl;
        }
        
        private void @__Rendertoday(System.Web.UI.HtmlTextWriter __w, System.Web.UI.Control parameterContainer) {
            __w.Write("<a href=\"#\" onclick=\"return doFilter(\'Today\');\">今天发布的");
            __w.Write(velleno.web.comm.Vars.InfoType);
            __w.Write("</a>");
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlyesterday() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("li");
            this.yesterday = @__ctrl;
            @__ctrl.ID = "yesterday";
            @__ctrl.SetRenderMethodDelegate(new System.Web.UI.RenderMethod(this.@__Renderyesterday));
            return @__ctrl;
        }
        
        private void @__Renderyesterday(System.Web.UI.HtmlTextWriter __w, System.Web.UI.Control parameterContainer) {
            __w.Write("<a href=\"#\" onclick=\"return doFilter(\'Yesterday\');\">昨天发布的");
            __w.Write(velleno.web.comm.Vars.InfoType);
            __w.Write("</a>");
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControldivTags() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.divTags = @__ctrl;
            ((global::System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("class", "con");
            @__ctrl.ID = "divTags";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    "));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.TextBox @__BuildControltbKeyword() {
            global::System.Web.UI.WebControls.TextBox @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.TextBox();
            this.tbKeyword = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "tbKeyword";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control39() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "Title";
            @__ctrl.Selected = true;
            @__ctrl.Text = "标题";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control40() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "All";
            @__ctrl.Text = "全文";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control38(System.Web.UI.WebControls.ListItemCollection @__ctrl) {
            global::System.Web.UI.WebControls.ListItem @__ctrl1 = this.@__BuildControl__control39();
            @__ctrl.Add(@__ctrl1);
            global::System.Web.UI.WebControls.ListItem @__ctrl2 = this.@__BuildControl__control40();
            @__ctrl.Add(@__ctrl2);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.RadioButtonList @__BuildControlrblField() {
            global::System.Web.UI.WebControls.RadioButtonList @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.RadioButtonList();
            this.rblField = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "rblField";
            // Flow layout with horizontal direction renders the two radio buttons inline in spans
            // instead of a table, so they sit on one line below the keyword box.
            @__ctrl.RepeatLayout = System.Web.UI.WebControls.RepeatLayout.Flow;
            @__ctrl.RepeatDirection = System.Web.UI.WebControls.RepeatDirection.Horizontal;
            this.@__BuildControl__control38(@__ctrl.Items);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control42() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "Public";
            @__ctrl.Selected = true;
            @__ctrl.Text = "公开发布的";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ListItem @__BuildControl__control43() {
            global::System.Web.UI.WebControls.ListItem @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ListItem();
            @__ctrl.Value = "Private";
            @__ctrl.Text = "我的私人记录";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control41(System.Web.UI.WebControls.ListItemCollection @__ctrl) {
            global::System.Web.UI.WebControls.ListItem @__ctrl1 = this.@__BuildControl__control42();
            @__ctrl.Add(@__ctrl1);
            global::System.Web.UI.WebControls.ListItem @__ctrl2 = this.@__BuildControl__control43();
            @__ctrl.Add(@__ctrl2);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.RadioButtonList @__BuildControlrblRange() {
            global::System.Web.UI.WebControls.RadioButtonList @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.RadioButtonList();
            this.rblRange = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "rblRange";
            @__ctrl.RepeatLayout = System.Web.UI.WebControls.RepeatLayout.Flow;
            @__ctrl.RepeatDirection = System.Web.UI.WebControls.RepeatDirection.Horizontal;
            this.@__BuildControl__control41(@__ctrl.Items);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControldivRange() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.divRange = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "divRange";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("搜索范围："));
            global::System.Web.UI.WebControls.RadioButtonList @__ctrl1 = this.@__BuildControlrblRange();
            @__parser.AddParsedSubObject(@__ctrl1);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.RadioButton @__BuildControlrbNoLimit() {
            global::System.Web.UI.WebControls.RadioButton @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.RadioButton();
            this.rbNoLimit = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "rbNoLimit";
            // rbNoLimit and rbLimit share GroupName Time, so the browser lets only one of them be
            // checked; rbNoLimit starts checked.
            @__ctrl.GroupName = "Time";
            @__ctrl.Text = "不限";
            @__ctrl.Checked = true;
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.RadioButton @__BuildControlrbLimit() {
            global::System.Web.UI.WebControls.RadioButton @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.RadioButton();
            this.rbLimit = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "rbLimit";
            @__ctrl.GroupName = "Time";
            // Empty text: the two date boxes placed right after it serve as this option's label.
            @__ctrl.Text = "";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.TextBox @__BuildControltbTime1() {
            global::System.Web.UI.WebControls.TextBox @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.TextBox();
            this.tbTime1 = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "tbTime1";
            // tbTime1 and tbTime2 are the start and end boxes of the range, 115 and 114 pixels
            // wide. The date picker script loaded at the end of body works with them on the
            // client.
            @__ctrl.Width = new System.Web.UI.WebControls.Unit(115D, System.Web.UI.WebControls.UnitType.Pixel);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.TextBox @__BuildControltbTime2() {
            global::System.Web.UI.WebControls.TextBox @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.TextBox();
            this.tbTime2 = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "tbTime2";
            @__ctrl.Width = new System.Web.UI.WebControls.Unit(114D, System.Web.UI.WebControls.UnitType.Pixel);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control37(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n            　关键字："));
            global::System.Web.UI.WebControls.TextBox @__ctrl1 = this.@__BuildControltbKeyword();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("<br />\r\n            　　　　　"));
            global::System.Web.UI.WebControls.RadioButtonList @__ctrl2 = this.@__BuildControlrblField();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("<br />\r\n            "));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl3 = this.@__BuildControldivRange();
            @__parser.AddParsedSubObject(@__ctrl3);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n            发布时间："));
            global::System.Web.UI.WebControls.RadioButton @__ctrl4 = this.@__BuildControlrbNoLimit();
            @__parser.AddParsedSubObject(@__ctrl4);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("<br />\r\n            　　　　　"));
            global::System.Web.UI.WebControls.RadioButton @__ctrl5 = this.@__BuildControlrbLimit();
            @__parser.AddParsedSubObject(@__ctrl5);
            global::System.Web.UI.WebControls.TextBox @__ctrl6 = this.@__BuildControltbTime1();
            @__parser.AddParsedSubObject(@__ctrl6);
            // Literal separator between the start and end boxes of the time range.
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("～"));
            global::System.Web.UI.WebControls.TextBox @__ctrl7 = this.@__BuildControltbTime2();
            @__parser.AddParsedSubObject(@__ctrl7);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("<br /><br />\r\n        "));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private usercontrols_pop_ascx @__BuildControls() {
            usercontrols_pop_ascx @__ctrl;
            @__ctrl = new usercontrols_pop_ascx();
            this.s = @__ctrl;
            // The content template is assigned and InitializeAsUserControl is called with this
            // page as owner before the ID and the popup settings are applied. Any new property for
            // s goes after that call, following the same order.
            @__ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(new BuildTemplateMethod(this.@__BuildControl__control37));
            System.Web.UI.Page owner = ((System.Web.UI.Page)(this));
            @__ctrl.InitializeAsUserControl(owner);
            @__ctrl.ID = "s";
            @__ctrl.Title = "搜索";
            @__ctrl.Width = ((short)(360));
            // HideOnOkClientClick false leaves the popup open after OK is clicked.
            @__ctrl.HideOnOkClientClick = false;
            // OK runs doFilter('Search'), the same client function the side links call with the
            // keys Own, Private, CommentBy, Today and Yesterday.
            @__ctrl.OnOkClientClick = "return doFilter(\'Search\');";
            @__ctrl.OkButtonText = "搜索";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Image @__BuildControlloading() {
            global::System.Web.UI.WebControls.Image @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Image();
            this.loading = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "loading";
            @__ctrl.ImageUrl = "images/loading.gif";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::AjaxControlToolkit.AlwaysVisibleControlExtender @__BuildControlavce() {
            global::AjaxControlToolkit.AlwaysVisibleControlExtender @__ctrl;
            @__ctrl = new global::AjaxControlToolkit.AlwaysVisibleControlExtender();
            this.avce = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "avce";
            // The target is found by server ID, so loading has to stay in the same naming
            // container as avce; renaming either ID without the other breaks the extender.
            @__ctrl.TargetControlID = "loading";
            // Center and Middle keep the loading image fixed at the middle of the browser window
            // while the page scrolls.
            @__ctrl.HorizontalSide = global::AjaxControlToolkit.HorizontalSide.Center;
            @__ctrl.VerticalSide = global::AjaxControlToolkit.VerticalSide.Middle;
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlForm @__BuildControlform1() {
            global::System.Web.UI.HtmlControls.HtmlForm @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlForm();
            this.form1 = @__ctrl;
            @__ctrl.ID = "form1";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    "));
            // Added first inside the form, ahead of every control that needs it.
            global::System.Web.UI.ScriptManager @__ctrl1 = this.@__BuildControlsm();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    "));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2 = this.@__BuildControlnav();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    "));
            // The list panel comes right after nav and before the side area.
            global::System.Web.UI.UpdatePanel @__ctrl3 = this.@__BuildControllistArea();
            @__parser.AddParsedSubObject(@__ctrl3);
            // navArea and operBtns are plain literal HTML, not server controls, so they have no
            // fields and cannot be reached from server code.
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    <div id=\"navArea\">\r\n    <div class=\"con\" id=\"operBtns\">\r\n        "));
            global::System.Web.UI.HtmlControls.HtmlAnchor @__ctrl4 = this.@__BuildControlaPublish();
            @__parser.AddParsedSubObject(@__ctrl4);
            global::System.Web.UI.HtmlControls.HtmlAnchor @__ctrl5 = this.@__BuildControlaPrivate();
            @__parser.AddParsedSubObject(@__ctrl5);
            // The search link is literal HTML that only runs toSearch() on the client; unlike
            // aPublish it has no server field.
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("<a href=\"javascript:void(0);\" onclick=\"toSearch();\" id=\"aSearch\">搜索</a>\r\n    </div>\r\n    <div class=\"titleBlock\"><span class=\"sym\">☉</span>浏览设置</div>\r\n    <div class=\"con\">\r\n        <ul>\r\n            <li>排序方式："));
            global::System.Web.UI.WebControls.DropDownList @__ctrl6 = this.@__BuildControlddlSort();
            @__parser.AddParsedSubObject(@__ctrl6);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</li>\r\n            <li>每页数量："));
            global::System.Web.UI.WebControls.DropDownList @__ctrl7 = this.@__BuildControlddlPagesize();
            @__parser.AddParsedSubObject(@__ctrl7);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("</li>\r\n        </ul>\r\n    </div>\r\n    <div class=\"titleBlock\"><span class=\"sym" +
                        "\">☉</span>相关链接</div>\r\n    <div class=\"con\">\r\n        <ul>\r\n            "));
            // The four filter links and the privacy link share one ul; they render in the order
            // added here.
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl8 = this.@__BuildControlmy();
            @__parser.AddParsedSubObject(@__ctrl8);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n            "));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl9 = this.@__BuildControlprivacy();
            @__parser.AddParsedSubObject(@__ctrl9);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n            "));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl10 = this.@__BuildControlcommentBy();
            @__parser.AddParsedSubObject(@__ctrl10);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n            "));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl11 = this.@__BuildControltoday();
            @__parser.AddParsedSubObject(@__ctrl11);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n            "));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl12 = this.@__BuildControlyesterday();
            @__parser.AddParsedSubObject(@__ctrl12);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n        </ul>\r\n    </div>\r\n    <div class=\"titleBlock\"><span class=\"sym" +
                        "\">☉</span>标签</div>\r\n    "));
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl13 = this.@__BuildControldivTags();
            @__parser.AddParsedSubObject(@__ctrl13);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    </div>\r\n    \r\n    "));
            // The popup comes after the side area but still inside form1, so its OK button posts
            // back through the same form.
            global::ASP.usercontrols_pop_ascx @__ctrl14 = this.@__BuildControls();
            @__parser.AddParsedSubObject(@__ctrl14);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    \r\n    "));
            // Added before avce so the extender's target sits ahead of it in the control tree.
            global::System.Web.UI.WebControls.Image @__ctrl15 = this.@__BuildControlloading();
            @__parser.AddParsedSubObject(@__ctrl15);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    "));
            global::AjaxControlToolkit.AlwaysVisibleControlExtender @__ctrl16 = this.@__BuildControlavce();
            @__parser.AddParsedSubObject(@__ctrl16);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    "));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControlTree(global::ASP.infolist_aspx @__ctrl) {
            // Event validation is turned off before any child is added, so posted values and event
            // arguments are not checked against those registered while rendering.
            @__ctrl.EnableEventValidation = false;
            // InitializeCulture runs before any control is created, so the culture it sets is in
            // place for the binders' CurrentCulture formatting later in the request.
            this.InitializeCulture();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            // The doctype and the html element are literals rather than controls; the html element
            // carries the id infoList.
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n<!DOCTYPE html PUBLIC \"-//W3C//DTD XHTML 1.0 Transitional//EN\" \"http://www.w3" +
                        ".org/TR/xhtml1/DTD/xhtml1-transitional.dtd\">\r\n<html xmlns=\"http://www.w3.org/1" +
                        "999/xhtml\" id=\"infoList\">\r\n"));
            global::System.Web.UI.HtmlControls.HtmlHead @__ctrl1 = this.@__BuildControl__control2();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n<body>\r\n    "));
            // The whole form, and with it every field-backed control, is built by this single
            // call.
            global::System.Web.UI.HtmlControls.HtmlForm @__ctrl2 = this.@__BuildControlform1();
            @__parser.AddParsedSubObject(@__ctrl2);
            // The date picker script loads at the end of body, after the form, so tbTime1 and
            // tbTime2 are already in the document when it runs.
            @__parser.AddParsedSubObject(new global::System.Web.UI.LiteralControl("\r\n    <script src=\"js/datepicker/WdatePicker.js\" type=\"text/javascript\"></script>" +
                        "\r\n</body>\r\n</html>\r\n"));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            // Uses the static filled by the first constructor; offset 0 means the whole resource.
            base.SetStringResourcePointer(global::ASP.infolist_aspx.@__stringResource, 0);
            // Every field such as sm, r or ddlSort is assigned during this call, so none of them
            // can be used before it.
            this.@__BuildControlTree(this);
            // Adds the same dependency object to each instance.
            this.AddWrappedFileDependencies(global::ASP.infolist_aspx.@__fileDependencies);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override int GetTypeHashCode() {
            return 1035233287;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override void ProcessRequest(System.Web.HttpContext context) {
            base.ProcessRequest(context);
        }
    }
}
