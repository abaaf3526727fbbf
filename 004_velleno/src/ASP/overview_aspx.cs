/*
 * Builds and serves the overView.aspx page as a tree of server controls. The constructor runs
 * one-time static setup: it reads a string resource and wraps a list of file dependencies.
 * FrameworkInitialize then points the page at that resource and calls __BuildControlTree, which
 * builds the head and form1. Each __BuildControl* method creates one control, stores it in a field
 * inherited from velleno.web.OverView, sets its properties, attaches handlers declared on that
 * base, and appends children in markup order through IParserAccessor.AddParsedSubObject. The
 * contents of upPager, upEditor, fmt and upgPager are passed as CompiledTemplateBuilder delegates,
 * so their builders run only when each control instantiates its template.
 */
#pragma warning disable 1591

namespace ASP
{
    using AjaxControlToolkit;
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Resources;
    using System.Web;
    using System.Web.Caching;
    using System.Web.Compilation;
    using System.Web.Configuration;
    using System.Web.Profile;
    using System.Web.Security;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;
    using System.Web.UI.WebControls.WebParts;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using velleno.Common;
    using velleno.DAL;
    using velleno.BLL;
    using velleno.Model;
    using CKFinder;
    using velleno.web;
    
    
    /// <summary>
    /// The page type ASP.NET instantiates for each request to ~/overView.aspx. Its behaviour comes
    /// from velleno.web.OverView. That base class declares every control field assigned below (sm,
    /// up, btnFirst, ddlPager, fmt and so on) and every event handler wired below, because this
    /// class is not partial and declares none of them itself. Implementing IHttpHandler lets the
    /// runtime hand requests straight to ProcessRequest.
    /// </summary>
    public class overview_aspx : velleno.web.OverView, System.Web.IHttpHandler
    {
        
        /// <summary>
        /// A static flag shared by every instance of this page type in the application domain. It
        /// stays false until the constructor has filled both __stringResource and
        /// __fileDependencies, so later instances skip that setup and reuse the two static values.
        /// </summary>
        private static bool __initialized;
        
        /// <summary>
        /// Holds the object returned by ReadStringResource. FrameworkInitialize passes it to
        /// SetStringResourcePointer on every instance, and the CreateResourceBasedLiteralControl
        /// calls in the head and editor builders take their literal markup from it by offset and
        /// length.
        /// </summary>
        private static object __stringResource;

        /// <summary>
        /// The wrapped form of the four dependency paths built in the constructor.
        /// FrameworkInitialize adds it to each page instance with AddWrappedFileDependencies, so
        /// all instances share one list instead of rebuilding it per request.
        /// </summary>
        private static object __fileDependencies;

        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public overview_aspx()
        {
            // Only used inside the one-time branch below; on later constructions it is declared
            // but never assigned.
            string[] dependencies;
            // Set on every instance, outside the one-time branch, because it is per-instance state
            // that relative paths and the rest of the page lifecycle resolve against, not a shared
            // static.
            this.AppRelativeVirtualPath = "~/overView.aspx";
            // This branch runs on first construction and again on any later construction while the
            // flag is still false, for example if ReadStringResource or GetWrappedFileDependencies
            // threw on an earlier attempt before the flag was set.
            if ((ASP.overview_aspx.__initialized == false))
            {
                // Must run before any instance reaches FrameworkInitialize, since the head builder
                // reads literal markup out of this resource at offsets 7926 and 8295.
                ASP.overview_aspx.__stringResource = this.ReadStringResource();
                // The array length must match the number of entries filled below. Adding a fifth
                // path without growing it to 5 throws IndexOutOfRangeException on the first
                // request.
                dependencies = new string[4];
                // Lists the page markup, its code-behind, and the pop user control with its
                // code-behind. The pop control is included because fmt is built from
                // ASP.usercontrols_pop_ascx further down.
                dependencies[0] = "~/overView.aspx";
                dependencies[1] = "~/OverView.aspx.cs";
                dependencies[2] = "~/UserControls/pop.ascx";
                dependencies[3] = "~/UserControls/pop.ascx.cs";
                // Converts the app-relative paths into the wrapped form that
                // AddWrappedFileDependencies accepts, once, so each request only adds the
                // ready-made list.
                ASP.overview_aspx.__fileDependencies = this.GetWrappedFileDependencies(dependencies);
                // Set last, after both statics hold values. Any instance that sees true can
                // therefore rely on __stringResource and __fileDependencies being non-null.
                ASP.overview_aspx.__initialized = true;
            }
        }
        
