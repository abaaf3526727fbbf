/*
 * Builds the user administration page: a tree of units on the left, an object area on the right,
 * three context menus, a property dialog and a search dialog. The constructor fills three static
 * fields once per type. FrameworkInitialize then calls __BuildControlTree, which walks down
 * through form1 and the nested builder methods. Each builder creates one control, stores named
 * controls in the inherited field of the same name, hooks events to handler methods of
 * velleno.web.users, and appends children through IParserAccessor.AddParsedSubObject, so the order
 * of calls is the order of the rendered HTML. The two pop dialogs and the three UpdatePanels get
 * their content from template methods that run whenever the container instantiates its template.
 */
namespace ASP {
    using System;
    using System.Web;
    using System.Web.Caching;
    using System.Web.DynamicData;
    using System.Web.Profile;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;
    using System.Web.UI.WebControls.WebParts;
    
    
    /// <summary>
    ///users 的类。
    ///</summary>
    [global::System.Runtime.CompilerServices.CompilerGlobalScopeAttribute()]
    public class users_aspx : velleno.web.users, System.Web.IHttpHandler {
        
        /// <summary>
        /// Set to true once the first instance has filled the other two static fields; later
        /// instances skip that setup and reuse the cached values.
        /// </summary>
        private static bool @__initialized;
        
        /// <summary>
        /// String resource read by the first instance; FrameworkInitialize hands it to
        /// SetStringResourcePointer on every request.
        /// </summary>
        private static object @__stringResource;

        /// <summary>
        /// Wrapped form of the four dependency paths built in the constructor; FrameworkInitialize
        /// adds it to the response on every request.
        /// </summary>
        private static object @__fileDependencies;
        
        /// <summary>
        /// Sets the page's virtual path on every instance, but reads the string resource and builds
        /// the dependency list only while __initialized is false.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public users_aspx() {
            string[] dependencies;
            // Set before the one-time block so each instance knows its own path; the value matches
            // the first dependency entry.
            this.AppRelativeVirtualPath = "~/users.aspx";
            // The flag is set last, after both cached values are stored, so an instance that sees
            // true finds them already filled.
            if ((ASP.users_aspx.@__initialized == false)) {
                ASP.users_aspx.@__stringResource = this.ReadStringResource();
                // Four paths: this page's markup and code file, then the pop user control's markup
                // and code file, which the page embeds twice as attr and popSearch.
                dependencies = new string[4];
                dependencies[0] = "~/users.aspx";
                dependencies[1] = "~/users.aspx.cs";
                dependencies[2] = "~/UserControls/pop.ascx";
                dependencies[3] = "~/UserControls/pop.ascx.cs";
                ASP.users_aspx.@__fileDependencies = this.GetWrappedFileDependencies(dependencies);
                ASP.users_aspx.@__initialized = true;
            }
        }
        
