/*
 * Builds the fixed control tree of a settings page with two tabs, one for the account on an SMS
 * platform and one for changing a password, plus buttons outside the tabs. The constructor reads
 * the page's string resource and its file dependency list into static fields once per process.
 * FrameworkInitialize then points the page at that resource and calls __BuildControlTree, which
 * builds the head and the form. Each builder creates one control, stores it in the matching
 * base-class field, sets its properties and wires click handlers to base-class methods. Nested
 * content is passed as template delegates, and those run only when the owning UpdatePanel or
 * TabPanel instantiates its template.
 */
namespace ASP {
    using System;
    using System.Web;
    using System.Web.Caching;
    using System.Web.DynamicData;
    using System.Web.HtmlControls;
    using System.Web.Profile;
    using System.Web.Security;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;
    using System.Web.UI.WebControls.WebParts;
    using AjaxControlToolkit;
    
    
    /// <summary>
    /// Page class for ~/smsadmin.aspx. It builds the control tree declared in the markup on top of
    /// velleno.web.smsadmin, which holds the fields (s1, ddlPlat, tbPass, up, up1 and others) and the
    /// Save, ShowStatus, ChangePwd and DelSmsLog handlers wired here.
    /// </summary>
    public class smsadmin_aspx : velleno.web.smsadmin, System.Web.IHttpHandler {
        
        /// <summary>
        /// Set only after both other static fields are assigned, so later instances skip the
        /// resource read and the dependency wrapping in the constructor.
        /// </summary>
        private static bool __initialized;
        
        /// <summary>
        /// The page's string resource. FrameworkInitialize hands it to SetStringResourcePointer,
        /// and CreateResourceBasedLiteralControl later reads literal markup from it by offset and
        /// length.
        /// </summary>
        private static object __stringResource;
        
        /// <summary>
        /// Wrapped dependency list, attached to every instance in FrameworkInitialize so that a
        /// change to either listed file invalidates the page.
        /// </summary>
        private static object __fileDependencies;
        
        [System.Diagnostics.DebuggerNonUserCode()]
        public smsadmin_aspx() {
            // Set before anything else runs, because the page resolves app-relative paths such as
            // "~/js/MsAjax.js" against this value.
            this.AppRelativeVirtualPath = "~/smsadmin.aspx";
            if ((smsadmin_aspx.__initialized == false)) {
                // The resource must be loaded here, before FrameworkInitialize passes it to
                // SetStringResourcePointer. Otherwise the resource-based literals in the tab and
                // form builders would have nothing to read from.
                smsadmin_aspx.__stringResource = this.ReadStringResource();
                // Both the markup and its code-behind are listed, so an edit to either one counts
                // as a change to this page.
                string[] dependencies = new string[] {
                        "~/smsadmin.aspx",
                        "~/smsadmin.aspx.cs"};
                smsadmin_aspx.__fileDependencies = this.GetWrappedFileDependencies(dependencies);
                smsadmin_aspx.__initialized = true;
            }
        }
        