        /// <summary>
        /// Creates the page's &lt;title&gt; element as a server control. No text is assigned here,
        /// so any title text must be set on it at run time, for example through Page.Title.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTitle __BuildControl__control3()
        {
            // The title is a plain HtmlTitle with no ID, so it is not stored in any field and is
            // reached only through the head's Controls collection or Page.Title.
            System.Web.UI.HtmlControls.HtmlTitle __ctrl;
            
            #line 1 "usercontrols/config.aspx"
            __ctrl = new System.Web.UI.HtmlControls.HtmlTitle();
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the server-side &lt;head&gt;. Its children are, in order, the title from
        /// __BuildControl__control3 and then a block of literal markup taken from the string
        /// resource.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlHead __BuildControl__control2()
        {
            System.Web.UI.HtmlControls.HtmlHead __ctrl;
            
            #line 1 "usercontrols/config.aspx"
            // The "head" argument is the tag name the HtmlHead renders. Having a server-side head
            // lets Page.Header, Page.Title and theme stylesheets work for this page.
            __ctrl = new System.Web.UI.HtmlControls.HtmlHead("head");
            
            #line default
            #line hidden
            System.Web.UI.HtmlControls.HtmlTitle __ctrl1;
            
            #line 2 "usercontrols/config.aspx"
            // Built before the literal so that the <title> is the first child of <head>, ahead of
            // the resource-based markup added on the next lines.
            __ctrl1 = this.__BuildControl__control3();
            
            #line default
            #line hidden
            // AddParsedSubObject appends each object to the head's child controls in call order,
            // and that order is the render order.
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(__ctrl1);
            // Takes 369 characters starting at offset 7926 of the page's string resource. The
            // final true marks that slice as ASCII-only. The slice is read through the pointer
            // FrameworkInitialize set, so this call fails if SetStringResourcePointer has not run
            // first.
            __parser.AddParsedSubObject(this.CreateResourceBasedLiteralControl(7926, 369, true));
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the single ScriptReference that the ScriptManager sm loads.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.ScriptReference __BuildControl__control5()
        {
            System.Web.UI.ScriptReference __ctrl;

            #line 19 "OverView.aspx"
            __ctrl = new System.Web.UI.ScriptReference();
            
            #line default
            #line hidden
            
            #line 19 "OverView.aspx"
            // Naming the reference "MicrosoftAjax.js" and also giving it a Path makes
            // ScriptManager serve the core ASP.NET AJAX client library from the local file
            // ~/js/MsAjax.js instead of its embedded resource. That file must therefore hold a
            // compatible copy of the library.
            __ctrl.Name = "MicrosoftAjax.js";
            
            #line default
            #line hidden
            
            #line 19 "OverView.aspx"
            // Auto lets ScriptManager choose debug or release script according to the application
            // and page debug settings.
            __ctrl.ScriptMode = System.Web.UI.ScriptMode.Auto;
            
            #line default
            #line hidden
            
            #line 19 "OverView.aspx"
            __ctrl.Path = "~/js/MsAjax.js";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Fills the ScriptManager's Scripts collection with the one reference above. The
        /// collection belongs to sm, so this method adds to it rather than returning anything.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control4(System.Web.UI.ScriptReferenceCollection __ctrl)
        {

            #line 19 "OverView.aspx"
            System.Web.UI.ScriptReference __ctrl1;

            #line default
            #line hidden
            
            #line 19 "OverView.aspx"
            __ctrl1 = this.__BuildControl__control5();
            
            #line default
            #line hidden
            
            #line 19 "OverView.aspx"
            __ctrl.Add(__ctrl1);
            
            #line default
            #line hidden
        }
        
        /// <summary>
        /// Builds the ScriptManager that every UpdatePanel, UpdateProgress and Ajax Control Toolkit
        /// extender on this page depends on. form1 adds it as its first child, ahead of all of
        /// those controls.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.ScriptManager __BuildControlsm()
        {
            System.Web.UI.ScriptManager __ctrl;
            
            #line 19 "OverView.aspx"
            __ctrl = new System.Web.UI.ScriptManager();
            
            #line default
            #line hidden
            
            #line 19 "OverView.aspx"
            // Stored in the inherited sm field so code-behind can reach the manager directly, for
            // example to check whether a request is an async postback.
            this.sm = __ctrl;
            
            #line default
            #line hidden
            
            #line 19 "OverView.aspx"
            __ctrl.ID = "sm";
            
            #line default
            #line hidden
            
            #line 19 "OverView.aspx"
            // The script references are added while the control is being built, before it joins
            // the page, so they are in place when the manager registers scripts during PreRender.
            this.__BuildControl__control4(__ctrl.Scripts);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds a hidden input whose value travels with each postback. Server code can read and
        /// set it through the curTempletId field.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.HiddenField __BuildControlcurTempletId()
        {
            System.Web.UI.WebControls.HiddenField __ctrl;
            
            #line 20 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.HiddenField();
            
            #line default
            #line hidden
            
            #line 20 "OverView.aspx"
            this.curTempletId = __ctrl;
            
            #line default
            #line hidden
            
            #line 20 "OverView.aspx"
            __ctrl.ID = "curTempletId";
            
            #line default
            #line hidden
            
            #line 20 "OverView.aspx"
            // Starts empty on the first request. After that the posted value replaces it, so code
            // that reads it must handle both the initial and the posted state.
            __ctrl.Value = "";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the UpdatePanel "up". No content template or child controls are assigned in this
        /// builder, so whatever it shows comes from code run later on this page, such as the
        /// ListPreRender handler attached below.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.UpdatePanel __BuildControlup()
        {
            System.Web.UI.UpdatePanel __ctrl;
            
            #line 21 "OverView.aspx"
            __ctrl = new System.Web.UI.UpdatePanel();
            
            #line default
            #line hidden
            
            #line 21 "OverView.aspx"
            this.up = __ctrl;
            
            #line default
            #line hidden
            
            #line 21 "OverView.aspx"
            __ctrl.ID = "up";
            
            #line default
            #line hidden
            
            #line 21 "OverView.aspx"
            // Conditional means an async postback refreshes this panel only when one of its
            // triggers fires or server code calls Update() on it, not on every partial postback.
            __ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            
            #line default
            #line hidden
            
            #line 21 "OverView.aspx"
            // Inline makes the panel render as a <span> rather than a <div>. That affects which
            // HTML may legally be placed inside it and how it lays out.
            __ctrl.RenderMode = System.Web.UI.UpdatePanelRenderMode.Inline;
            
            #line default
            #line hidden
            
            #line 21 "OverView.aspx"
            // ListPreRender runs during this panel's PreRender, which is after postback events
            // such as ToPage or PageSizeChanged have been handled. The handler therefore sees the
            // page and page-size choices already applied.
            __ctrl.PreRender += new System.EventHandler(this.ListPreRender);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the "first page" image button of the pager. The other three pager buttons are
        /// built the same way and differ only in ID, tooltip, image and access key.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ImageButton __BuildControlbtnFirst()
        {
            System.Web.UI.WebControls.ImageButton __ctrl;
            
            #line 22 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ImageButton();
            
            #line default
            #line hidden
            
            #line 22 "OverView.aspx"
            this.btnFirst = __ctrl;
            
            #line default
            #line hidden
            
            #line 22 "OverView.aspx"
            // Applies the page's stylesheet theme skin first. Every property assigned after this
            // line overrides the skin's value for the same property.
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 22 "OverView.aspx"
            __ctrl.ID = "btnFirst";
            
            #line default
            #line hidden
            
            #line 22 "OverView.aspx"
            __ctrl.ImageAlign = System.Web.UI.WebControls.ImageAlign.AbsMiddle;
            
            #line default
            #line hidden
            
            #line 22 "OverView.aspx"
            // The tooltip text names Home as the keyboard shortcut. The "\r" puts the shortcut
            // text on a second tooltip line in browsers that honour it.
            __ctrl.ToolTip = "第一页\r快捷键：Home";
            
            #line default
            #line hidden
            
            #line 22 "OverView.aspx"
            __ctrl.ImageUrl = "~/images/page_first.gif";
            
            #line default
            #line hidden
            
            #line 22 "OverView.aspx"
            // Sets the HTML accesskey attribute to F. This is separate from the Home key named in
            // the tooltip, which nothing in this method binds.
            __ctrl.AccessKey = "F";
            
            #line default
            #line hidden
            
            #line 22 "OverView.aspx"
            // All four pager buttons, and ddlPager, share ToPage. The sender argument is the only
            // thing that tells the handler which control fired. Because the same method also binds
            // to EventHandler on ddlPager, ToPage must accept (object, EventArgs), which an
            // ImageClickEventHandler accepts through delegate contravariance.
            __ctrl.Click += new System.Web.UI.ImageClickEventHandler(this.ToPage);
            
            #line default
            #line hidden
            
            #line 22 "OverView.aspx"
            // SetImageUrl is shared the same way on PreRender, so the image each button shows can
            // be changed per request, for example by page position, after the ImageUrl set above.
            __ctrl.PreRender += new System.EventHandler(this.SetImageUrl);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the "previous page" button. Its tooltip names the left arrow and PageUp keys, and
        /// its accesskey is P.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ImageButton __BuildControlbtnPrevious()
        {
            System.Web.UI.WebControls.ImageButton __ctrl;
            
            #line 23 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ImageButton();
            
            #line default
            #line hidden
            
            #line 23 "OverView.aspx"
            this.btnPrevious = __ctrl;
            
            #line default
            #line hidden
            
            #line 23 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 23 "OverView.aspx"
            __ctrl.ID = "btnPrevious";
            
            #line default
            #line hidden
            
            #line 23 "OverView.aspx"
            __ctrl.ImageAlign = System.Web.UI.WebControls.ImageAlign.AbsMiddle;
            
            #line default
            #line hidden
            
            #line 23 "OverView.aspx"
            __ctrl.ToolTip = "上一页\r快捷键：←或PageUp";
            
            #line default
            #line hidden
            
            #line 23 "OverView.aspx"
            __ctrl.ImageUrl = "~/images/page_up.gif";
            
            #line default
            #line hidden
            
            #line 23 "OverView.aspx"
            __ctrl.AccessKey = "P";
            
            #line default
            #line hidden
            
            #line 23 "OverView.aspx"
            __ctrl.Click += new System.Web.UI.ImageClickEventHandler(this.ToPage);
            
            #line default
            #line hidden
            
            #line 23 "OverView.aspx"
            __ctrl.PreRender += new System.EventHandler(this.SetImageUrl);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the label placed between Previous and Next. No text is set here; the code-behind
        /// fills it through the lblCount field.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.Label __BuildControllblCount()
        {
            System.Web.UI.WebControls.Label __ctrl;
            
            #line 24 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.Label();
            
            #line default
            #line hidden
            
            #line 24 "OverView.aspx"
            this.lblCount = __ctrl;
            
            #line default
            #line hidden
            
            #line 24 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 24 "OverView.aspx"
            __ctrl.ID = "lblCount";
            
            #line default
            #line hidden
            
            #line 24 "OverView.aspx"
            __ctrl.CssClass = "count";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the "next page" button. Its tooltip names the right arrow and PageDown keys, and
        /// its accesskey is N.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ImageButton __BuildControlbtnNext()
        {
            System.Web.UI.WebControls.ImageButton __ctrl;
            
            #line 25 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ImageButton();
            
            #line default
            #line hidden
            
            #line 25 "OverView.aspx"
            this.btnNext = __ctrl;
            
            #line default
            #line hidden
            
            #line 25 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 25 "OverView.aspx"
            __ctrl.ID = "btnNext";
            
            #line default
            #line hidden
            
            #line 25 "OverView.aspx"
            __ctrl.ImageAlign = System.Web.UI.WebControls.ImageAlign.AbsMiddle;
            
            #line default
            #line hidden
            
            #line 25 "OverView.aspx"
            __ctrl.ToolTip = "下一页\r快捷键：→或PageDown";
            
            #line default
            #line hidden
            
            #line 25 "OverView.aspx"
            __ctrl.ImageUrl = "~/images/page_down.gif";
            
            #line default
            #line hidden
            
            #line 25 "OverView.aspx"
            __ctrl.AccessKey = "N";
            
            #line default
            #line hidden
            
            #line 25 "OverView.aspx"
            __ctrl.Click += new System.Web.UI.ImageClickEventHandler(this.ToPage);
            
            #line default
            #line hidden
            
            #line 25 "OverView.aspx"
            __ctrl.PreRender += new System.EventHandler(this.SetImageUrl);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the "last page" button. Its tooltip names the End key, and its accesskey is L.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ImageButton __BuildControlbtnLast()
        {
            System.Web.UI.WebControls.ImageButton __ctrl;
            
            #line 26 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ImageButton();
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            this.btnLast = __ctrl;
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl.ID = "btnLast";
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl.ImageAlign = System.Web.UI.WebControls.ImageAlign.AbsMiddle;
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl.ToolTip = "最后一页\r快捷键：End";
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl.ImageUrl = "~/images/page_last.gif";
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl.AccessKey = "L";
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl.Click += new System.Web.UI.ImageClickEventHandler(this.ToPage);
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl.PreRender += new System.EventHandler(this.SetImageUrl);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the left cell of the pager row. It holds the literal "翻页：" label followed, in
        /// order, by First, Previous, the count label, Next and Last.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTableCell __BuildControl__control10()
        {
            System.Web.UI.HtmlControls.HtmlTableCell __ctrl;
            
            #line 27 "OverView.aspx"
            __ctrl = new System.Web.UI.HtmlControls.HtmlTableCell("td");
            
            #line default
            #line hidden

            #line 27 "OverView.aspx"
            System.Web.UI.WebControls.ImageButton __ctrl1;
            
            #line default
            #line hidden
            
            #line 27 "OverView.aspx"
            // Each child is built before any of them is attached. Attaching happens in the ordered
            // block below, and that block, not this build order, sets what renders.
            __ctrl1 = this.__BuildControlbtnFirst();
            
            #line default
            #line hidden
            System.Web.UI.WebControls.ImageButton __ctrl2;
            
            #line 28 "OverView.aspx"
            __ctrl2 = this.__BuildControlbtnPrevious();
            
            #line default
            #line hidden
            System.Web.UI.WebControls.Label __ctrl3;
            
            #line 29 "OverView.aspx"
            __ctrl3 = this.__BuildControllblCount();
            
            #line default
            #line hidden
            System.Web.UI.WebControls.ImageButton __ctrl4;
            
            #line 30 "OverView.aspx"
            __ctrl4 = this.__BuildControlbtnNext();
            
            #line default
            #line hidden
            System.Web.UI.WebControls.ImageButton __ctrl5;
            
            #line 31 "OverView.aspx"
            __ctrl5 = this.__BuildControlbtnLast();
            
            #line default
            #line hidden
            // The whitespace literals between the controls reproduce the markup's line breaks.
            // Without them the buttons would render with no gap between them.
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("翻页：\r\n            "));
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            __parser.AddParsedSubObject(__ctrl3);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            __parser.AddParsedSubObject(__ctrl4);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            __parser.AddParsedSubObject(__ctrl5);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the first option of the page-size list. Each option's Value is the item count as
        /// a string and its Text is that count followed by "项/页". The options run 1, 2, 3, 5, 10,
        /// 20, 50, 100, 500.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control13()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 43 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 43 "OverView.aspx"
            __ctrl.Value = "1";
            
            #line default
            #line hidden
            
            #line 43 "OverView.aspx"
            __ctrl.Text = "1项/页";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control14()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 44 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 44 "OverView.aspx"
            __ctrl.Value = "2";
            
            #line default
            #line hidden
            
            #line 44 "OverView.aspx"
            __ctrl.Text = "2项/页";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control15()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 45 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 45 "OverView.aspx"
            __ctrl.Value = "3";
            
            #line default
            #line hidden
            
            #line 45 "OverView.aspx"
            __ctrl.Text = "3项/页";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control16()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 46 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 46 "OverView.aspx"
            __ctrl.Value = "5";
            
            #line default
            #line hidden
            
            #line 46 "OverView.aspx"
            __ctrl.Text = "5项/页";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control17()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 47 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 47 "OverView.aspx"
            __ctrl.Value = "10";
            
            #line default
            #line hidden
            
            #line 47 "OverView.aspx"
            // Marks "10" as the selected page size on a first request. On postbacks the selection
            // comes from posted data and view state instead.
            __ctrl.Selected = true;
            
            #line default
            #line hidden
            
            #line 47 "OverView.aspx"
            __ctrl.Text = "10项/页";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control18()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 48 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 48 "OverView.aspx"
            __ctrl.Value = "20";
            
            #line default
            #line hidden
            
            #line 48 "OverView.aspx"
            __ctrl.Text = "20项/页";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control19()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 49 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 49 "OverView.aspx"
            __ctrl.Value = "50";
            
            #line default
            #line hidden
            
            #line 49 "OverView.aspx"
            __ctrl.Text = "50项/页";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control20()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 50 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 50 "OverView.aspx"
            __ctrl.Value = "100";
            
            #line default
            #line hidden
            
            #line 50 "OverView.aspx"
            __ctrl.Text = "100项/页";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control21()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 51 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 51 "OverView.aspx"
            __ctrl.Value = "500";
            
            #line default
            #line hidden
            
            #line 51 "OverView.aspx"
            __ctrl.Text = "500项/页";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Adds the nine page-size options to ddlPagesize's Items in ascending order. A new size
        /// must be built and added here to appear in the list, and the value order here is the
        /// order shown.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control12(System.Web.UI.WebControls.ListItemCollection __ctrl)
        {

            #line 42 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl1;

            #line default
            #line hidden
            
            #line 42 "OverView.aspx"
            __ctrl1 = this.__BuildControl__control13();
            
            #line default
            #line hidden
            
            #line 42 "OverView.aspx"
            __ctrl.Add(__ctrl1);
            
            #line default
            #line hidden

            #line 43 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl2;
            
            #line default
            #line hidden
            
            #line 43 "OverView.aspx"
            __ctrl2 = this.__BuildControl__control14();
            
            #line default
            #line hidden
            
            #line 43 "OverView.aspx"
            __ctrl.Add(__ctrl2);
            
            #line default
            #line hidden

            #line 44 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl3;
            
            #line default
            #line hidden
            
            #line 44 "OverView.aspx"
            __ctrl3 = this.__BuildControl__control15();
            
            #line default
            #line hidden
            
            #line 44 "OverView.aspx"
            __ctrl.Add(__ctrl3);
            
            #line default
            #line hidden

            #line 45 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl4;
            
            #line default
            #line hidden
            
            #line 45 "OverView.aspx"
            __ctrl4 = this.__BuildControl__control16();
            
            #line default
            #line hidden
            
            #line 45 "OverView.aspx"
            __ctrl.Add(__ctrl4);
            
            #line default
            #line hidden

            #line 46 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl5;
            
            #line default
            #line hidden
            
            #line 46 "OverView.aspx"
            __ctrl5 = this.__BuildControl__control17();
            
            #line default
            #line hidden
            
            #line 46 "OverView.aspx"
            __ctrl.Add(__ctrl5);
            
            #line default
            #line hidden

            #line 47 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl6;
            
            #line default
            #line hidden
            
            #line 47 "OverView.aspx"
            __ctrl6 = this.__BuildControl__control18();
            
            #line default
            #line hidden
            
            #line 47 "OverView.aspx"
            __ctrl.Add(__ctrl6);
            
            #line default
            #line hidden

            #line 48 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl7;
            
            #line default
            #line hidden
            
            #line 48 "OverView.aspx"
            __ctrl7 = this.__BuildControl__control19();
            
            #line default
            #line hidden
            
            #line 48 "OverView.aspx"
            __ctrl.Add(__ctrl7);
            
            #line default
            #line hidden

            #line 49 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl8;
            
            #line default
            #line hidden
            
            #line 49 "OverView.aspx"
            __ctrl8 = this.__BuildControl__control20();
            
            #line default
            #line hidden
            
            #line 49 "OverView.aspx"
            __ctrl.Add(__ctrl8);
            
            #line default
            #line hidden

            #line 50 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl9;
            
            #line default
            #line hidden
            
            #line 50 "OverView.aspx"
            __ctrl9 = this.__BuildControl__control21();
            
            #line default
            #line hidden
            
            #line 50 "OverView.aspx"
            __ctrl.Add(__ctrl9);
            
            #line default
            #line hidden
        }
        
        /// <summary>
        /// Builds the page-size dropdown. Changing it posts back at once, and PageSizeChanged runs
        /// with the newly selected Value.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.DropDownList __BuildControlddlPagesize()
        {
            System.Web.UI.WebControls.DropDownList __ctrl;
            
            #line 40 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.DropDownList();
            
            #line default
            #line hidden
            
            #line 40 "OverView.aspx"
            this.ddlPagesize = __ctrl;
            
            #line default
            #line hidden
            
            #line 40 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 40 "OverView.aspx"
            __ctrl.ID = "ddlPagesize";
            
            #line default
            #line hidden
            
            #line 40 "OverView.aspx"
            // AutoPostBack adds a client onchange that submits the form. Because sm is on the page
            // and this control sits inside upPager's template, that submission goes through the
            // AJAX postback machinery.
            __ctrl.AutoPostBack = true;
            
            #line default
            #line hidden
            
            #line 40 "OverView.aspx"
            // The items are added before SelectedIndexChanged is wired and before view state
            // loads, so the posted selection can be matched against these nine values.
            this.__BuildControl__control12(__ctrl.Items);
            
            #line default
            #line hidden
            
            #line 40 "OverView.aspx"
            __ctrl.SelectedIndexChanged += new System.EventHandler(this.PageSizeChanged);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the page-number dropdown. It gets no items in this builder, so its list is filled
        /// by code-behind, and a change posts back straight into ToPage.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.DropDownList __BuildControlddlPager()
        {
            System.Web.UI.WebControls.DropDownList __ctrl;
            
            #line 41 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.DropDownList();
            
            #line default
            #line hidden
            
            #line 41 "OverView.aspx"
            this.ddlPager = __ctrl;
            
            #line default
            #line hidden
            
            #line 41 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 41 "OverView.aspx"
            __ctrl.ID = "ddlPager";
            
            #line default
            #line hidden
            
            #line 41 "OverView.aspx"
            __ctrl.AutoPostBack = true;
            
            #line default
            #line hidden
            
            #line 41 "OverView.aspx"
            __ctrl.SelectedIndexChanged += new System.EventHandler(this.ToPage);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the right-aligned cell that holds the page-size and page-number dropdowns, with
        /// whitespace literals around them.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTableCell __BuildControl__control11()
        {
            System.Web.UI.HtmlControls.HtmlTableCell __ctrl;
            
            #line 38 "OverView.aspx"
            __ctrl = new System.Web.UI.HtmlControls.HtmlTableCell("td");
            
            #line default
            #line hidden
            
            #line 38 "OverView.aspx"
            __ctrl.Align = "right";
            
            #line default
            #line hidden

            #line 39 "OverView.aspx"
            System.Web.UI.WebControls.DropDownList __ctrl1;
            
            #line default
            #line hidden
            
            #line 39 "OverView.aspx"
            __ctrl1 = this.__BuildControlddlPagesize();
            
            #line default
            #line hidden
            System.Web.UI.WebControls.DropDownList __ctrl2;
            
            #line 41 "OverView.aspx"
            __ctrl2 = this.__BuildControlddlPager();
            
            #line default
            #line hidden
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            return __ctrl;
        }
        
        /// <summary>
        /// Adds the two cells to the pager row in order: the button cell from
        /// __BuildControl__control10 first, then the dropdown cell from __BuildControl__control11.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control9(System.Web.UI.HtmlControls.HtmlTableCellCollection __ctrl)
        {

            #line 28 "OverView.aspx"
            System.Web.UI.HtmlControls.HtmlTableCell __ctrl1;

            #line default
            #line hidden
            
            #line 28 "OverView.aspx"
            __ctrl1 = this.__BuildControl__control10();
            
            #line default
            #line hidden
            
            #line 28 "OverView.aspx"
            __ctrl.Add(__ctrl1);
            
            #line default
            #line hidden

            #line 38 "OverView.aspx"
            System.Web.UI.HtmlControls.HtmlTableCell __ctrl2;
            
            #line default
            #line hidden
            
            #line 38 "OverView.aspx"
            __ctrl2 = this.__BuildControl__control11();
            
            #line default
            #line hidden
            
            #line 38 "OverView.aspx"
            __ctrl.Add(__ctrl2);
            
            #line default
            #line hidden
        }
        
        /// <summary>
        /// Builds the pager's only row. The row gets its cells through __BuildControl__control9,
        /// which fills the row's Cells collection directly.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTableRow __BuildControl__control8()
        {
            System.Web.UI.HtmlControls.HtmlTableRow __ctrl;
            
            #line 1 "usercontrols/config.aspx"
            __ctrl = new System.Web.UI.HtmlControls.HtmlTableRow();
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            this.__BuildControl__control9(__ctrl.Cells);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Adds that single row to the PagerBar table's Rows collection.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control7(System.Web.UI.HtmlControls.HtmlTableRowCollection __ctrl)
        {

            #line 26 "OverView.aspx"
            System.Web.UI.HtmlControls.HtmlTableRow __ctrl1;

            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl1 = this.__BuildControl__control8();
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl.Add(__ctrl1);
            
            #line default
            #line hidden
        }
        
        /// <summary>
        /// Builds the PagerBar table, which holds all paging controls in one row of two cells. It
        /// is created inside upPager's template, so the field stays null until upPager instantiates
        /// that template.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTable __BuildControlPagerBar()
        {
            System.Web.UI.HtmlControls.HtmlTable __ctrl;
            
            #line 39 "OverView.aspx"
            __ctrl = new System.Web.UI.HtmlControls.HtmlTable();
            
            #line default
            #line hidden
            
            #line 39 "OverView.aspx"
            this.PagerBar = __ctrl;
            
            #line default
            #line hidden
            
            #line 39 "OverView.aspx"
            // Setting TemplateControl to the page makes relative URLs and resources inside the
            // template resolve against this page, even though the template is instantiated inside
            // upPager's container.
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 39 "OverView.aspx"
            __ctrl.CellSpacing = 0;
            
            #line default
            #line hidden
            
            #line 39 "OverView.aspx"
            __ctrl.ID = "PagerBar";
            
            #line default
            #line hidden
            
            #line 39 "OverView.aspx"
            ((System.Web.UI.IAttributeAccessor)(__ctrl)).SetAttribute("class", "PagerBar");
            
            #line default
            #line hidden
            
            #line 27 "OverView.aspx"
            // The rows are added after the ID and class are set, so the whole table is configured
            // before it is returned to the template builder.
            this.__BuildControl__control7(__ctrl.Rows);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds a server-side input button with class "hide" whose click posts back to
        /// UpdatePagerBar. It is of type button, so it does not submit the form by itself; the
        /// postback comes from the ServerClick script ASP.NET renders for it.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlInputButton __BuildControlupdatePagerBar()
        {
            System.Web.UI.HtmlControls.HtmlInputButton __ctrl;
            
            #line 57 "OverView.aspx"
            __ctrl = new System.Web.UI.HtmlControls.HtmlInputButton();
            
            #line default
            #line hidden
            
            #line 57 "OverView.aspx"
            this.updatePagerBar = __ctrl;
            
            #line default
            #line hidden
            
            #line 57 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 57 "OverView.aspx"
            ((System.Web.UI.IAttributeAccessor)(__ctrl)).SetAttribute("type", "button");
            
            #line default
            #line hidden
            
            #line 57 "OverView.aspx"
            __ctrl.ID = "updatePagerBar";
            
            #line default
            #line hidden
            
            #line 57 "OverView.aspx"
            ((System.Web.UI.IAttributeAccessor)(__ctrl)).SetAttribute("class", "hide");
            
            #line default
            #line hidden
            
            #line 57 "OverView.aspx"
            // Because the button sits inside upPager, a click on it is an async postback that,
            // with Conditional mode, refreshes upPager.
            __ctrl.ServerClick += new System.EventHandler(this.UpdatePagerBar);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the literal that shows the total item count. It renders only its Text, with no
        /// wrapping tag, between "共" and "项" inside the hidden AttributeInfo list.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.Literal __BuildControlrecordCount()
        {
            System.Web.UI.WebControls.Literal __ctrl;
            
            #line 58 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.Literal();
            
            #line default
            #line hidden
            
            #line 58 "OverView.aspx"
            this.recordCount = __ctrl;
            
            #line default
            #line hidden
            
            #line 58 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 58 "OverView.aspx"
            __ctrl.ID = "recordCount";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Content template of upPager, run each time upPager instantiates its template. It adds,
        /// in order, the PagerBar table, the hidden updatePagerBar button and the AttributeInfo
        /// list containing recordCount.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control6(System.Web.UI.Control __ctrl)
        {
            
            #line 26 "OverView.aspx"
            System.Web.UI.HtmlControls.HtmlTable __ctrl1;
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            // Building PagerBar also builds and stores every pager control: btnFirst, btnPrevious,
            // lblCount, btnNext, btnLast, ddlPagesize and ddlPager. None of these fields is set
            // until this template method runs.
            __ctrl1 = this.__BuildControlPagerBar();
            
            #line default
            #line hidden

            #line 57 "OverView.aspx"
            System.Web.UI.HtmlControls.HtmlInputButton __ctrl2;
            
            #line default
            #line hidden
            
            #line 57 "OverView.aspx"
            __ctrl2 = this.__BuildControlupdatePagerBar();
            
            #line default
            #line hidden

            #line 58 "OverView.aspx"
            System.Web.UI.WebControls.Literal __ctrl3;
            
            #line default
            #line hidden
            
            #line 58 "OverView.aspx"
            __ctrl3 = this.__BuildControlrecordCount();
            
            #line default
            #line hidden
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            __parser.AddParsedSubObject(__ctrl2);
            // The AttributeInfo list carries the class "hide". The count it holds is present in
            // the HTML even when not visible, so client script can read it from the list with the
            // id AttributeInfo.
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        <ul class=\"hide\" id=\"AttributeInfo\"><li>共"));
            __parser.AddParsedSubObject(__ctrl3);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("项</li></ul>\r\n    "));
        }
        
        /// <summary>
        /// Builds the UpdatePanel wrapping the pager. Its content comes from
        /// __BuildControl__control6 through a compiled template rather than being built
        /// immediately.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.UpdatePanel __BuildControlupPager()
        {
            System.Web.UI.UpdatePanel __ctrl;
            
            #line 26 "OverView.aspx"
            __ctrl = new System.Web.UI.UpdatePanel();
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            this.upPager = __ctrl;
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            // The BuildTemplateMethod delegate is only stored here. __BuildControl__control6 runs
            // later, when the panel instantiates its ContentTemplate, with the panel's template
            // container as the argument.
            __ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.__BuildControl__control6));
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            __ctrl.ID = "upPager";
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            // Conditional plus the default ChildrenAsTriggers means postbacks from controls inside
            // the panel, such as the pager buttons, dropdowns and updatePagerBar, refresh it,
            // while postbacks from elsewhere do not unless Update() is called.
            __ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            
            #line default
            #line hidden
            
            #line 26 "OverView.aspx"
            // Block renders the panel as a <div>, which can legally contain the PagerBar table;
            // the Inline mode used by "up" would wrap it in a <span>.
            __ctrl.RenderMode = System.Web.UI.UpdatePanelRenderMode.Block;
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the print button. Clicking it only runs self.print() in the browser; it has no
        /// server-side handler and causes no postback.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlInputButton __BuildControlbtnPrint()
        {
            System.Web.UI.HtmlControls.HtmlInputButton __ctrl;
            
            #line 82 "OverView.aspx"
            __ctrl = new System.Web.UI.HtmlControls.HtmlInputButton();
            
            #line default
            #line hidden
            
            #line 82 "OverView.aspx"
            this.btnPrint = __ctrl;
            
            #line default
            #line hidden
            
            #line 82 "OverView.aspx"
            ((System.Web.UI.IAttributeAccessor)(__ctrl)).SetAttribute("type", "button");
            
            #line default
            #line hidden
            
            #line 82 "OverView.aspx"
            __ctrl.Value = "打印";
            
            #line default
            #line hidden
            
            #line 82 "OverView.aspx"
            __ctrl.ID = "btnPrint";
            
            #line default
            #line hidden
            
            #line 82 "OverView.aspx"
            ((System.Web.UI.IAttributeAccessor)(__ctrl)).SetAttribute("onclick", "self.print();");
            
            #line default
            #line hidden
            
            #line 82 "OverView.aspx"
            ((System.Web.UI.IAttributeAccessor)(__ctrl)).SetAttribute("class", "btn");
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds a hidden server button whose click posts back to ShowEditFormat. Like
        /// updatePagerBar, it carries the "hide" class and is of type button.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlInputButton __BuildControlbtnChgFormat()
        {
            System.Web.UI.HtmlControls.HtmlInputButton __ctrl;
            
            #line 84 "OverView.aspx"
            __ctrl = new System.Web.UI.HtmlControls.HtmlInputButton();
            
            #line default
            #line hidden
            
            #line 84 "OverView.aspx"
            this.btnChgFormat = __ctrl;
            
            #line default
            #line hidden
            
            #line 84 "OverView.aspx"
            ((System.Web.UI.IAttributeAccessor)(__ctrl)).SetAttribute("type", "button");
            
            #line default
            #line hidden
            
            #line 84 "OverView.aspx"
            __ctrl.ID = "btnChgFormat";
            
            #line default
            #line hidden
            
            #line 84 "OverView.aspx"
            ((System.Web.UI.IAttributeAccessor)(__ctrl)).SetAttribute("class", "hide");
            
            #line default
            #line hidden
            
            #line 84 "OverView.aspx"
            __ctrl.ServerClick += new System.EventHandler(this.ShowEditFormat);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the first of the four display-format choices. The options are Default (默认), Link
        /// (链接), DetailView (详情视图格式) and Custom (自由格式); the Value strings are what server code
        /// reads back.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control24()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 106 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 106 "OverView.aspx"
            __ctrl.Value = "Default";
            
            #line default
            #line hidden
            
            #line 106 "OverView.aspx"
            __ctrl.Text = "默认";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control25()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 107 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 107 "OverView.aspx"
            __ctrl.Value = "Link";
            
            #line default
            #line hidden
            
            #line 107 "OverView.aspx"
            __ctrl.Text = "链接";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control26()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 108 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 108 "OverView.aspx"
            __ctrl.Value = "DetailView";
            
            #line default
            #line hidden
            
            #line 108 "OverView.aspx"
            __ctrl.Text = "详情视图格式";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ListItem __BuildControl__control27()
        {
            System.Web.UI.WebControls.ListItem __ctrl;
            
            #line 109 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ListItem();
            
            #line default
            #line hidden
            
            #line 109 "OverView.aspx"
            __ctrl.Value = "Custom";
            
            #line default
            #line hidden
            
            #line 109 "OverView.aspx"
            __ctrl.Text = "自由格式";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Adds the four format options to rblMode in fixed order. None is marked Selected here, so
        /// on a first request no option is selected until code-behind sets one.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control23(System.Web.UI.WebControls.ListItemCollection __ctrl)
        {

            #line 105 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl1;

            #line default
            #line hidden
            
            #line 105 "OverView.aspx"
            __ctrl1 = this.__BuildControl__control24();
            
            #line default
            #line hidden
            
            #line 105 "OverView.aspx"
            __ctrl.Add(__ctrl1);
            
            #line default
            #line hidden

            #line 106 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl2;
            
            #line default
            #line hidden
            
            #line 106 "OverView.aspx"
            __ctrl2 = this.__BuildControl__control25();
            
            #line default
            #line hidden
            
            #line 106 "OverView.aspx"
            __ctrl.Add(__ctrl2);
            
            #line default
            #line hidden

            #line 107 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl3;
            
            #line default
            #line hidden
            
            #line 107 "OverView.aspx"
            __ctrl3 = this.__BuildControl__control26();
            
            #line default
            #line hidden
            
            #line 107 "OverView.aspx"
            __ctrl.Add(__ctrl3);
            
            #line default
            #line hidden

            #line 108 "OverView.aspx"
            System.Web.UI.WebControls.ListItem __ctrl4;
            
            #line default
            #line hidden
            
            #line 108 "OverView.aspx"
            __ctrl4 = this.__BuildControl__control27();
            
            #line default
            #line hidden
            
            #line 108 "OverView.aspx"
            __ctrl.Add(__ctrl4);
            
            #line default
            #line hidden
        }
        
        /// <summary>
        /// Builds the format selector shown in the pop-up. No AutoPostBack or event handler is
        /// attached here, so a change is seen on the server only when the form next posts back, for
        /// example through the pop-up's OK button.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.RadioButtonList __BuildControlrblMode()
        {
            System.Web.UI.WebControls.RadioButtonList __ctrl;
            
            #line 104 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.RadioButtonList();
            
            #line default
            #line hidden
            
            #line 104 "OverView.aspx"
            this.rblMode = __ctrl;
            
            #line default
            #line hidden
            
            #line 104 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 104 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 104 "OverView.aspx"
            __ctrl.ID = "rblMode";
            
            #line default
            #line hidden
            
            #line 104 "OverView.aspx"
            // Flow with Horizontal lays the radio buttons out in one line using spans instead of a
            // table.
            __ctrl.RepeatLayout = System.Web.UI.WebControls.RepeatLayout.Flow;
            
            #line default
            #line hidden
            
            #line 104 "OverView.aspx"
            __ctrl.RepeatDirection = System.Web.UI.WebControls.RepeatDirection.Horizontal;
            
            #line default
            #line hidden
            
            #line 104 "OverView.aspx"
            this.__BuildControl__control23(__ctrl.Items);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the button that posts back to InitAsLink. Its tooltip says it initializes the
        /// editor with the link format.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ImageButton __BuildControlibInitAsLink()
        {
            System.Web.UI.WebControls.ImageButton __ctrl;
            
            #line 112 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ImageButton();
            
            #line default
            #line hidden
            
            #line 112 "OverView.aspx"
            this.ibInitAsLink = __ctrl;
            
            #line default
            #line hidden
            
            #line 112 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 112 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 112 "OverView.aspx"
            __ctrl.ID = "ibInitAsLink";
            
            #line default
            #line hidden
            
            #line 112 "OverView.aspx"
            __ctrl.ImageAlign = System.Web.UI.WebControls.ImageAlign.Top;
            
            #line default
            #line hidden
            
            #line 112 "OverView.aspx"
            // A relative URL without "~/", resolved against the page's own folder;
            // images/view4.gif and images/loading.gif are handled the same way.
            __ctrl.ImageUrl = "images/link.png";
            
            #line default
            #line hidden
            
            #line 112 "OverView.aspx"
            __ctrl.ToolTip = "用链接格式初始化编辑器";
            
            #line default
            #line hidden
            
            #line 112 "OverView.aspx"
            __ctrl.Click += new System.Web.UI.ImageClickEventHandler(this.InitAsLink);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the button that posts back to InitAsDetail. Its tooltip says it initializes the
        /// editor with the detail-view format.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ImageButton __BuildControlibInitAsDetail()
        {
            System.Web.UI.WebControls.ImageButton __ctrl;
            
            #line 113 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.ImageButton();
            
            #line default
            #line hidden
            
            #line 113 "OverView.aspx"
            this.ibInitAsDetail = __ctrl;
            
            #line default
            #line hidden
            
            #line 113 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 113 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 113 "OverView.aspx"
            __ctrl.ID = "ibInitAsDetail";
            
            #line default
            #line hidden
            
            #line 113 "OverView.aspx"
            __ctrl.ImageUrl = "images/view4.gif";
            
            #line default
            #line hidden
            
            #line 113 "OverView.aspx"
            __ctrl.ToolTip = "用详情视图格式初始化编辑器";
            
            #line default
            #line hidden
            
            #line 113 "OverView.aspx"
            __ctrl.Click += new System.Web.UI.ImageClickEventHandler(this.InitAsDetail);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the multi-line text box, 300 pixels high and full width, with CSS class "ck". It
        /// sits inside upEditor, so its contents are re-rendered only when upEditor refreshes.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.TextBox __BuildControlckHtml()
        {
            System.Web.UI.WebControls.TextBox __ctrl;
            
            #line 119 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.TextBox();
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            this.ckHtml = __ctrl;
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl.ID = "ckHtml";
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl.Height = new System.Web.UI.WebControls.Unit(300D, System.Web.UI.WebControls.UnitType.Pixel);
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl.Width = new System.Web.UI.WebControls.Unit(100D, System.Web.UI.WebControls.UnitType.Percentage);
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl.CssClass = "ck";
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl.TextMode = System.Web.UI.WebControls.TextBoxMode.MultiLine;
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the field-source dropdown shown in the tag reference box. Changing it posts back
        /// to TempletChanged, and the trigger built in __BuildControl__control31 also makes that
        /// change refresh upCodes.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.DropDownList __BuildControlddlTemplets()
        {
            System.Web.UI.WebControls.DropDownList __ctrl;
            
            #line 125 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.DropDownList();
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            this.ddlTemplets = __ctrl;
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl.ID = "ddlTemplets";
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl.AutoPostBack = true;
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl.SelectedIndexChanged += new System.EventHandler(this.TempletChanged);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the field list inside upCodes. It gets no items here; its list is repopulated by
        /// code-behind, and upCodes is what carries the new list to the browser.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.DropDownList __BuildControlddlHtml()
        {
            System.Web.UI.WebControls.DropDownList __ctrl;
            
            #line 127 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.DropDownList();
            
            #line default
            #line hidden
            
            #line 127 "OverView.aspx"
            this.ddlHtml = __ctrl;
            
            #line default
            #line hidden
            
            #line 127 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 127 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 127 "OverView.aspx"
            __ctrl.ID = "ddlHtml";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Content template of upCodes: ddlHtml followed by the read-only fieldTag input. On
        /// mouseover, jQuery selects that input's text so it can be copied.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control29(System.Web.UI.Control __ctrl)
        {
            
            #line 126 "OverView.aspx"
            System.Web.UI.WebControls.DropDownList __ctrl1;
            
            #line default
            #line hidden
            
            #line 126 "OverView.aspx"
            __ctrl1 = this.__BuildControlddlHtml();
            
            #line default
            #line hidden
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                            "));
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("：<input id=\"fieldTag\" type=\"text\" class=\"tag\" readonly=\"true\" onmouseover=\"$(th" +
                        "is).select();\" />\r\n                            "));
        }
        
        /// <summary>
        /// Builds the trigger that ties ddlTemplets's SelectedIndexChanged to upCodes. A change in
        /// that dropdown becomes an async postback that refreshes upCodes, even though upEditor,
        /// the panel around both, does not treat its children as triggers.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.AsyncPostBackTrigger __BuildControl__control31()
        {
            System.Web.UI.AsyncPostBackTrigger __ctrl;
            
            #line 126 "OverView.aspx"
            __ctrl = new System.Web.UI.AsyncPostBackTrigger();
            
            #line default
            #line hidden
            
            #line 126 "OverView.aspx"
            // The control is found by this ID string when the trigger initializes. Renaming
            // ddlTemplets without changing this string makes the trigger fail to find its control.
            __ctrl.ControlID = "ddlTemplets";
            
            #line default
            #line hidden
            
            #line 126 "OverView.aspx"
            __ctrl.EventName = "SelectedIndexChanged";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Adds the single AsyncPostBackTrigger to upCodes' Triggers. The cast is to the base
        /// trigger type, which is the element type the collection's Add takes.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control30(System.Web.UI.UpdatePanelTriggerCollection __ctrl)
        {
            
            #line 126 "OverView.aspx"
            System.Web.UI.AsyncPostBackTrigger __ctrl1;
            
            #line default
            #line hidden
            
            #line 126 "OverView.aspx"
            __ctrl1 = this.__BuildControl__control31();
            
            #line default
            #line hidden

            #line 126 "OverView.aspx"
            __ctrl.Add(((System.Web.UI.UpdatePanelTrigger)(__ctrl1)));
            
            #line default
            #line hidden
        }
        
        /// <summary>
        /// Builds the nested UpdatePanel around ddlHtml. It is Conditional and Inline, and its
        /// content is produced by __BuildControl__control29 when the template is instantiated.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.UpdatePanel __BuildControlupCodes()
        {
            System.Web.UI.UpdatePanel __ctrl;
            
            #line 125 "OverView.aspx"
            __ctrl = new System.Web.UI.UpdatePanel();
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            this.upCodes = __ctrl;
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 126 "OverView.aspx"
            __ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.__BuildControl__control29));
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl.ID = "upCodes";
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl.RenderMode = System.Web.UI.UpdatePanelRenderMode.Inline;
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            
            #line default
            #line hidden
            
            #line 126 "OverView.aspx"
            // Triggers are added during construction, before the panel initializes, so the
            // ddlTemplets trigger is registered before any postback is processed.
            this.__BuildControl__control30(__ctrl.Triggers);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the variable list of the tag reference box. It gets no items here, and no change
        /// event or postback is attached.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.DropDownList __BuildControlddlVars()
        {
            System.Web.UI.WebControls.DropDownList __ctrl;
            
            #line 128 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.DropDownList();
            
            #line default
            #line hidden
            
            #line 128 "OverView.aspx"
            this.ddlVars = __ctrl;
            
            #line default
            #line hidden
            
            #line 128 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 128 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 128 "OverView.aspx"
            __ctrl.ID = "ddlVars";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the query list of the tag reference box, fixed at 108 pixels wide. It gets no
        /// items here, and no postback is attached.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.DropDownList __BuildControlddlQuerys()
        {
            System.Web.UI.WebControls.DropDownList __ctrl;
            
            #line 130 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.DropDownList();
            
            #line default
            #line hidden
            
            #line 130 "OverView.aspx"
            this.ddlQuerys = __ctrl;
            
            #line default
            #line hidden
            
            #line 130 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 130 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 130 "OverView.aspx"
            __ctrl.Width = new System.Web.UI.WebControls.Unit(108D, System.Web.UI.WebControls.UnitType.Pixel);
            
            #line default
            #line hidden
            
            #line 130 "OverView.aspx"
            __ctrl.ID = "ddlQuerys";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Content template of upEditor: the ckHtml text box, then a fieldset titled "标记速查" holding
        /// field, variable and query pickers. The field picker pairs ddlTemplets with the nested
        /// upCodes; the variable picker has its own read-only varTag input.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control28(System.Web.UI.Control __ctrl)
        {
            
            #line 119 "OverView.aspx"
            System.Web.UI.WebControls.TextBox __ctrl1;
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            // The editor text box is added first, so it renders above the tag reference fieldset.
            __ctrl1 = this.__BuildControlckHtml();
            
            #line default
            #line hidden

            #line 125 "OverView.aspx"
            System.Web.UI.WebControls.DropDownList __ctrl2;
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl2 = this.__BuildControlddlTemplets();
            
            #line default
            #line hidden

            #line 125 "OverView.aspx"
            System.Web.UI.UpdatePanel __ctrl3;
            
            #line default
            #line hidden
            
            #line 125 "OverView.aspx"
            __ctrl3 = this.__BuildControlupCodes();
            
            #line default
            #line hidden

            #line 128 "OverView.aspx"
            System.Web.UI.WebControls.DropDownList __ctrl4;
            
            #line default
            #line hidden
            
            #line 128 "OverView.aspx"
            __ctrl4 = this.__BuildControlddlVars();
            
            #line default
            #line hidden

            #line 130 "OverView.aspx"
            System.Web.UI.WebControls.DropDownList __ctrl5;
            
            #line default
            #line hidden
            
            #line 130 "OverView.aspx"
            __ctrl5 = this.__BuildControlddlQuerys();
            
            #line default
            #line hidden
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                <fieldset id=\"tagarea\"><legend>标记速查</legend>\r\n                    <div i" +
                        "d=\"divtags\">\r\n                        字段："));
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                        "));
            __parser.AddParsedSubObject(__ctrl3);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<br />\r\n                        变量："));
            __parser.AddParsedSubObject(__ctrl4);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("：<input id=\"varTag\" type=\"text\" class=\"tag\" readonly=\"true\" onmouseover=\"$(th" +
                        "is).select();\" /><br />\r\n                        查询："));
            __parser.AddParsedSubObject(__ctrl5);
            // Closes the editor template with 357 characters taken from the string resource at
            // offset 8295. The false flag means this slice is not marked ASCII-only, unlike the
            // one in the head.
            __parser.AddParsedSubObject(this.CreateResourceBasedLiteralControl(8295, 357, false));
        }
        
        /// <summary>
        /// Builds the UpdatePanel holding the editor and tag reference box.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.UpdatePanel __BuildControlupEditor()
        {
            System.Web.UI.UpdatePanel __ctrl;
            
            #line 119 "OverView.aspx"
            __ctrl = new System.Web.UI.UpdatePanel();
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            this.upEditor = __ctrl;
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.__BuildControl__control28));
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl.ID = "upEditor";
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            // With ChildrenAsTriggers false and Conditional mode, a postback from a control inside
            // this panel, such as ddlTemplets, does not refresh the panel on its own. It refreshes
            // only when server code calls Update() on it, while upCodes refreshes through its own
            // trigger.
            __ctrl.ChildrenAsTriggers = false;
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            
            #line default
            #line hidden
            
            #line 124 "OverView.aspx"
            // MakeEditor runs during this panel's PreRender, after any InitAsLink, InitAsDetail or
            // TempletChanged handler of the same request.
            __ctrl.PreRender += new System.EventHandler(this.MakeEditor);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the server-side div that wraps upEditor, exposed as divHtml so code-behind can,
        /// for example, show, hide or style the editor area as a whole.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlGenericControl __BuildControldivHtml()
        {
            System.Web.UI.HtmlControls.HtmlGenericControl __ctrl;
            
            #line 118 "OverView.aspx"
            __ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("div");
            
            #line default
            #line hidden
            
            #line 118 "OverView.aspx"
            this.divHtml = __ctrl;
            
            #line default
            #line hidden
            
            #line 118 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 118 "OverView.aspx"
            __ctrl.ID = "divHtml";
            
            #line default
            #line hidden

            #line 119 "OverView.aspx"
            System.Web.UI.UpdatePanel __ctrl1;
            
            #line default
            #line hidden
            
            #line 119 "OverView.aspx"
            __ctrl1 = this.__BuildControlupEditor();
            
            #line default
            #line hidden
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            return __ctrl;
        }
        
        /// <summary>
        /// Content template of the pop-up fmt. It lays out a one-row table with the format radio
        /// list in the "mode" cell and the two init buttons in the "rtd" cell, followed by the
        /// divHtml editor area.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control22(System.Web.UI.Control __ctrl)
        {
            
            #line 104 "OverView.aspx"
            System.Web.UI.WebControls.RadioButtonList __ctrl1;
            
            #line default
            #line hidden
            
            #line 104 "OverView.aspx"
            // Building the radio list, the two image buttons and divHtml here also builds
            // upEditor, ckHtml, ddlTemplets, upCodes, ddlHtml, ddlVars and ddlQuerys. All of those
            // fields stay null until fmt instantiates this template.
            __ctrl1 = this.__BuildControlrblMode();
            
            #line default
            #line hidden

            #line 112 "OverView.aspx"
            System.Web.UI.WebControls.ImageButton __ctrl2;
            
            #line default
            #line hidden
            
            #line 112 "OverView.aspx"
            __ctrl2 = this.__BuildControlibInitAsLink();
            
            #line default
            #line hidden

            #line 113 "OverView.aspx"
            System.Web.UI.WebControls.ImageButton __ctrl3;
            
            #line default
            #line hidden
            
            #line 113 "OverView.aspx"
            __ctrl3 = this.__BuildControlibInitAsDetail();
            
            #line default
            #line hidden

            #line 118 "OverView.aspx"
            System.Web.UI.HtmlControls.HtmlGenericControl __ctrl4;
            
            #line default
            #line hidden
            
            #line 118 "OverView.aspx"
            __ctrl4 = this.__BuildControldivHtml();
            
            #line default
            #line hidden
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            <table cellspacing=\"0\"><tr><td id=\"mode\">\r\n                选择格式："));
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            </td><td id=\"rtd\">\r\n                "));
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            __parser.AddParsedSubObject(__ctrl3);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            </td></tr></table>\r\n            "));
            __parser.AddParsedSubObject(__ctrl4);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
        }
        
        /// <summary>
        /// Builds the pop user control fmt and hands it the format editor as its content template.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::ASP.usercontrols_pop_ascx __BuildControlfmt()
        {
            global::ASP.usercontrols_pop_ascx __ctrl;
            
            #line 100 "OverView.aspx"
            __ctrl = new global::ASP.usercontrols_pop_ascx();
            
            #line default
            #line hidden
            
            #line 101 "OverView.aspx"
            this.fmt = __ctrl;
            
            #line default
            #line hidden
            
            #line 100 "OverView.aspx"
            // The content template is assigned before InitializeAsUserControl, so it is already in
            // place when that call builds the user control's own control tree.
            __ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.__BuildControl__control22));
            
            #line default
            #line hidden
            
            #line 101 "OverView.aspx"
            // Runs the user control's own initialization against this page. It has to happen here,
            // because the user control is created with new rather than loaded through LoadControl.
            __ctrl.InitializeAsUserControl(this.Page);
            
            #line default
            #line hidden
            
            #line 103 "OverView.aspx"
            __ctrl.ID = "fmt";
            
            #line default
            #line hidden
            
            #line 103 "OverView.aspx"
            __ctrl.Width = 420;
            
            #line default
            #line hidden
            
            #line 103 "OverView.aspx"
            // Both client values are script snippets passed to the pop control as text.
            // setHtmlArea and updateEditor must be defined in the page's JavaScript, or the
            // browser raises an error when those events occur.
            __ctrl.OnClientUpdated = "setHtmlArea();";
            
            #line default
            #line hidden
            
            #line 103 "OverView.aspx"
            __ctrl.OnOkClientClick = "updateEditor();";
            
            #line default
            #line hidden
            
            #line 103 "OverView.aspx"
            // SaveFormat receives the server side of the OK click, after updateEditor() has run in
            // the browser.
            __ctrl.OkClick += new System.EventHandler(this.SaveFormat);
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the loading image shown while the pager refreshes. It has the ID "loading" but is
        /// not stored in any field, so code can reach it only by searching the progress template's
        /// controls.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.Image __BuildControl__control33()
        {
            System.Web.UI.WebControls.Image __ctrl;
            
            #line 134 "OverView.aspx"
            __ctrl = new System.Web.UI.WebControls.Image();
            
            #line default
            #line hidden
            
            #line 134 "OverView.aspx"
            __ctrl.TemplateControl = this;
            
            #line default
            #line hidden
            
            #line 134 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 134 "OverView.aspx"
            __ctrl.ID = "loading";
            
            #line default
            #line hidden
            
            #line 134 "OverView.aspx"
            __ctrl.ImageUrl = "images/loading.gif";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Progress template of upgPager, holding only the loading image with surrounding
        /// whitespace.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control32(System.Web.UI.Control __ctrl)
        {
            
            #line 134 "OverView.aspx"
            System.Web.UI.WebControls.Image __ctrl1;
            
            #line default
            #line hidden
            
            #line 134 "OverView.aspx"
            __ctrl1 = this.__BuildControl__control33();
            
            #line default
            #line hidden
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
        }
        
        /// <summary>
        /// Builds the UpdateProgress whose template is shown during async postbacks started from
        /// upPager.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.UpdateProgress __BuildControlupgPager()
        {
            System.Web.UI.UpdateProgress __ctrl;
            
            #line 134 "OverView.aspx"
            __ctrl = new System.Web.UI.UpdateProgress();
            
            #line default
            #line hidden
            
            #line 134 "OverView.aspx"
            this.upgPager = __ctrl;
            
            #line default
            #line hidden
            
            #line 134 "OverView.aspx"
            __ctrl.ProgressTemplate = new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.__BuildControl__control32));
            
            #line default
            #line hidden
            
            #line 134 "OverView.aspx"
            __ctrl.ID = "upgPager";
            
            #line default
            #line hidden
            
            #line 134 "OverView.aspx"
            // Limits the progress display to postbacks of the panel with ID "upPager". Postbacks
            // that refresh only upCodes or upEditor do not show the loading image.
            __ctrl.AssociatedUpdatePanelID = "upPager";
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the Ajax Control Toolkit extender that keeps upgPager fixed in the browser
        /// window.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::AjaxControlToolkit.AlwaysVisibleControlExtender __BuildControlavce()
        {
            global::AjaxControlToolkit.AlwaysVisibleControlExtender __ctrl;
            
            #line 135 "OverView.aspx"
            __ctrl = new global::AjaxControlToolkit.AlwaysVisibleControlExtender();
            
            #line default
            #line hidden
            
            #line 135 "OverView.aspx"
            this.avce = __ctrl;
            
            #line default
            #line hidden
            
            #line 135 "OverView.aspx"
            __ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            #line hidden
            
            #line 135 "OverView.aspx"
            __ctrl.ID = "avce";
            
            #line default
            #line hidden
            
            #line 135 "OverView.aspx"
            // Refers to the progress control by ID. The extender resolves it at run time, so this
            // must stay equal to the ID set on upgPager.
            __ctrl.TargetControlID = "upgPager";
            
            #line default
            #line hidden
            
            #line 135 "OverView.aspx"
            // Center with Middle places the loading indicator in the middle of the visible window
            // rather than where upgPager sits in the page flow.
            __ctrl.HorizontalSide = global::AjaxControlToolkit.HorizontalSide.Center;
            
            #line default
            #line hidden
            
            #line 135 "OverView.aspx"
            __ctrl.VerticalSide = global::AjaxControlToolkit.VerticalSide.Middle;
            
            #line default
            #line hidden
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the server form that contains every interactive control of the page. It builds
        /// all children first and then attaches them, with literal markup between them, in a fixed
        /// order.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlForm __BuildControlform1()
        {
            System.Web.UI.HtmlControls.HtmlForm __ctrl;
            
            #line 19 "OverView.aspx"
            __ctrl = new System.Web.UI.HtmlControls.HtmlForm();
            
            #line default
            #line hidden
            
            #line 19 "OverView.aspx"
            this.form1 = __ctrl;
            
            #line default
            #line hidden
            
            #line 19 "OverView.aspx"
            __ctrl.ID = "form1";
            
            #line default
            #line hidden

            #line 20 "OverView.aspx"
            System.Web.UI.ScriptManager __ctrl1;
            
            #line default
            #line hidden
            
            #line 20 "OverView.aspx"
            // The ScriptManager is built and attached first. The UpdatePanels, UpdateProgress and
            // extender that follow look it up when they initialize, which is why it comes before
            // them.
            __ctrl1 = this.__BuildControlsm();
            
            #line default
            #line hidden

            #line 21 "OverView.aspx"
            System.Web.UI.WebControls.HiddenField __ctrl2;
            
            #line default
            #line hidden
            
            #line 21 "OverView.aspx"
            __ctrl2 = this.__BuildControlcurTempletId();
            
            #line default
            #line hidden

            #line 22 "OverView.aspx"
            System.Web.UI.UpdatePanel __ctrl3;
            
            #line default
            #line hidden
            
            #line 22 "OverView.aspx"
            // "up" is built before the pager panel and attached before it, so its output appears
            // above the paging bar.
            __ctrl3 = this.__BuildControlup();
            
            #line default
            #line hidden

            #line 82 "OverView.aspx"
            System.Web.UI.UpdatePanel __ctrl4;
            
            #line default
            #line hidden
            
            #line 82 "OverView.aspx"
            __ctrl4 = this.__BuildControlupPager();
            
            #line default
            #line hidden

            #line 84 "OverView.aspx"
            System.Web.UI.HtmlControls.HtmlInputButton __ctrl5;
            
            #line default
            #line hidden
            
            #line 84 "OverView.aspx"
            __ctrl5 = this.__BuildControlbtnPrint();
            
            #line default
            #line hidden

            #line 87 "OverView.aspx"
            System.Web.UI.HtmlControls.HtmlInputButton __ctrl6;
            
            #line default
            #line hidden
            
            #line 87 "OverView.aspx"
            __ctrl6 = this.__BuildControlbtnChgFormat();
            
            #line default
            #line hidden

            #line 100 "OverView.aspx"
            global::ASP.usercontrols_pop_ascx __ctrl7;
            
            #line default
            #line hidden
            
            #line 100 "OverView.aspx"
            // Building fmt instantiates its user control immediately, but the editor controls
            // inside it are created only when fmt instantiates its content template.
            __ctrl7 = this.__BuildControlfmt();
            
            #line default
            #line hidden

            #line 134 "OverView.aspx"
            System.Web.UI.UpdateProgress __ctrl8;
            
            #line default
            #line hidden
            
            #line 134 "OverView.aspx"
            __ctrl8 = this.__BuildControlupgPager();
            
            #line default
            #line hidden

            #line 135 "OverView.aspx"
            global::AjaxControlToolkit.AlwaysVisibleControlExtender __ctrl9;
            
            #line default
            #line hidden
            
            #line 135 "OverView.aspx"
            // The extender is built last, after upgPager. It is attached after upgPager too, and
            // it locates upgPager by ID.
            __ctrl9 = this.__BuildControlavce();
            
            #line default
            #line hidden
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            __parser.AddParsedSubObject(__ctrl2);
            // The prePict div holds a hidden image forLoad. When that image finishes loading, its
            // onload copies the image's src into prePict's background through jQuery, so setting
            // forLoad's src from script changes the preview background.
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    <div id=\"prePict\"><img id=\"forLoad\" class=\"hide\" onload=\"$(\'#prePic" +
                        "t\').css(\'background-image\', \'url(\'+this.src+\')\');\" /></div>    \r\n    "));
            __parser.AddParsedSubObject(__ctrl3);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<br />\r\n       \r\n    "));
            __parser.AddParsedSubObject(__ctrl4);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n \r\n    <div class=\"footBtnArea\" onmouseover=\"$(\'#icon\').hide()\">\r\n        "));
            __parser.AddParsedSubObject(__ctrl5);
            // The back button is plain markup, not a server control. It calls history.go(-1) in
            // the browser and never posts back.
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        <input type=\"button\" onclick=\"history.go(-1);\" value=\"返回\" class=\"btn\" " +
                        "/>\r\n        "));
            __parser.AddParsedSubObject(__ctrl6);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    </div>\r\n    \r\n    "));
            // fmt, upgPager and avce come after the footer buttons, so they render at the end of
            // the form.
            __parser.AddParsedSubObject(__ctrl7);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    \r\n    "));
            __parser.AddParsedSubObject(__ctrl8);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            __parser.AddParsedSubObject(__ctrl9);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the page root: page-level settings first, then the DOCTYPE and &lt;html&gt;
        /// literal, the head, &lt;body&gt;, form1 and the closing tags.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControlTree(ASP.overview_aspx __ctrl)
        {

            #line 1 "overView.aspx"
            // View state MAC checking stays on, so posted view state that does not match the
            // server-side check is rejected.
            this.EnableViewStateMac = true;

            #line default
            #line hidden
            
            #line 1 "overView.aspx"
            // Event validation is off for this page. Posted values and event arguments, such as
            // dropdown selections, are not checked against the values the server rendered.
            this.EnableEventValidation = false;
            
            #line default
            #line hidden
            
            #line 1 "overView.aspx"
            // Runs before any child control is built, so culture-sensitive setup in the builders
            // uses the culture set by InitializeCulture.
            this.InitializeCulture();
            
            #line default
            #line hidden
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            // The root html element gets the id "OverView", which page scripts or styles can
            // target.
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n<!DOCTYPE html PUBLIC \"-//W3C//DTD XHTML 1.0 Transitional//EN\" \"http://www.w3." +
                        "org/TR/xhtml1/DTD/xhtml1-transitional.dtd\">\r\n<html xmlns=\"http://www.w3.org/" +
                        "1999/xhtml\" id=\"OverView\">\r\n"));
            System.Web.UI.HtmlControls.HtmlHead __ctrl1;
            
            #line 6 "overView.aspx"
            // The head is built and attached before the body literal, and form1 after it. That
            // matches the document order the browser receives.
            __ctrl1 = this.__BuildControl__control2();
            
            #line default
            #line hidden
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n<body>\r\n    "));
            System.Web.UI.HtmlControls.HtmlForm __ctrl2;
            
            #line 19 "overView.aspx"
            __ctrl2 = this.__BuildControlform1();
            
            #line default
            #line hidden
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n</body>\r\n</html>\r\n"));
        }
        
        /// <summary>
        /// Called by ASP.NET before the page lifecycle runs for this request. It wires the shared
        /// string resource and builds the whole control tree.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize()
        {
            // The base implementation runs first, so the page's own initialization is done before
            // the tree below is built.
            base.FrameworkInitialize();
            // Must precede __BuildControlTree. The head and editor builders call
            // CreateResourceBasedLiteralControl, which reads through this pointer at offset 0 into
            // __stringResource.
            this.SetStringResourcePointer(ASP.overview_aspx.__stringResource, 0);
            ASP.overview_aspx @__ctrl = this;
            // Builds everything except the templated contents of upPager, upEditor, fmt and
            // upgPager. Those run later, when each control instantiates its template.
            this.__BuildControlTree(@__ctrl);
            // Adds the shared dependency list built in the constructor to this page instance, so
            // these files count as dependencies of the page.
            this.AddWrappedFileDependencies(ASP.overview_aspx.__fileDependencies);
        }
    
        /// <summary>
        /// Returns a constant that does not depend on the instance or the request. ASP.NET uses a
        /// page's type hash code as part of its view state handling, so every instance of this type
        /// reports the same value.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override int GetTypeHashCode()
        {
            return 728423760;
        }
        
        /// <summary>
        /// Entry point from IHttpHandler. It passes straight to the base Page.ProcessRequest, which
        /// drives the page lifecycle, including FrameworkInitialize above, for this request.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override void ProcessRequest(System.Web.HttpContext context)
        {
            base.ProcessRequest(context);
        }
    }
}
#pragma warning restore 1591