        /// <summary>
        /// Title element whose only child is the literal text 用户管理 (user management).
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTitle @__BuildControl__control3() {
            System.Web.UI.HtmlControls.HtmlTitle @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlTitle();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("用户管理"));
            return @__ctrl;
        }
        
        /// <summary>
        /// Meta tag with http-equiv X-UA-Compatible and content IE=7, which tells Internet Explorer
        /// to render the page in its IE7 standards mode.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlMeta @__BuildControl__control4() {
            System.Web.UI.HtmlControls.HtmlMeta @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlMeta();
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("http-equiv", "X-UA-Compatible");
            @__ctrl.Content = "IE=7";
            return @__ctrl;
        }
        
        /// <summary>
        /// Head element with ID "head"; it appends the title, then the meta tag, then a literal
        /// holding two script tags, so js/comm.js is requested before js/users.js.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlHead @__BuildControl__control2() {
            System.Web.UI.HtmlControls.HtmlHead @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlHead("head");
            System.Web.UI.HtmlControls.HtmlTitle @__ctrl1 = this.@__BuildControl__control3();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            System.Web.UI.HtmlControls.HtmlMeta @__ctrl2 = this.@__BuildControl__control4();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    <script src=\"js/comm.js\" type=\"text/javascript\"></script>\r\n    <scri" +
                        "pt src=\"js/users.js\" type=\"text/javascript\"></script>\r\n"));
            return @__ctrl;
        }
        
        /// <summary>
        /// Hidden field with no initial value; because it is stored in the inherited field, server
        /// code can read whatever value the browser posts back in it.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.HiddenField @__BuildControlcurUserName() {
            System.Web.UI.WebControls.HiddenField @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.HiddenField();
            this.curUserName = @__ctrl;
            @__ctrl.ID = "curUserName";
            return @__ctrl;
        }
        
        /// <summary>
        /// Hidden field starting at "0", the same Value as the root tree node 公司 that is selected
        /// by default, so before any choice the current unit and the selected node agree.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.HiddenField @__BuildControlcurUnit() {
            System.Web.UI.WebControls.HiddenField @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.HiddenField();
            this.curUnit = @__ctrl;
            @__ctrl.ID = "curUnit";
            @__ctrl.Value = "0";
            return @__ctrl;
        }
        
        /// <summary>
        /// Reference named MicrosoftAjax.js with Path ~/js/MsAjax.js, so ScriptManager serves that
        /// framework script from the local file; ScriptMode.Auto chooses the debug or release form
        /// from configuration.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.ScriptReference @__BuildControl__control6() {
            System.Web.UI.ScriptReference @__ctrl;
            @__ctrl = new System.Web.UI.ScriptReference();
            @__ctrl.Name = "MicrosoftAjax.js";
            @__ctrl.ScriptMode = System.Web.UI.ScriptMode.Auto;
            @__ctrl.Path = "~/js/MsAjax.js";
            return @__ctrl;
        }
        
        /// <summary>
        /// Puts the single script reference into the Scripts collection that __BuildControls1
        /// passes in.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control5(System.Web.UI.ScriptReferenceCollection @__ctrl) {
            System.Web.UI.ScriptReference @__ctrl1 = this.@__BuildControl__control6();
            @__ctrl.Add(@__ctrl1);
        }
        
        /// <summary>
        /// ScriptManager s1 with EnablePageMethods on, which lets client script call static page
        /// methods through the PageMethods proxy. form1 builds it before any UpdatePanel, as a
        /// ScriptManager has to come before the controls that need it.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.ScriptManager @__BuildControls1() {
            System.Web.UI.ScriptManager @__ctrl;
            @__ctrl = new System.Web.UI.ScriptManager();
            this.s1 = @__ctrl;
            @__ctrl.ID = "s1";
            @__ctrl.EnablePageMethods = true;
            this.@__BuildControl__control5(@__ctrl.Scripts);
            return @__ctrl;
        }
        
        /// <summary>
        /// Anchor for the object menu, labelled 属性 with access key R. Because a ServerClick handler
        /// is attached, the anchor renders a postback call as its href instead of "#", and a click
        /// runs ShowAttributes.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlAnchor @__BuildControlshowAttributes() {
            System.Web.UI.HtmlControls.HtmlAnchor @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlAnchor();
            this.showAttributes = @__ctrl;
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("accesskey", "R");
            @__ctrl.HRef = "#";
            @__ctrl.ID = "showAttributes";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("属性 　　　Alt+R"));
            @__ctrl.ServerClick += new System.EventHandler(this.ShowAttributes);
            return @__ctrl;
        }
        
        /// <summary>
        /// Anchor for the unit menu with access key D. Its onclick returns the result of the client
        /// function delUnit(); when that is false the browser does not follow the href, so no
        /// postback reaches DelUnit.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlAnchor @__BuildControldelUnit() {
            System.Web.UI.HtmlControls.HtmlAnchor @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlAnchor();
            this.delUnit = @__ctrl;
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("accesskey", "D");
            @__ctrl.HRef = "#";
            @__ctrl.ID = "delUnit";
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("onclick", "return delUnit();");
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("删除 　　　Alt+D"));
            @__ctrl.ServerClick += new System.EventHandler(this.DelUnit);
            return @__ctrl;
        }
        
        /// <summary>
        /// Anchor for the body menu with access key V. It has no onclick, so each click posts back
        /// straight to Paste.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlAnchor @__BuildControlpaste() {
            System.Web.UI.HtmlControls.HtmlAnchor @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlAnchor();
            this.paste = @__ctrl;
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("accesskey", "V");
            @__ctrl.HRef = "#";
            @__ctrl.ID = "paste";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("粘贴 　　　Alt+V"));
            @__ctrl.ServerClick += new System.EventHandler(this.Paste);
            return @__ctrl;
        }
        
        /// <summary>
        /// Role checkbox list laid out horizontally without a table (Flow). No items are declared
        /// here, so it starts empty.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.CheckBoxList @__BuildControlroles() {
            System.Web.UI.WebControls.CheckBoxList @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBoxList();
            this.roles = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.CellSpacing = 1;
            @__ctrl.ID = "roles";
            @__ctrl.RepeatLayout = System.Web.UI.WebControls.RepeatLayout.Flow;
            @__ctrl.RepeatDirection = System.Web.UI.WebControls.RepeatDirection.Horizontal;
            return @__ctrl;
        }
        
        /// <summary>
        /// Span ID rolesArea with the label 所属的角色 (roles held), a separator and a fixedBox div
        /// around the roles list. Keeping it in a field lets server code show or hide label and
        /// list together.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlrolesArea() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("span");
            this.rolesArea = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "rolesArea";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        所属的角色：\r\n        <div class=\"sepline2\"></div>\r\n        <div class=\"fixedBox" +
                        "\">\r\n        "));
            System.Web.UI.WebControls.CheckBoxList @__ctrl1 = this.@__BuildControlroles();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        </div>\r\n        "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Link to roles.aspx in the same window, with text saying no roles are defined yet.
        /// Visible is false, so it is not rendered at all until server code sets it to true.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.HyperLink @__BuildControlrolesAdmin() {
            System.Web.UI.WebControls.HyperLink @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.HyperLink();
            this.rolesAdmin = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.Visible = false;
            @__ctrl.ID = "rolesAdmin";
            @__ctrl.NavigateUrl = "roles.aspx";
            @__ctrl.Target = "_self";
            @__ctrl.Text = "系统中尚未定义角色！点此新建角色 >>";
            return @__ctrl;
        }
        
        /// <summary>
        /// Plain text box for the real name; its only setting besides skin and ID is the ID
        /// tbRealName.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.TextBox @__BuildControltbRealName() {
            System.Web.UI.WebControls.TextBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.TextBox();
            this.tbRealName = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "tbRealName";
            return @__ctrl;
        }
        
        /// <summary>
        /// Div with the label 真实姓名 (real name) followed by tbRealName, kept in a field so the label
        /// and box can be handled as one block.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControldivRelaName() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.divRelaName = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "divRelaName";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("真实姓名："));
            System.Web.UI.WebControls.TextBox @__ctrl1 = this.@__BuildControltbRealName();
            @__parser.AddParsedSubObject(@__ctrl1);
            return @__ctrl;
        }
        
        /// <summary>
        /// Hyperlink with no text or URL set here; in the dialog it follows the label 所属机构 (unit
        /// belonged to).
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.HyperLink @__BuildControlhlUnit() {
            System.Web.UI.WebControls.HyperLink @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.HyperLink();
            this.hlUnit = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "hlUnit";
            return @__ctrl;
        }
        
        /// <summary>
        /// Checkbox with the text 是 (yes). In control7 it and the managed span sit between the
        /// literal text &lt;!-- and --&gt;, so the browser shows neither and posts no values for
        /// them.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbRector() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbRector = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "cbRector";
            @__ctrl.Text = "是";
            return @__ctrl;
        }
        
        /// <summary>
        /// Checkbox list for units, laid out horizontally without a table and with no items
        /// declared.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.CheckBoxList @__BuildControlcblUnits() {
            System.Web.UI.WebControls.CheckBoxList @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBoxList();
            this.cblUnits = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "cblUnits";
            @__ctrl.RepeatLayout = System.Web.UI.WebControls.RepeatLayout.Flow;
            @__ctrl.RepeatDirection = System.Web.UI.WebControls.RepeatDirection.Horizontal;
            return @__ctrl;
        }
        
        /// <summary>
        /// Span with the label 分管的机构 (units managed) and cblUnits. It is built as a control like
        /// the rest, even though its markup lands inside the HTML comment.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlmanaged() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("span");
            this.@managed = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "managed";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("分管的机构："));
            System.Web.UI.WebControls.CheckBoxList @__ctrl1 = this.@__BuildControlcblUnits();
            @__parser.AddParsedSubObject(@__ctrl1);
            return @__ctrl;
        }
        
        /// <summary>
        /// Empty div ID userInfo; all of its content has to come from server code.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControluserInfo() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.userInfo = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "userInfo";
            return @__ctrl;
        }
        
        /// <summary>
        /// Button 解除锁定 (unlock), 66 pixels wide, whose tooltip says the user is locked. A click
        /// posts back to UnlockUser with no client-side confirmation.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.Button @__BuildControlbtnUnlock() {
            System.Web.UI.WebControls.Button @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Button();
            this.btnUnlock = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "btnUnlock";
            @__ctrl.Text = "解除锁定";
            @__ctrl.Width = new System.Web.UI.WebControls.Unit(66D, System.Web.UI.WebControls.UnitType.Pixel);
            @__ctrl.ToolTip = "该用户现已被锁定。点此解除锁定，允许登录。";
            @__ctrl.CssClass = "btn";
            @__ctrl.Click += new System.EventHandler(this.UnlockUser);
            return @__ctrl;
        }
        
        /// <summary>
        /// Button 重置密码 (reset password). OnClientClick returns the result of confirm(), so pressing
        /// cancel returns false and stops the postback; ResetPass runs only after the user
        /// confirms.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.Button @__BuildControlbtnResetPwd() {
            System.Web.UI.WebControls.Button @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Button();
            this.btnResetPwd = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "btnResetPwd";
            @__ctrl.Text = "重置密码";
            @__ctrl.OnClientClick = "return confirm(\'确定要将该用户的密码重置为初始密码吗？\');";
            @__ctrl.Width = new System.Web.UI.WebControls.Unit(66D, System.Web.UI.WebControls.UnitType.Pixel);
            @__ctrl.ToolTip = "将该用户的密码重置为当前默认初始密码";
            @__ctrl.CssClass = "btn";
            @__ctrl.Click += new System.EventHandler(this.ResetPass);
            return @__ctrl;
        }
        
        /// <summary>
        /// Button 确定 (OK) whose click posts back to saveAttributes.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.Button @__BuildControlbtnSave() {
            System.Web.UI.WebControls.Button @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Button();
            this.btnSave = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "btnSave";
            @__ctrl.Text = "确定";
            @__ctrl.CssClass = "btn";
            @__ctrl.Click += new System.EventHandler(this.saveAttributes);
            return @__ctrl;
        }
        
        /// <summary>
        /// Template body of the attr dialog, in this order: roles area, rolesAdmin link, separator,
        /// real name, unit link, the block inside the HTML comment, userInfo, then the footer
        /// buttons.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control7(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl1 = this.@__BuildControlrolesArea();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<br />\r\n        "));
            System.Web.UI.WebControls.HyperLink @__ctrl2 = this.@__BuildControlrolesAdmin();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        <div class=\"sepline2\"></div>\r\n        "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl3 = this.@__BuildControldivRelaName();
            @__parser.AddParsedSubObject(@__ctrl3);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        所属机构："));
            System.Web.UI.WebControls.HyperLink @__ctrl4 = this.@__BuildControlhlUnit();
            @__parser.AddParsedSubObject(@__ctrl4);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<br />\r\n        <!--是否负责人："));
            System.Web.UI.WebControls.CheckBox @__ctrl5 = this.@__BuildControlcbRector();
            @__parser.AddParsedSubObject(@__ctrl5);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<br />\r\n        "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl6 = this.@__BuildControlmanaged();
            @__parser.AddParsedSubObject(@__ctrl6);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        <div class=\"sepline\"></div>-->\r\n        "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl7 = this.@__BuildControluserInfo();
            @__parser.AddParsedSubObject(@__ctrl7);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        <div class=\"footBtnArea\">\r\n            "));
            System.Web.UI.WebControls.Button @__ctrl8 = this.@__BuildControlbtnUnlock();
            @__parser.AddParsedSubObject(@__ctrl8);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            System.Web.UI.WebControls.Button @__ctrl9 = this.@__BuildControlbtnResetPwd();
            @__parser.AddParsedSubObject(@__ctrl9);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            System.Web.UI.WebControls.Button @__ctrl10 = this.@__BuildControlbtnSave();
            @__parser.AddParsedSubObject(@__ctrl10);
            // The final cancel button is plain HTML that only calls HideDialog() in the browser,
            // so it never posts back.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            <input type=\"button\" onclick=\"HideDialog();\" value=\"取消\" class" +
                        "=\"btn\" />\r\n        </div>\r\n    "));
        }
        
        /// <summary>
        /// Property dialog attr. Its ContentTemplate wraps __BuildControl__control7, and that
        /// method builds the dialog body whenever the template is instantiated into a container.
        /// The width is 420 and both built-in buttons are hidden, because the template has its own
        /// footer buttons.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private usercontrols_pop_ascx @__BuildControlattr() {
            usercontrols_pop_ascx @__ctrl;
            @__ctrl = new usercontrols_pop_ascx();
            this.attr = @__ctrl;
            @__ctrl.ContentTemplate = new CompiledTemplateBuilder(new BuildTemplateMethod(this.@__BuildControl__control7));
            @__ctrl.InitializeAsUserControl(this.Page);
            @__ctrl.ID = "attr";
            @__ctrl.Width = 420;
            @__ctrl.ShowOkButton = false;
            @__ctrl.ShowCanelButton = false;
            return @__ctrl;
        }
        
        /// <summary>
        /// Template body of the search dialog. The keyword input is plain HTML, not a server
        /// control, so its value exists only in the browser; onkeydown returns the result of
        /// chkEnterForSearch().
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control8(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        请输入要搜索的用户名（支持模糊搜索）：\r\n        <div class=\"center\" " +
                        "style=\"margin-top:2em\">\r\n            用户名：<input type=\"text\" id=\"keyword\" on" +
                        "keydown=\"return chkEnterForSearch();\" style=\"width:120px\" />\r\n        </div>\r" +
                        "\n    "));
        }
        
        /// <summary>
        /// Search dialog titled 搜索用户 (search users) whose OK button reads 搜索. Its client OK hook is
        /// set to return searchUser(); its body comes from __BuildControl__control8.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private usercontrols_pop_ascx @__BuildControlpopSearch() {
            usercontrols_pop_ascx @__ctrl;
            @__ctrl = new usercontrols_pop_ascx();
            this.popSearch = @__ctrl;
            @__ctrl.ContentTemplate = new CompiledTemplateBuilder(new BuildTemplateMethod(this.@__BuildControl__control8));
            @__ctrl.InitializeAsUserControl(this.Page);
            @__ctrl.ID = "popSearch";
            @__ctrl.Title = "搜索用户";
            @__ctrl.OkButtonText = "搜索";
            @__ctrl.OnOkClientClick = "return searchUser();";
            return @__ctrl;
        }
        
        /// <summary>
        /// Root node 公司 with Value "0" and Selected true, so it is the tree's SelectedNode until
        /// the user picks another unit.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.TreeNode @__BuildControl__control11() {
            System.Web.UI.WebControls.TreeNode @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.TreeNode();
            @__ctrl.Text = "公司";
            @__ctrl.Selected = true;
            @__ctrl.Value = "0";
            return @__ctrl;
        }
        
        /// <summary>
        /// Search node. Because NavigateUrl is set, the node renders as a link that runs
        /// ShowSearch() in the browser instead of posting back, so it never raises
        /// SelectedNodeChanged.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.TreeNode @__BuildControl__control12() {
            System.Web.UI.WebControls.TreeNode @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.TreeNode();
            @__ctrl.Text = "搜索用户";
            @__ctrl.ImageUrl = "images/data_find.gif";
            @__ctrl.NavigateUrl = "javascript:ShowSearch();";
            return @__ctrl;
        }
        
        /// <summary>
        /// Link node to reg.aspx with mode=init; NavigateUrl makes it a navigation link, not a
        /// selectable node.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.TreeNode @__BuildControl__control13() {
            System.Web.UI.WebControls.TreeNode @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.TreeNode();
            @__ctrl.Text = "设置默认用户信息";
            @__ctrl.ImageUrl = "images/exe.gif";
            @__ctrl.NavigateUrl = "reg.aspx?mode=init";
            return @__ctrl;
        }
        
        /// <summary>
        /// Link node to roles.aspx; like the two before it, it navigates and is never selected.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.TreeNode @__BuildControl__control14() {
            System.Web.UI.WebControls.TreeNode @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.TreeNode();
            @__ctrl.Text = "角色管理";
            @__ctrl.ImageUrl = "images/users.gif";
            @__ctrl.NavigateUrl = "roles.aspx";
            return @__ctrl;
        }
        
        /// <summary>
        /// Adds the four top-level nodes in display order. Only the first carries a Value and can
        /// be selected; the other three are navigation links.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control10(System.Web.UI.WebControls.TreeNodeCollection @__ctrl) {
            System.Web.UI.WebControls.TreeNode @__ctrl1 = this.@__BuildControl__control11();
            @__ctrl.Add(@__ctrl1);
            System.Web.UI.WebControls.TreeNode @__ctrl2 = this.@__BuildControl__control12();
            @__ctrl.Add(@__ctrl2);
            System.Web.UI.WebControls.TreeNode @__ctrl3 = this.@__BuildControl__control13();
            @__ctrl.Add(@__ctrl3);
            System.Web.UI.WebControls.TreeNode @__ctrl4 = this.@__BuildControl__control14();
            @__ctrl.Add(@__ctrl4);
        }
        
        /// <summary>
        /// Unit tree tv with lines from images/tree and ExpandDepth 1, so only the top level starts
        /// expanded. The selected node's background is FromArgb(187,187,187), a grey of #BBBBBB.
        /// Selecting a node posts back to ShowUnit.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.TreeView @__BuildControltv() {
            System.Web.UI.WebControls.TreeView @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.TreeView();
            this.tv = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "tv";
            @__ctrl.NodeWrap = false;
            @__ctrl.LineImagesFolder = "images/tree";
            @__ctrl.SelectedNodeStyle.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(187)))), ((int)(((byte)(187)))), ((int)(((byte)(187)))));
            @__ctrl.ExpandDepth = 1;
            @__ctrl.NodeStyle.HorizontalPadding = new System.Web.UI.WebControls.Unit(3D, System.Web.UI.WebControls.UnitType.Pixel);
            @__ctrl.ShowLines = true;
            @__ctrl.CssClass = "tree";
            this.@__BuildControl__control10(@__ctrl.Nodes);
            @__ctrl.SelectedNodeChanged += new System.EventHandler(this.ShowUnit);
            return @__ctrl;
        }
        
        /// <summary>
        /// Template body of divUnits: the tree between two whitespace literals.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control9(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            System.Web.UI.WebControls.TreeView @__ctrl1 = this.@__BuildControltv();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
        }
        
        /// <summary>
        /// UpdatePanel divUnits in Conditional mode. It refreshes only on a postback from a control
        /// inside it, a registered trigger, or an explicit Update() call. Block render mode wraps
        /// it in a div.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.UpdatePanel @__BuildControldivUnits() {
            System.Web.UI.UpdatePanel @__ctrl;
            @__ctrl = new System.Web.UI.UpdatePanel();
            this.divUnits = @__ctrl;
            @__ctrl.ContentTemplate = new CompiledTemplateBuilder(new BuildTemplateMethod(this.@__BuildControl__control9));
            @__ctrl.ID = "divUnits";
            @__ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            @__ctrl.RenderMode = System.Web.UI.UpdatePanelRenderMode.Block;
            return @__ctrl;
        }
        
        /// <summary>
        /// Empty div ID divLocation whose content has to come from server code.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControldivLocation() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.divLocation = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "divLocation";
            return @__ctrl;
        }
        
        /// <summary>
        /// Div objsDiv whose tooltip 请点击右键进行操作 tells the user to right-click to act. It sits in the
        /// same form as the menu_obj, menu_unit and menu_body menus.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlobjsDiv() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.objsDiv = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "objsDiv";
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("title", "请点击右键进行操作");
            return @__ctrl;
        }
        
        /// <summary>
        /// Template body of upObjs: divLocation followed by objsDiv.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control15(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl1 = this.@__BuildControldivLocation();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2 = this.@__BuildControlobjsDiv();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
        }
        
        /// <summary>
        /// UpdatePanel upObjs in Conditional mode. Its PreRender event calls AttObjEvent in the
        /// prerender phase of each request that builds the page, including async postbacks that do
        /// not refresh this panel.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.UpdatePanel @__BuildControlupObjs() {
            System.Web.UI.UpdatePanel @__ctrl;
            @__ctrl = new System.Web.UI.UpdatePanel();
            this.upObjs = @__ctrl;
            @__ctrl.ContentTemplate = new CompiledTemplateBuilder(new BuildTemplateMethod(this.@__BuildControl__control15));
            @__ctrl.ID = "upObjs";
            @__ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            @__ctrl.RenderMode = System.Web.UI.UpdatePanelRenderMode.Block;
            @__ctrl.PreRender += new System.EventHandler(this.AttObjEvent);
            return @__ctrl;
        }
        
        /// <summary>
        /// Button with CssClass "hide", and it also sits inside a hidden div. It is still rendered,
        /// so it can post back to ReloadTree, but the user cannot see it.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.Button @__BuildControlrefreshTree() {
            System.Web.UI.WebControls.Button @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Button();
            this.refreshTree = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this);
            @__ctrl.ID = "refreshTree";
            @__ctrl.CssClass = "hide";
            @__ctrl.Click += new System.EventHandler(this.ReloadTree);
            return @__ctrl;
        }
        
        /// <summary>
        /// Literal with no text set; it renders whatever server code assigns after the label 用户总数
        /// (user count).
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.Literal @__BuildControlusersCount() {
            System.Web.UI.WebControls.Literal @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Literal();
            this.usersCount = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "usersCount";
            return @__ctrl;
        }
        
        /// <summary>
        /// Empty list item inRole whose content has to come from server code.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlinRole() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("li");
            this.inRole = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "inRole";
            return @__ctrl;
        }
        
        /// <summary>
        /// Input of type button, so it does not submit the form by itself. Because a ServerClick
        /// handler is attached, it renders a postback call in its onclick that runs
        /// RefreshUsersCount.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlInputButton @__BuildControlupdateUsersCount() {
            System.Web.UI.HtmlControls.HtmlInputButton @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlInputButton();
            this.updateUsersCount = @__ctrl;
            @__ctrl.TemplateControl = this;
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("type", "button");
            @__ctrl.ID = "updateUsersCount";
            @__ctrl.ServerClick += new System.EventHandler(this.RefreshUsersCount);
            return @__ctrl;
        }
        
        /// <summary>
        /// Template body of upInfo: a list AttributeInfo holding the user count and inRole, then
        /// the updateUsersCount button.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control16(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            <ul id=\"AttributeInfo\">\r\n                <li>用户总数："));
            System.Web.UI.WebControls.Literal @__ctrl1 = this.@__BuildControlusersCount();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("</li>\r\n                "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2 = this.@__BuildControlinRole();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            </ul>\r\n            "));
            System.Web.UI.HtmlControls.HtmlInputButton @__ctrl3 = this.@__BuildControlupdateUsersCount();
            @__parser.AddParsedSubObject(@__ctrl3);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
        }
        
        /// <summary>
        /// UpdatePanel upInfo in Conditional mode. form1 places it inside the hidden div, so its
        /// refreshed content is never visible on the page.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.UpdatePanel @__BuildControlupInfo() {
            System.Web.UI.UpdatePanel @__ctrl;
            @__ctrl = new System.Web.UI.UpdatePanel();
            this.upInfo = @__ctrl;
            @__ctrl.ContentTemplate = new CompiledTemplateBuilder(new BuildTemplateMethod(this.@__BuildControl__control16));
            @__ctrl.ID = "upInfo";
            @__ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            return @__ctrl;
        }
        
        /// <summary>
        /// Form form1. It adds the two hidden fields first, then the ScriptManager, then the
        /// context menus, both dialogs, the two-column table with divUnits and upObjs, and finally
        /// the hidden div with refreshTree and upInfo.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlForm @__BuildControlform1() {
            System.Web.UI.HtmlControls.HtmlForm @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlForm();
            this.form1 = @__ctrl;
            @__ctrl.ID = "form1";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            System.Web.UI.WebControls.HiddenField @__ctrl1 = this.@__BuildControlcurUserName();
            @__parser.AddParsedSubObject(@__ctrl1);
            System.Web.UI.WebControls.HiddenField @__ctrl2 = this.@__BuildControlcurUnit();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            System.Web.UI.ScriptManager @__ctrl3 = this.@__BuildControls1();
            @__parser.AddParsedSubObject(@__ctrl3);
            // Object menu menu_obj. Its delete and cut links only call client functions, del() and
            // cut('User'); the properties entry that follows is the one server-side anchor in this
            // menu.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    <div class=\"menu\" id=\"menu_obj\">\r\n        <a accesskey=\"D\" href=" +
                        "\"#\" onclick=\"return del();\">删除 　　　Alt+D</a>\r\n        <a accesskey=\"X\" href" +
                        "=\"#\" onclick=\"return cut(\'User\');\">剪切 　　　Alt+X</a>\r\n        <div></div>\r\n    " +
                        "    "));
            System.Web.UI.HtmlControls.HtmlAnchor @__ctrl4 = this.@__BuildControlshowAttributes();
            @__parser.AddParsedSubObject(@__ctrl4);
            // Unit menu menu_unit, with open and cut links that are client-only, followed by the
            // server-side delUnit anchor.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    </div>\r\n    <div class=\"menu\" id=\"menu_unit\">\r\n        <a acces" +
                        "skey=\"O\" href=\"#\" onclick=\"ShowUnit();\" id=\"openUnit\">打开 　　　Alt+O</a>\r\n        " +
                        "<a accesskey=\"X\" href=\"#\" onclick=\"cut(\'Unit\');\">剪切 　　　Alt+X</a>\r\n        "));
            System.Web.UI.HtmlControls.HtmlAnchor @__ctrl5 = this.@__BuildControldelUnit();
            @__parser.AddParsedSubObject(@__ctrl5);
            // Body menu menu_body, with client-only links for adding a user and adding a unit,
            // followed by the server-side paste anchor.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    </div>\r\n    <div class=\"menu\" id=\"menu_body\">\r\n        <a a" +
                        "ccesskey=\"N\" href=\"#\" onclick=\"return createUser();\">添加用户　 Alt+N</a>\r\n        <" +
                        "a accesskey=\"U\" href=\"#\" onclick=\"return createUnit();\">添加机构　 Alt+U</a>\r\n        "));
            System.Web.UI.HtmlControls.HtmlAnchor @__ctrl6 = this.@__BuildControlpaste();
            @__parser.AddParsedSubObject(@__ctrl6);
            // Closes the body menu with a plain link to roles.aspx. It uses access key R, which
            // the showAttributes anchor in the object menu also uses.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        <div></div>\r\n        <a accesskey=\"R\" href=\"roles.aspx\">角色管" +
                        "理 　Alt+R</a>\r\n    </div>\r\n    \r\n    "));
            usercontrols_pop_ascx @__ctrl7 = this.@__BuildControlattr();
            @__parser.AddParsedSubObject(@__ctrl7);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    \r\n    "));
            usercontrols_pop_ascx @__ctrl8 = this.@__BuildControlpopSearch();
            @__parser.AddParsedSubObject(@__ctrl8);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    \r\n    <table cellpadding=\"0\" cellspacing=\"0\" id=\"main\"><tr><td id=\"" +
                        "tdUnits\" valign=\"top\">\r\n        "));
            System.Web.UI.UpdatePanel @__ctrl9 = this.@__BuildControldivUnits();
            @__parser.AddParsedSubObject(@__ctrl9);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    </td><td id=\"tdObjs\" valign=\"top\">\r\n        "));
            System.Web.UI.UpdatePanel @__ctrl10 = this.@__BuildControlupObjs();
            @__parser.AddParsedSubObject(@__ctrl10);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    </td></tr>\r\n    </table>\r\n    \r\n    <div class=\"hide\">\r\n   " +
                        "     "));
            System.Web.UI.WebControls.Button @__ctrl11 = this.@__BuildControlrefreshTree();
            @__parser.AddParsedSubObject(@__ctrl11);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            System.Web.UI.UpdatePanel @__ctrl12 = this.@__BuildControlupInfo();
            @__parser.AddParsedSubObject(@__ctrl12);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    </div>\r\n    \r\n    "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Root of the control tree. It sets page flags first, then calls InitializeCulture, then
        /// adds the doctype and html text, the head, the body with form1, and the closing tags.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControlTree(users_aspx @__ctrl) {
            // View state MAC stays on, so posted view state is checked against its signature.
            @__ctrl.EnableViewStateMac = true;
            // With event validation off, the page does not check posted event arguments against
            // the values registered while rendering.
            @__ctrl.EnableEventValidation = false;
            this.InitializeCulture();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            // XHTML 1.0 Transitional doctype and an html element with ID users.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\r\n<!DOCTYPE html PUBLIC \"-//W3C//DTD XHTML 1.0 Transitional//EN\" \"htt" +
                        "p://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd\">\r\n<html xmlns=\"http://ww" +
                        "w.w3.org/1999/xhtml\" id=\"users\">\r\n"));
            System.Web.UI.HtmlControls.HtmlHead @__ctrl1 = this.@__BuildControl__control2();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n<body>\r\n    "));
            System.Web.UI.HtmlControls.HtmlForm @__ctrl2 = this.@__BuildControlform1();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n</body>\r\n</html>\r\n"));
        }
        
        /// <summary>
        /// Order matters here: the base setup runs first, then the shared string resource is
        /// attached, then the whole control tree is built, and only then are the cached file
        /// dependencies added to the response.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            this.SetStringResourcePointer(ASP.users_aspx.@__stringResource, 0);
            this.@__BuildControlTree(this);
            this.AddWrappedFileDependencies(ASP.users_aspx.@__fileDependencies);
        }
        
        /// <summary>
        /// Returns a fixed number that identifies this page's control tree; the framework uses the
        /// page's type hash code when it handles view state.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override int GetTypeHashCode() {
            return -1309853220;
        }
        
        /// <summary>
        /// Adds nothing of its own; the base ProcessRequest runs the whole page lifecycle that
        /// begins with FrameworkInitialize.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override void ProcessRequest(System.Web.HttpContext context) {
            base.ProcessRequest(context);
        }
    }
}