        /// <summary>
        /// Returns the title element, whose only child is the literal page title text.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlTitle __BuildControl__control3() {
            System.Web.UI.HtmlControls.HtmlTitle __ctrl;
            __ctrl = new System.Web.UI.HtmlControls.HtmlTitle();
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("短信功能设置"));
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the head. The title is added before the script tags, so it renders first inside
        /// head.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlHead __BuildControl__control2() {
            System.Web.UI.HtmlControls.HtmlHead __ctrl;
            __ctrl = new System.Web.UI.HtmlControls.HtmlHead("head");
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            System.Web.UI.HtmlControls.HtmlTitle __ctrl1 = this.__BuildControl__control3();
            __parser.AddParsedSubObject(__ctrl1);
            // Loads comm.js and then smsadmin.js, in that order. The client-side calls checkPwd,
            // showHelp and the confirm prompt below run in the browser, not on the server.
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    <script src=\"js/comm.js\" type=\"text/ecmascript\"></script>\r\n    <script " +
                        "src=\"js/smsadmin.js\" type=\"text/ecmascript\"></script>\r\n"));
            return __ctrl;
        }
        
        /// <summary>
        /// Replaces the library's built-in MicrosoftAjax.js with the file at ~/js/MsAjax.js.
        /// ScriptMode Auto lets the ScriptManager choose the debug or release script from the
        /// site's configuration.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.ScriptReference __BuildControl__control5() {
            System.Web.UI.ScriptReference __ctrl;
            __ctrl = new System.Web.UI.ScriptReference();
            __ctrl.Name = "MicrosoftAjax.js";
            __ctrl.ScriptMode = System.Web.UI.ScriptMode.Auto;
            __ctrl.Path = "~/js/MsAjax.js";
            return __ctrl;
        }
        
        /// <summary>
        /// Adds the single script reference to the ScriptManager's Scripts collection. It is the
        /// only entry in that collection.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void __BuildControl__control4(System.Web.UI.ScriptReferenceCollection __ctrl) {
            System.Web.UI.ScriptReference __ctrl1 = this.__BuildControl__control5();
            __ctrl.Add(__ctrl1);
        }
        
        /// <summary>
        /// Creates the ScriptManager s1. The UpdatePanels and the AlwaysVisibleControlExtender on
        /// this page cannot work without it, and it must appear before any control that needs it.
        /// __BuildControlform1 keeps that order by adding it first.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.ScriptManager __BuildControls1() {
            System.Web.UI.ScriptManager __ctrl;
            __ctrl = new System.Web.UI.ScriptManager();
            this.s1 = __ctrl;
            __ctrl.ID = "s1";
            // Begin ScriptConfiguration Processing
            this.__BuildControl__control4(__ctrl.Scripts);
            // End ScriptConfiguration Processing
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the platform drop-down. It is created empty, and nothing here adds items to it.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.DropDownList __BuildControlddlPlat() {
            System.Web.UI.WebControls.DropDownList __ctrl;
            __ctrl = new System.Web.UI.WebControls.DropDownList();
            this.ddlPlat = __ctrl;
            __ctrl.TemplateControl = this;
            // Applies the theme's default skin for DropDownList, if a theme defines one. The other
            // text boxes and buttons use the same call.
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "ddlPlat";
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.TextBox __BuildControltbUserID() {
            System.Web.UI.WebControls.TextBox __ctrl;
            __ctrl = new System.Web.UI.WebControls.TextBox();
            this.tbUserID = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "tbUserID";
            return __ctrl;
        }
        
        /// <summary>
        /// Account password box. In Password mode ASP.NET does not write the Text value back into
        /// the rendered input, so after any postback that redraws it the box shows empty.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.TextBox __BuildControltbPass() {
            System.Web.UI.WebControls.TextBox __ctrl;
            __ctrl = new System.Web.UI.WebControls.TextBox();
            this.tbPass = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "tbPass";
            __ctrl.TextMode = System.Web.UI.WebControls.TextBoxMode.Password;
            return __ctrl;
        }
        
        /// <summary>
        /// Save button of the account tab, whose click runs Save. It sits inside up, and up has
        /// ChildrenAsTriggers false, so a click posts back asynchronously but up is not redrawn
        /// unless its Update is called.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.Button __BuildControlbtnSave() {
            System.Web.UI.WebControls.Button __ctrl;
            __ctrl = new System.Web.UI.WebControls.Button();
            this.btnSave = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "btnSave";
            __ctrl.Text = "保存";
            __ctrl.CssClass = "btn";
            __ctrl.Click += new System.EventHandler(this.Save);
            return __ctrl;
        }
        
        /// <summary>
        /// Plain div named status. Its content comes only from server code, because the markup
        /// gives it no children.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl __BuildControlstatus() {
            System.Web.UI.HtmlControls.HtmlGenericControl __ctrl;
            __ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.status = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ID = "status";
            return __ctrl;
        }
        
        /// <summary>
        /// Content template of up1. It holds the status div between two whitespace literals.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void __BuildControl__control8(System.Web.UI.Control __ctrl) {
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            System.Web.UI.HtmlControls.HtmlGenericControl __ctrl1 = this.__BuildControlstatus();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
        }
        
        /// <summary>
        /// Conditional panel nested in up. Its only child, status, is not a postback control, so
        /// up1 redraws only when Update is called on it or when a refresh of the enclosing up
        /// redraws it.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.UpdatePanel __BuildControlup1() {
            System.Web.UI.UpdatePanel __ctrl;
            __ctrl = new System.Web.UI.UpdatePanel();
            this.up1 = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(this.__BuildControl__control8);
            __ctrl.ID = "up1";
            __ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            return __ctrl;
        }
        
        /// <summary>
        /// Button with no Text and the css class "hide", so users cannot see it to press it. Its
        /// click runs ShowStatus.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.Button __BuildControlbtnStatus() {
            System.Web.UI.WebControls.Button __ctrl;
            __ctrl = new System.Web.UI.WebControls.Button();
            this.btnStatus = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "btnStatus";
            __ctrl.CssClass = "hide";
            __ctrl.Click += new System.EventHandler(this.ShowStatus);
            return __ctrl;
        }
        
        /// <summary>
        /// Content template of the account tab. It renders the platform, account, password and save
        /// controls in this order, then a resource literal, then up1, then a static tip block, then
        /// the hidden status button.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void __BuildControl__control7(System.Web.UI.Control __ctrl) {
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            短信平台："));
            System.Web.UI.WebControls.DropDownList __ctrl1 = this.__BuildControlddlPlat();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            &nbsp;账号："));
            System.Web.UI.WebControls.TextBox __ctrl2 = this.__BuildControltbUserID();
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            &nbsp;密码："));
            System.Web.UI.WebControls.TextBox __ctrl3 = this.__BuildControltbPass();
            __parser.AddParsedSubObject(__ctrl3);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("&nbsp;"));
            System.Web.UI.WebControls.Button __ctrl4 = this.__BuildControlbtnSave();
            __parser.AddParsedSubObject(__ctrl4);
            // Literal markup read from the string resource at this offset and length instead of
            // from an in-code string. Changing the offsets without the resource breaks the
            // rendered text.
            __parser.AddParsedSubObject(this.CreateResourceBasedLiteralControl(134598, 382, false));
            System.Web.UI.UpdatePanel __ctrl5 = this.__BuildControlup1();
            __parser.AddParsedSubObject(__ctrl5);
            // Static tip heading with an info icon, followed by a sentence that points to the
            // provider's site for account questions.
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            <div class=\"zoneTitle\"><img src=\"images/info.gif\" align=\"absMiddle\"" +
                        " /> 提示</div>\r\n            请访问<a href=\'http://vendor.example\' target=\'_blank\'>供应商官方网站</a>联系在" +
                        "线客服了解账号注册和充值相关问题。\r\n            "));
            System.Web.UI.WebControls.Button __ctrl6 = this.__BuildControlbtnStatus();
            __parser.AddParsedSubObject(__ctrl6);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
        }
        
        /// <summary>
        /// First tab, headed by the account-info text. Its content comes from the template above,
        /// which runs when the TabContainer instantiates its panels.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private AjaxControlToolkit.TabPanel __BuildControltab1() {
            AjaxControlToolkit.TabPanel __ctrl;
            __ctrl = new AjaxControlToolkit.TabPanel();
            this.tab1 = __ctrl;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(this.__BuildControl__control7);
            __ctrl.ID = "tab1";
            __ctrl.HeaderText = "账户信息";
            return __ctrl;
        }
        
        /// <summary>
        /// The old, new and confirm password boxes are built the same way, all in Password mode, so
        /// none of them keeps its typed value across a redraw.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.TextBox __BuildControltbOldPwd() {
            System.Web.UI.WebControls.TextBox __ctrl;
            __ctrl = new System.Web.UI.WebControls.TextBox();
            this.tbOldPwd = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "tbOldPwd";
            __ctrl.TextMode = System.Web.UI.WebControls.TextBoxMode.Password;
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.TextBox __BuildControltbNewPwd() {
            System.Web.UI.WebControls.TextBox __ctrl;
            __ctrl = new System.Web.UI.WebControls.TextBox();
            this.tbNewPwd = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "tbNewPwd";
            __ctrl.TextMode = System.Web.UI.WebControls.TextBoxMode.Password;
            return __ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.TextBox __BuildControltbVerify() {
            System.Web.UI.WebControls.TextBox __ctrl;
            __ctrl = new System.Web.UI.WebControls.TextBox();
            this.tbVerify = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "tbVerify";
            __ctrl.TextMode = System.Web.UI.WebControls.TextBoxMode.Password;
            return __ctrl;
        }
        
        /// <summary>
        /// Button that changes the password. OnClientClick returns the result of checkPwd(), so
        /// when that returns false the browser cancels the postback and ChangePwd never runs. Only
        /// a true result lets the click reach the server.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.Button __BuildControlbtnChangePwd() {
            System.Web.UI.WebControls.Button __ctrl;
            __ctrl = new System.Web.UI.WebControls.Button();
            this.btnChangePwd = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "btnChangePwd";
            __ctrl.CssClass = "btn";
            __ctrl.OnClientClick = "return checkPwd();";
            __ctrl.Text = "确定修改";
            // Fixed width of 66 pixels. btnDelLog below uses 90 pixels.
            __ctrl.Width = new System.Web.UI.WebControls.Unit(66, System.Web.UI.WebControls.UnitType.Pixel);
            __ctrl.Click += new System.EventHandler(this.ChangePwd);
            return __ctrl;
        }
        
        /// <summary>
        /// Content template of up2, holding only the change-password button.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void __BuildControl__control10(System.Web.UI.Control __ctrl) {
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            System.Web.UI.WebControls.Button __ctrl1 = this.__BuildControlbtnChangePwd();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
        }
        
        /// <summary>
        /// Inline render mode wraps the panel in a span instead of a div, so the button stays on
        /// the same line flow as the fields. UpdateMode is left at its default of Always, so this
        /// panel is redrawn on every asynchronous postback.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.UpdatePanel __BuildControlup2() {
            System.Web.UI.UpdatePanel __ctrl;
            __ctrl = new System.Web.UI.UpdatePanel();
            this.up2 = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(this.__BuildControl__control10);
            __ctrl.ID = "up2";
            __ctrl.RenderMode = System.Web.UI.UpdatePanelRenderMode.Inline;
            return __ctrl;
        }
        
        /// <summary>
        /// Content template of the password tab. The three text boxes sit outside up2, so redrawing
        /// up2 does not clear them. Only a redraw of the enclosing up does.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void __BuildControl__control9(System.Web.UI.Control __ctrl) {
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            　　原密码："));
            System.Web.UI.WebControls.TextBox __ctrl1 = this.__BuildControltbOldPwd();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<br />\r\n            　　新密码："));
            System.Web.UI.WebControls.TextBox __ctrl2 = this.__BuildControltbNewPwd();
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<br />\r\n            确认新密码："));
            System.Web.UI.WebControls.TextBox __ctrl3 = this.__BuildControltbVerify();
            __parser.AddParsedSubObject(__ctrl3);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            System.Web.UI.UpdatePanel __ctrl4 = this.__BuildControlup2();
            __parser.AddParsedSubObject(__ctrl4);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
        }
        
        /// <summary>
        /// Second tab, headed by the change-password text.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private AjaxControlToolkit.TabPanel __BuildControltab2() {
            AjaxControlToolkit.TabPanel __ctrl;
            __ctrl = new AjaxControlToolkit.TabPanel();
            this.tab2 = __ctrl;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(this.__BuildControl__control9);
            __ctrl.ID = "tab2";
            __ctrl.HeaderText = "修改密码";
            return __ctrl;
        }
        
        /// <summary>
        /// The TabContainer takes tab1 and then tab2, so the account tab is index 0 and the
        /// password tab is index 1. Reordering these calls changes those indexes.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private AjaxControlToolkit.TabContainer __BuildControltabs() {
            AjaxControlToolkit.TabContainer __ctrl;
            __ctrl = new AjaxControlToolkit.TabContainer();
            this.tabs = __ctrl;
            __ctrl.TemplateControl = this;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "tabs";
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            AjaxControlToolkit.TabPanel __ctrl1 = this.__BuildControltab1();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        \r\n        "));
            AjaxControlToolkit.TabPanel __ctrl2 = this.__BuildControltab2();
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            return __ctrl;
        }
        
        /// <summary>
        /// Content template of up. It wraps the whole TabContainer.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void __BuildControl__control6(System.Web.UI.Control __ctrl) {
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    \r\n    "));
            AjaxControlToolkit.TabContainer __ctrl1 = this.__BuildControltabs();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n \r\n    "));
        }
        
        /// <summary>
        /// Outer panel. Conditional mode with ChildrenAsTriggers false means no postback from
        /// btnSave, btnStatus or btnChangePwd redraws it by itself. It refreshes only when server
        /// code calls its Update, since no triggers are declared here.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.UpdatePanel __BuildControlup() {
            System.Web.UI.UpdatePanel __ctrl;
            __ctrl = new System.Web.UI.UpdatePanel();
            this.up = __ctrl;
            __ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(this.__BuildControl__control6);
            __ctrl.ID = "up";
            __ctrl.ChildrenAsTriggers = false;
            __ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            return __ctrl;
        }
        
        /// <summary>
        /// Sits outside every UpdatePanel, so its click is a full-page postback to DelSmsLog. The
        /// confirm() prompt runs first, and cancelling it returns false, which stops the postback.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.Button __BuildControlbtnDelLog() {
            System.Web.UI.WebControls.Button __ctrl;
            __ctrl = new System.Web.UI.WebControls.Button();
            this.btnDelLog = __ctrl;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "btnDelLog";
            __ctrl.OnClientClick = "return confirm(\'确定要删除短信日志吗？\');";
            __ctrl.Text = "删除短信日志";
            __ctrl.Width = new System.Web.UI.WebControls.Unit(90, System.Web.UI.WebControls.UnitType.Pixel);
            ((System.Web.UI.IAttributeAccessor)(__ctrl)).SetAttribute("class", "btn");
            __ctrl.ToolTip = "定期删除日志记录，可以加快短信发送速度";
            __ctrl.Click += new System.EventHandler(this.DelSmsLog);
            return __ctrl;
        }
        
        /// <summary>
        /// Loading image that the extender below keeps in view. Nothing in this class shows or
        /// hides it.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.Image __BuildControlloading() {
            System.Web.UI.WebControls.Image __ctrl;
            __ctrl = new System.Web.UI.WebControls.Image();
            this.loading = __ctrl;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "loading";
            __ctrl.ImageUrl = "images/loading.gif";
            return __ctrl;
        }
        
        /// <summary>
        /// Keeps the loading image pinned to the center and middle of the browser window while the
        /// page scrolls. TargetControlID names the image by its ID string, so renaming the image
        /// requires the same change here.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private AjaxControlToolkit.AlwaysVisibleControlExtender __BuildControlavce() {
            AjaxControlToolkit.AlwaysVisibleControlExtender __ctrl;
            __ctrl = new AjaxControlToolkit.AlwaysVisibleControlExtender();
            this.avce = __ctrl;
            __ctrl.ApplyStyleSheetSkin(this.Page);
            __ctrl.ID = "avce";
            __ctrl.TargetControlID = "loading";
            __ctrl.HorizontalSide = AjaxControlToolkit.HorizontalSide.Center;
            __ctrl.VerticalSide = AjaxControlToolkit.VerticalSide.Middle;
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the form in its rendered order: the ScriptManager first, then the outer panel, a
        /// resource literal, the delete button, the help and back inputs, the loading image and its
        /// extender.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlForm __BuildControlform1() {
            System.Web.UI.HtmlControls.HtmlForm __ctrl;
            __ctrl = new System.Web.UI.HtmlControls.HtmlForm();
            this.form1 = __ctrl;
            __ctrl.ID = "form1";
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            System.Web.UI.ScriptManager __ctrl1 = this.__BuildControls1();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\r\n    "));
            System.Web.UI.UpdatePanel __ctrl2 = this.__BuildControlup();
            __parser.AddParsedSubObject(__ctrl2);
            // Second literal read from the string resource by offset and length. It follows the
            // first one in the resource.
            __parser.AddParsedSubObject(this.CreateResourceBasedLiteralControl(134980, 315, false));
            System.Web.UI.WebControls.Button __ctrl3 = this.__BuildControlbtnDelLog();
            __parser.AddParsedSubObject(__ctrl3);
            // The help and back buttons are plain HTML inputs that never post back. One calls
            // showHelp() and the other steps back one entry in the browser history.
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        <input type=\"button\" onclick=\"showHelp();\" value=\"帮助\" class" +
                        "=\"btn\" />\r\n        <input type=\"button\" onclick=\"history.go(-1);\" value=\"返回\" cla" +
                        "ss=\"btn\" />\r\n    </div>\r\n    "));
            System.Web.UI.WebControls.Image __ctrl4 = this.__BuildControlloading();
            __parser.AddParsedSubObject(__ctrl4);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            AjaxControlToolkit.AlwaysVisibleControlExtender __ctrl5 = this.__BuildControlavce();
            __parser.AddParsedSubObject(__ctrl5);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            return __ctrl;
        }
        
        /// <summary>
        /// Builds the whole page. With EnableEventValidation false, the server does not reject
        /// posted values or event arguments that this page did not render, such as a drop-down
        /// value absent from ddlPlat's items.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void __BuildControlTree(smsadmin_aspx __ctrl) {
            __ctrl.EnableEventValidation = false;
            // Culture is set before any control is created, so culture-dependent setup in the
            // builders sees the culture chosen for this request.
            this.InitializeCulture();
            System.Web.UI.IParserAccessor __parser = ((System.Web.UI.IParserAccessor)(__ctrl));
            // Doctype and the html root element, which carries the id smsadmin, written as literal
            // text ahead of the head control.
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\r\n<!DOCTYPE html PUBLIC \"-//W3C//DTD XHTML 1.0 Transitional//EN\" \"http://www.w" +
                        "3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd\">\r\n<html xmlns=\"http://www.w3.org/19" +
                        "99/xhtml\" id=\"smsadmin\">\r\n"));
            System.Web.UI.HtmlControls.HtmlHead __ctrl1 = this.__BuildControl__control2();
            __parser.AddParsedSubObject(__ctrl1);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n<body>\r\n    "));
            System.Web.UI.HtmlControls.HtmlForm __ctrl2 = this.__BuildControlform1();
            __parser.AddParsedSubObject(__ctrl2);
            __parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n</body>\r\n</html>"));
        }
        
        /// <summary>
        /// Order matters here. The resource pointer must be set before __BuildControlTree, because
        /// its resource-based literals read from that pointer. The dependencies are attached after
        /// the tree is built.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            this.SetStringResourcePointer(smsadmin_aspx.__stringResource, 0);
            this.__BuildControlTree(this);
            this.AddWrappedFileDependencies(smsadmin_aspx.__fileDependencies);
        }
        
        /// <summary>
        /// Returns a fixed constant. The framework compares this value when it checks that saved
        /// page state belongs to this page type.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        public override int GetTypeHashCode() {
            return -837685933;
        }
        
        /// <summary>
        /// Adds nothing of its own and hands the whole request to the base page's processing
        /// pipeline.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        public override void ProcessRequest(System.Web.HttpContext context) {
            base.ProcessRequest(context);
        }
    }
}
