/*
 * Builds the server-side control tree for the ~/roles.aspx page and wires its controls to event
 * handlers inherited from velleno.web.roles. FrameworkInitialize drives it: it attaches a shared
 * string resource, then calls __BuildControlTree, which descends through one private builder per
 * server control and appends children in document order with IParserAccessor.AddParsedSubObject.
 * Builders for named controls also store the new control in the inherited field of the same name.
 * The permission form is a template handed to a usercontrols_pop_ascx pop-up, and role entries
 * come from a Repeater whose item template writes each data item between fixed markup. Static
 * fields filled by the first constructor call hold the string resource and file dependencies that
 * later instances reuse.
 */
namespace ASP {
    
    
    /// <summary>
    /// The roles page built from roles.aspx. It takes its behaviour and event handlers from
    /// velleno.web.roles and its layout from the builders below.
    /// </summary>
    public class roles_aspx : global::velleno.web.roles, System.Web.IHttpHandler {
        
        /// <summary>
        /// Set to true by the first constructor run so the string resource and dependency list
        /// below are built once per application domain rather than once per request.
        /// </summary>
        private static bool @__initialized;
        
        /// <summary>
        /// Result of ReadStringResource, captured by the first instance and reused by every later
        /// instance in FrameworkInitialize through SetStringResourcePointer.
        /// </summary>
        private static object @__stringResource;
        
        /// <summary>
        /// Wrapped form of the dependency paths listed in the constructor; FrameworkInitialize
        /// registers it on each new instance with AddWrappedFileDependencies.
        /// </summary>
        private static object @__fileDependencies;
        
        /// <summary>
        /// Sets the page's virtual path on every instance, and on the first instance only fills the
        /// static string resource and file dependency list.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        public roles_aspx() {
            string[] dependencies;
            // Assigned before the static block so that ReadStringResource and
            // GetWrappedFileDependencies run on a page that already knows its own location.
            this.AppRelativeVirtualPath = "~/roles.aspx";
            // The check and the flag set at the end are not atomic, so two instances created at
            // the same moment may both run this block; each writes the same kind of values to the
            // statics.
            if ((global::ASP.roles_aspx.@__initialized == false)) {
                global::ASP.roles_aspx.@__stringResource = this.ReadStringResource();
                // Four paths: the page markup and its code file, plus the pop-up user control and
                // its code file, because the page embeds usercontrols_pop_ascx.
                dependencies = new string[4];
                dependencies[0] = "~/roles.aspx";
                dependencies[1] = "~/roles.aspx.cs";
                dependencies[2] = "~/UserControls/pop.ascx";
                dependencies[3] = "~/UserControls/pop.ascx.cs";
                global::ASP.roles_aspx.@__fileDependencies = this.GetWrappedFileDependencies(dependencies);
                // Set last, after both statics are assigned, so a later instance never skips the
                // block while either static is still null.
                global::ASP.roles_aspx.@__initialized = true;
            }
        }
        
        /// <summary>
        /// Creates the page title element; its single child is a literal holding the visible title
        /// text.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlTitle @__BuildControl__control3() {
            System.Web.UI.HtmlControls.HtmlTitle @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlTitle();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            // The title text is added as a parsed child rather than set through a property, so it
            // renders exactly as written inside the title element.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("系统中的所有角色"));
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates a meta element that renders as http-equiv="X-UA-Compatible" with content "IE=7",
        /// asking browsers that honour this header to use that document mode.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlMeta @__BuildControl__control4() {
            System.Web.UI.HtmlControls.HtmlMeta @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlMeta();
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("http-equiv", "X-UA-Compatible");
            @__ctrl.Content = "IE=7";
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the head element in a fixed order: title, compatibility meta, then two script
        /// tags.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlHead @__BuildControl__control2() {
            System.Web.UI.HtmlControls.HtmlHead @__ctrl;
            // The id "head" lets page code reach the head through the HtmlHead instance; the title
            // and meta built by __BuildControl__control3 and __BuildControl__control4 become its
            // first two children.
            @__ctrl = new System.Web.UI.HtmlControls.HtmlHead("head");
            System.Web.UI.HtmlControls.HtmlTitle @__ctrl1 = this.@__BuildControl__control3();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            System.Web.UI.HtmlControls.HtmlMeta @__ctrl2 = this.@__BuildControl__control4();
            @__parser.AddParsedSubObject(@__ctrl2);
            // comm.js is listed before roles.js, so the browser loads and runs it first; any
            // functions roles.js uses from it are defined by the time roles.js runs.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    <script src=\"js/comm.js\" type=\"text/ecmascript\"></script>\r\n    <script src=" +
                    "\"js/roles.js\" type=\"text/ecmascript\"></script>\r\n"));
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the hidden field curRoleName and stores it in the inherited field of the same
        /// name; it starts with no Value, so whatever posts back through it must be set client-side
        /// or by page code.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.HiddenField @__BuildControlcurRoleName() {
            System.Web.UI.WebControls.HiddenField @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.HiddenField();
            this.curRoleName = @__ctrl;
            @__ctrl.ID = "curRoleName";
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds one script reference whose Name identifies the library script being replaced and
        /// whose Path points to the local copy under ~/js/MsAjax.js.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.ScriptReference @__BuildControl__control6() {
            System.Web.UI.ScriptReference @__ctrl;
            @__ctrl = new System.Web.UI.ScriptReference();
            @__ctrl.Name = "MicrosoftAjax.js";
            // ScriptMode.Auto leaves the choice between debug and release variants to the
            // ScriptManager's own rules.
            @__ctrl.ScriptMode = System.Web.UI.ScriptMode.Auto;
            @__ctrl.Path = "~/js/MsAjax.js";
            return @__ctrl;
        }
        
        /// <summary>
        /// Fills the ScriptManager's Scripts collection in place instead of returning a value; it
        /// is called only by __BuildControls1 with that manager's collection.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void @__BuildControl__control5(System.Web.UI.ScriptReferenceCollection @__ctrl) {
            System.Web.UI.ScriptReference @__ctrl1 = this.@__BuildControl__control6();
            @__ctrl.Add(@__ctrl1);
        }
        
        /// <summary>
        /// Creates the page's ScriptManager s1; the client-side scripts and the partial-update
        /// machinery used by the pop-up and the always-visible extender depend on it being in the
        /// form.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.ScriptManager @__BuildControls1() {
            System.Web.UI.ScriptManager @__ctrl;
            @__ctrl = new System.Web.UI.ScriptManager();
            this.s1 = @__ctrl;
            @__ctrl.ID = "s1";
            // Exposes page methods to client script, so static page methods marked for this in the
            // code-behind can be called from roles.js without a full postback.
            @__ctrl.EnablePageMethods = true;
            // Scripts is filled after ID and EnablePageMethods are set, so the replacement script
            // reference is present before the manager is added to the form.
            this.@__BuildControl__control5(@__ctrl.Scripts);
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the permissions menu entry as a server anchor; it renders with accesskey R and
        /// href "#", and a click posts back to the server.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlAnchor @__BuildControlshowAttributes() {
            System.Web.UI.HtmlControls.HtmlAnchor @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlAnchor();
            this.showAttributes = @__ctrl;
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("accesskey", "R");
            @__ctrl.HRef = "#";
            @__ctrl.ID = "showAttributes";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("权限 　　　Alt+R"));
            // Server clicks raise ShowAttributes from the base class; the other menu entries in
            // the form are plain client-side anchors and never reach the server.
            @__ctrl.ServerClick += new System.EventHandler(this.ShowAttributes);
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the system administration checkbox; it is the only checkbox in the pop-up that
        /// posts back as soon as it changes.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbSysAdmin() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbSysAdmin = @__ctrl;
            // TemplateControl points at the page because this checkbox is built inside the
            // pop-up's content template, so event handlers resolve against the page rather than
            // the template container.
            @__ctrl.TemplateControl = this;
            // ApplyStyleSheetSkin applies any stylesheet theme skin before other properties are
            // set, so the explicit values that follow override the skin.
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbSysAdmin";
            @__ctrl.Text = "系统管理";
            // AutoPostBack makes a tick or untick submit immediately, after which
            // cbSysAdmin_changed runs on the server.
            @__ctrl.AutoPostBack = true;
            @__ctrl.CheckedChanged += new System.EventHandler(this.cbSysAdmin_changed);
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the template-creation checkbox; without AutoPostBack its state only reaches the
        /// server with the next postback.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbTempletAdmin() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbTempletAdmin = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbTempletAdmin";
            @__ctrl.Text = "创建模板";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the order-management checkbox; like cbTempletAdmin it only reports its state on
        /// the next postback.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbOrderAdmin() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbOrderAdmin = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbOrderAdmin";
            @__ctrl.Text = "订单管理";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the publish checkbox for the information-centre row; this and the following
        /// permission checkboxes have no change handler here and are read when the form is
        /// submitted.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbPublish() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbPublish = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbPublish";
            @__ctrl.Text = "发布";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the browse checkbox that sits between publish and the read-level selector in the
        /// information-centre row.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbRead() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbRead = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbRead";
            @__ctrl.Text = "浏览";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the information read-level list empty; this builder adds no items, so any
        /// choices must be supplied before the page renders.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.DropDownList @__BuildControlddlInfoLevel() {
            System.Web.UI.WebControls.DropDownList @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.DropDownList();
            this.ddlInfoLevel = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "ddlInfoLevel";
            return @__ctrl;
        }
        
        /// <summary>
        /// Wraps the read-level label and ddlInfoLevel in one server span, so they can be reached
        /// and shown or hidden together through infoReadLevel.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlinfoReadLevel() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("span");
            this.infoReadLevel = @__ctrl;
            @__ctrl.ID = "infoReadLevel";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            // The label literal comes before the list, so the rendered order is label then
            // dropdown inside the span.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl(" - 权限级别："));
            System.Web.UI.WebControls.DropDownList @__ctrl1 = this.@__BuildControlddlInfoLevel();
            @__parser.AddParsedSubObject(@__ctrl1);
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the comment permission checkbox of the information-centre row.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbComment() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbComment = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbComment";
            @__ctrl.Text = "评论";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the manage permission checkbox, the last control in the information-centre row.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbAdmin() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbAdmin = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbAdmin";
            @__ctrl.Text = "管理";
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the information-centre list item; children render in the order publish, browse,
        /// read-level span, comment, manage, surrounded by whitespace literals.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlinfoPower() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("li");
            this.infoPower = @__ctrl;
            @__ctrl.ID = "infoPower";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                    信息中心："));
            System.Web.UI.WebControls.CheckBox @__ctrl1 = this.@__BuildControlcbPublish();
            @__parser.AddParsedSubObject(@__ctrl1);
            System.Web.UI.WebControls.CheckBox @__ctrl2 = this.@__BuildControlcbRead();
            @__parser.AddParsedSubObject(@__ctrl2);
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl3 = this.@__BuildControlinfoReadLevel();
            @__parser.AddParsedSubObject(@__ctrl3);
            System.Web.UI.WebControls.CheckBox @__ctrl4 = this.@__BuildControlcbComment();
            @__parser.AddParsedSubObject(@__ctrl4);
            System.Web.UI.WebControls.CheckBox @__ctrl5 = this.@__BuildControlcbAdmin();
            @__parser.AddParsedSubObject(@__ctrl5);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the send checkbox for the in-site message row.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbMsgSend() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbMsgSend = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbMsgSend";
            @__ctrl.Text = "允许发送";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the batch-send checkbox for the in-site message row; it is wrapped by
        /// spanMsgBatch rather than added to the row directly.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbMsgBatchSend() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbMsgBatchSend = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbMsgBatchSend";
            @__ctrl.Text = "允许群发";
            return @__ctrl;
        }
        
        /// <summary>
        /// Gives the message batch-send checkbox its own server span, so spanMsgBatch can be
        /// addressed separately from the single-send checkbox beside it.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlspanMsgBatch() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("span");
            this.spanMsgBatch = @__ctrl;
            @__ctrl.ID = "spanMsgBatch";
            System.Web.UI.WebControls.CheckBox @__ctrl1 = this.@__BuildControlcbMsgBatchSend();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the in-site message row; it carries the class "hide", so it starts hidden by
        /// stylesheet while still being rendered and posted.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlmsgPower() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("li");
            this.msgPower = @__ctrl;
            @__ctrl.ID = "msgPower";
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("class", "hide");
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                    站内消息："));
            System.Web.UI.WebControls.CheckBox @__ctrl1 = this.@__BuildControlcbMsgSend();
            @__parser.AddParsedSubObject(@__ctrl1);
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2 = this.@__BuildControlspanMsgBatch();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the send checkbox for the mail row; its text matches the other rows' send
        /// checkboxes, so code must tell them apart by ID.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbMailSend() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbMailSend = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbMailSend";
            @__ctrl.Text = "允许发送";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the batch-send checkbox of the mail row, placed inside spanMailBatch.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbMailBatchSend() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbMailBatchSend = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbMailBatchSend";
            @__ctrl.Text = "允许群发";
            return @__ctrl;
        }
        
        /// <summary>
        /// Server span around the mail batch-send checkbox, mirroring spanMsgBatch for the message
        /// row.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlspanMailBatch() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("span");
            this.spanMailBatch = @__ctrl;
            @__ctrl.ID = "spanMailBatch";
            System.Web.UI.WebControls.CheckBox @__ctrl1 = this.@__BuildControlcbMailBatchSend();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the mail permission row: label literal, cbMailSend, then the spanMailBatch
        /// wrapper.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlmailPower() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("li");
            this.mailPower = @__ctrl;
            @__ctrl.ID = "mailPower";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                    邮件权限："));
            System.Web.UI.WebControls.CheckBox @__ctrl1 = this.@__BuildControlcbMailSend();
            @__parser.AddParsedSubObject(@__ctrl1);
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2 = this.@__BuildControlspanMailBatch();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the send checkbox of the SMS row.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbSend() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbSend = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbSend";
            @__ctrl.Text = "允许发送";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the batch-send checkbox of the SMS row, placed inside spanBatch.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbBatchSend() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbBatchSend = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbBatchSend";
            @__ctrl.Text = "允许群发";
            return @__ctrl;
        }
        
        /// <summary>
        /// Server span around the SMS batch-send checkbox, following the same pattern as the
        /// message and mail rows.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlspanBatch() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("span");
            this.spanBatch = @__ctrl;
            @__ctrl.ID = "spanBatch";
            System.Web.UI.WebControls.CheckBox @__ctrl1 = this.@__BuildControlcbBatchSend();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the receive checkbox; the SMS row places it inside a plain span with class
        /// "hide".
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbReceive() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbReceive = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbReceive";
            @__ctrl.Text = "允许接收";
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the SMS permission row: label, cbSend, the spanBatch wrapper, then cbReceive.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlsmsPower() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("li");
            this.smsPower = @__ctrl;
            @__ctrl.ID = "smsPower";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                    短信权限："));
            System.Web.UI.WebControls.CheckBox @__ctrl1 = this.@__BuildControlcbSend();
            @__parser.AddParsedSubObject(@__ctrl1);
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2 = this.@__BuildControlspanBatch();
            @__parser.AddParsedSubObject(@__ctrl2);
            // This span is plain markup, not a server control, so the receive checkbox stays
            // hidden by stylesheet only and cannot be revealed through a field; its state is still
            // posted.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<span class=\"hide\">"));
            System.Web.UI.WebControls.CheckBox @__ctrl3 = this.@__BuildControlcbReceive();
            @__parser.AddParsedSubObject(@__ctrl3);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("</span>\r\n                "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the communication permissions fieldset with a legend and an unordered list
        /// holding, in order, the information, message, mail and SMS rows.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlcommPower() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("fieldset");
            this.commPower = @__ctrl;
            // Set to the page because this fieldset is built inside the pop-up's content template,
            // like the checkboxes there.
            @__ctrl.TemplateControl = this;
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("class", "fieldarea");
            @__ctrl.ID = "commPower";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            // The opening ul lives in this literal and the closing ul in the literal at the end,
            // so the four row builders must stay between them to produce valid list markup.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<legend>信息沟通权限</legend>\r\n            <ul>\r\n                "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl1 = this.@__BuildControlinfoPower();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2 = this.@__BuildControlmsgPower();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl3 = this.@__BuildControlmailPower();
            @__parser.AddParsedSubObject(@__ctrl3);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl4 = this.@__BuildControlsmsPower();
            @__parser.AddParsedSubObject(@__ctrl4);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            </ul>\r\n        "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the template selector in the template-permissions legend; choosing another entry
        /// posts back at once and runs TempletChanged.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.DropDownList @__BuildControlddlTempletPower() {
            System.Web.UI.WebControls.DropDownList @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.DropDownList();
            this.ddlTempletPower = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "ddlTempletPower";
            @__ctrl.AutoPostBack = true;
            @__ctrl.SelectedIndexChanged += new System.EventHandler(this.TempletChanged);
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the prompt div shown inside the template fieldset; its inline style and default
        /// text are set here and page code can change them through msg.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlmsg() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.msg = @__ctrl;
            @__ctrl.ID = "msg";
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("style", "margin:6px;color:#888;text-align:left");
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("请选择要设置权限的模板！"));
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the full-control checkbox that heads the hidden PowerZone block.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbFullPower() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbFullPower = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbFullPower";
            @__ctrl.Text = "完全控制";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the read-permission list inside PowerZone; like ddlInfoLevel it starts with no
        /// items.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.DropDownList @__BuildControlddlReadPower() {
            System.Web.UI.WebControls.DropDownList @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.DropDownList();
            this.ddlReadPower = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "ddlReadPower";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the checkbox that restricts browsing to records matching a condition; the
        /// condition itself is edited client-side through the adjacent ShowFilter link.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbReadCond() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbReadCond = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbReadCond";
            @__ctrl.Text = "仅允许浏览符合条件的记录：";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the first of three edit-permission radio buttons; the shared GroupName
        /// "editPower" makes them mutually exclusive in the browser.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.RadioButton @__BuildControlrbNo() {
            System.Web.UI.WebControls.RadioButton @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.RadioButton();
            this.rbNo = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "rbNo";
            @__ctrl.GroupName = "editPower";
            @__ctrl.Text = "无";
            return @__ctrl;
        }
        
        /// <summary>
        /// Second radio of the editPower group, selecting every field as editable.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.RadioButton @__BuildControlrbAll() {
            System.Web.UI.WebControls.RadioButton @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.RadioButton();
            this.rbAll = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "rbAll";
            @__ctrl.GroupName = "editPower";
            @__ctrl.Text = "全部字段";
            return @__ctrl;
        }
        
        /// <summary>
        /// Third radio of the editPower group, selecting only chosen fields; the field list lives
        /// in the enFields fieldset that follows it.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.RadioButton @__BuildControlrbSome() {
            System.Web.UI.WebControls.RadioButton @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.RadioButton();
            this.rbSome = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "rbSome";
            @__ctrl.GroupName = "editPower";
            @__ctrl.Text = "指定字段";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the editable-field list; Horizontal with Flow layout renders the checkboxes in a
        /// line without a wrapping table, and no items are added here.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBoxList @__BuildControlcblFields() {
            System.Web.UI.WebControls.CheckBoxList @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBoxList();
            this.cblFields = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cblFields";
            @__ctrl.RepeatDirection = System.Web.UI.WebControls.RepeatDirection.Horizontal;
            @__ctrl.RepeatLayout = System.Web.UI.WebControls.RepeatLayout.Flow;
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the editable-fields fieldset: a legend with two client-side links, then
        /// cblFields.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlenFields() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("fieldset");
            this.enFields = @__ctrl;
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("style", "padding:2px 1px 2px 2px;");
            @__ctrl.ID = "enFields";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            // The links pass 'attr_enFields' to SelectAll and RevSelect; that string combines the
            // pop-up's ID "attr" with this fieldset's ID, so renaming either control means
            // updating this markup.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<legend>允许编辑的字段：<a href=\"javascript:void(0);\" onclick=\"SelectAll(true," +
                    "\'attr_enFields\');\">全选</a>&nbsp;<a href=\"javascript:void(0);\" onclick=\"RevSelect(\'attr_" +
                    "enFields\');\">反选</a></legend>\r\n                    "));
            System.Web.UI.WebControls.CheckBoxList @__ctrl1 = this.@__BuildControlcblFields();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            return @__ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbEnAdd() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbEnAdd = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbEnAdd";
            @__ctrl.Text = "允许添加记录";
            return @__ctrl;
        }
        
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbProtOthers() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbProtOthers = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbProtOthers";
            @__ctrl.Text = "禁止编辑他人添加的记录";
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the per-template permission block: full control, read permission and condition,
        /// edit permission radios, the field list, then add and protect options.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlPowerZone() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.PowerZone = @__ctrl;
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("class", "inFieldset");
            @__ctrl.ID = "PowerZone";
            // Visible false means the block and all its children are not rendered at all, rather
            // than hidden by style, until page code sets PowerZone.Visible to true.
            @__ctrl.Visible = false;
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            System.Web.UI.WebControls.CheckBox @__ctrl1 = this.@__BuildControlcbFullPower();
            @__parser.AddParsedSubObject(@__ctrl1);
            // The rwPower div opened here is closed in the literal after cbProtOthers, so every
            // control built in between renders inside it.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            <div id=\"rwPower\" style=\"padding-left:20px\">\r\n                浏览权限：<s" +
                    "pan style=\"+margin-left:4px\">"));
            System.Web.UI.WebControls.DropDownList @__ctrl2 = this.@__BuildControlddlReadPower();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("</span>&nbsp;"));
            System.Web.UI.WebControls.CheckBox @__ctrl3 = this.@__BuildControlcbReadCond();
            @__parser.AddParsedSubObject(@__ctrl3);
            // ShowFilter and What are client functions defined outside this class; the What call
            // passes 'SecLevel' as its argument.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<a href=\"javascript:void(0);\" onclick=\"return ShowFilter(this);\">设置条件</a><img sr" +
                    "c=\"images/what.gif\" alt=\"如何设置浏览权限？\" onclick=\"What(\'SecLevel\')\" class=\"what\" /><br />\r\n   " +
                    "             编辑权限："));
            System.Web.UI.WebControls.RadioButton @__ctrl4 = this.@__BuildControlrbNo();
            @__parser.AddParsedSubObject(@__ctrl4);
            System.Web.UI.WebControls.RadioButton @__ctrl5 = this.@__BuildControlrbAll();
            @__parser.AddParsedSubObject(@__ctrl5);
            System.Web.UI.WebControls.RadioButton @__ctrl6 = this.@__BuildControlrbSome();
            @__parser.AddParsedSubObject(@__ctrl6);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<br />\r\n                "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl7 = this.@__BuildControlenFields();
            @__parser.AddParsedSubObject(@__ctrl7);
            // spanOptions is plain markup holding cbEnAdd and cbProtOthers, so it has no server
            // field and can only be reached from client script.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                <span id=\"spanOptions\">"));
            System.Web.UI.WebControls.CheckBox @__ctrl8 = this.@__BuildControlcbEnAdd();
            @__parser.AddParsedSubObject(@__ctrl8);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("　"));
            System.Web.UI.WebControls.CheckBox @__ctrl9 = this.@__BuildControlcbProtOthers();
            @__parser.AddParsedSubObject(@__ctrl9);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("</span>\r\n            </div>\r\n            "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the template permissions fieldset: the legend holds the template selector,
        /// followed by the msg prompt and the initially hidden PowerZone.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControltPowers() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("fieldset");
            this.tPowers = @__ctrl;
            @__ctrl.TemplateControl = this;
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("class", "fieldarea");
            @__ctrl.ID = "tPowers";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            // The legend is split across two literals so ddlTempletPower sits inside the legend
            // element itself.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<legend>模板权限："));
            System.Web.UI.WebControls.DropDownList @__ctrl1 = this.@__BuildControlddlTempletPower();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("</legend>\r\n            "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl2 = this.@__BuildControlmsg();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl3 = this.@__BuildControlPowerZone();
            @__parser.AddParsedSubObject(@__ctrl3);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the apply-to-every-template checkbox, not rendered until page code sets its
        /// Visible to true.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.CheckBox @__BuildControlcbApplyToAll() {
            System.Web.UI.WebControls.CheckBox @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.CheckBox();
            this.cbApplyToAll = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "cbApplyToAll";
            @__ctrl.Visible = false;
            @__ctrl.ToolTip = "使当前角色对每一个模板都具有当前所设置的模板权限";
            @__ctrl.Text = "应用到所有模板";
            return @__ctrl;
        }
        
        /// <summary>
        /// Fills the pop-up's content template: the system permissions fieldset, commPower, tPowers
        /// and cbApplyToAll, in that order; it runs whenever the pop-up instantiates its template
        /// into a container.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void @__BuildControl__control7(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            // The system permissions fieldset is plain markup, so only its three checkboxes are
            // server controls with fields.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        <fieldset class=\"fieldarea\"><legend>系统权限</legend>\r\n            <div class" +
                    "=\"inFieldset\">\r\n                "));
            System.Web.UI.WebControls.CheckBox @__ctrl1 = this.@__BuildControlcbSysAdmin();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            System.Web.UI.WebControls.CheckBox @__ctrl2 = this.@__BuildControlcbTempletAdmin();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            System.Web.UI.WebControls.CheckBox @__ctrl3 = this.@__BuildControlcbOrderAdmin();
            @__parser.AddParsedSubObject(@__ctrl3);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            </div>\r\n        </fieldset>\r\n        "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl4 = this.@__BuildControlcommPower();
            @__parser.AddParsedSubObject(@__ctrl4);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl5 = this.@__BuildControltPowers();
            @__parser.AddParsedSubObject(@__ctrl5);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            System.Web.UI.WebControls.CheckBox @__ctrl6 = this.@__BuildControlcbApplyToAll();
            @__parser.AddParsedSubObject(@__ctrl6);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
        }
        
        /// <summary>
        /// Creates the pop-up user control attr, hands it the permission form as its content
        /// template and links its OK button to saveAttributes.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private usercontrols_pop_ascx @__BuildControlattr() {
            usercontrols_pop_ascx @__ctrl;
            @__ctrl = new usercontrols_pop_ascx();
            this.attr = @__ctrl;
            // The template is a delegate to __BuildControl__control7, so the permission controls
            // are only built when the pop-up instantiates its template.
            @__ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.@__BuildControl__control7));
            // Initialized as a user control against the page before its ID and events are set, so
            // it takes part in the page's lifecycle like a declared user control.
            @__ctrl.InitializeAsUserControl(this.Page);
            @__ctrl.ID = "attr";
            // Client script run after the pop-up updates; it calls setReadLevel and then
            // setReadCond.
            @__ctrl.OnClientUpdated = "setReadLevel();setReadCond();";
            // With HideOnOkClientClick false, clicking OK does not close the pop-up on the client;
            // it stays open while saveAttributes handles the OK click.
            @__ctrl.HideOnOkClientClick = false;
            @__ctrl.Width = 430;
            @__ctrl.OkClick += new System.EventHandler(this.saveAttributes);
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the per-item literal for the role list: two fixed strings around one bound
        /// value, so an item renders as static 0, the bound string, then static 1.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.DataBoundLiteralControl @__BuildControl__control9() {
            System.Web.UI.DataBoundLiteralControl @__ctrl;
            @__ctrl = new System.Web.UI.DataBoundLiteralControl(2, 1);
            @__ctrl.TemplateControl = this;
            // Example: a data item "Editors" renders as a div of class "obj rolebg" holding an
            // empty div and a span containing Editors.
            @__ctrl.SetStaticString(0, "<div class=\"obj rolebg\"><div></div><span>");
            @__ctrl.SetStaticString(1, "</span></div>");
            // The bound slot stays empty until DataBinding runs, so items only show text after the
            // Repeater is data-bound.
            @__ctrl.DataBinding += new System.EventHandler(this.@__DataBind__control9);
            return @__ctrl;
        }
        
        /// <summary>
        /// Fills the literal's single bound slot with the current Repeater item's data item
        /// converted to text.
        /// </summary>
        public void @__DataBind__control9(object sender, System.EventArgs e) {
            System.Web.UI.DataBoundLiteralControl @__ctrl = ((System.Web.UI.DataBoundLiteralControl)(sender));
            // The cast assumes the literal sits directly in a RepeaterItem; used in any other
            // container this line throws InvalidCastException.
            System.Web.UI.WebControls.RepeaterItem Container = ((System.Web.UI.WebControls.RepeaterItem)(@__ctrl.BindingContainer));
            // Convert.ToString turns a null data item into an empty string and uses the current
            // culture for numbers and dates, so a role object prints through its ToString.
            @__ctrl.SetDataBoundString(0, System.Convert.ToString(Container.DataItem, System.Globalization.CultureInfo.CurrentCulture));
        }
        
        /// <summary>
        /// Item template builder: adds one bound literal per Repeater item, built fresh for every
        /// item.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void @__BuildControl__control8(System.Web.UI.Control @__ctrl) {
            System.Web.UI.DataBoundLiteralControl @__ctrl1 = this.@__BuildControl__control9();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
        }
        
        /// <summary>
        /// Creates the role Repeater with its item template; no data source is set here, so it
        /// renders nothing until page code binds it.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.Repeater @__BuildControlrptRoles() {
            System.Web.UI.WebControls.Repeater @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Repeater();
            this.rptRoles = @__ctrl;
            @__ctrl.ItemTemplate = new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.@__BuildControl__control8));
            @__ctrl.ID = "rptRoles";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the loading image; its ID "loading" is the target named by the avce extender.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.WebControls.Image @__BuildControlloading() {
            System.Web.UI.WebControls.Image @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Image();
            this.loading = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "loading";
            @__ctrl.ImageUrl = "images/loading.gif";
            return @__ctrl;
        }
        
        /// <summary>
        /// Keeps the loading image fixed at the horizontal centre and vertical middle of the
        /// browser window while the page scrolls.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private AjaxControlToolkit.AlwaysVisibleControlExtender @__BuildControlavce() {
            AjaxControlToolkit.AlwaysVisibleControlExtender @__ctrl;
            @__ctrl = new AjaxControlToolkit.AlwaysVisibleControlExtender();
            this.avce = @__ctrl;
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "avce";
            // TargetControlID is matched by ID, so renaming the loading image means changing this
            // string as well.
            @__ctrl.TargetControlID = "loading";
            @__ctrl.HorizontalSide = AjaxControlToolkit.HorizontalSide.Center;
            @__ctrl.VerticalSide = AjaxControlToolkit.VerticalSide.Middle;
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the form and its children in order: the hidden role name, the ScriptManager, two
        /// context menus, the pop-up, the role list, the loading image and its extender.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private System.Web.UI.HtmlControls.HtmlForm @__BuildControlform1() {
            System.Web.UI.HtmlControls.HtmlForm @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlForm();
            this.form1 = @__ctrl;
            @__ctrl.ID = "form1";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            System.Web.UI.WebControls.HiddenField @__ctrl1 = this.@__BuildControlcurRoleName();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            // The ScriptManager is added before the pop-up and the extender, since those controls
            // need a ScriptManager placed ahead of them in the form.
            System.Web.UI.ScriptManager @__ctrl2 = this.@__BuildControls1();
            @__parser.AddParsedSubObject(@__ctrl2);
            // The object menu opened here holds client-only links and is closed by the literal
            // after showAttributes, which makes the server anchor its last entry.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl(@"
    <div class=""menu"" id=""menu_obj"">
        <a accesskey=""L"" href=""#"" onclick=""return listUsers();"">列出用户　 Alt+L</a>
        <a accesskey=""D"" href=""#"" onclick=""return del();"">删除 　　　Alt+D</a>
        <div></div>
        "));
            System.Web.UI.HtmlControls.HtmlAnchor @__ctrl3 = this.@__BuildControlshowAttributes();
            @__parser.AddParsedSubObject(@__ctrl3);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl(@"
   </div>

    <div class=""menu"" id=""menu_body"">
        <a accesskey=""N"" href=""#"" onclick=""return createRole();"">添加新角色 Alt+N</a>
        <a accesskey=""U"" href=""#"" onclick=""location='users.aspx';"">用户管理　 Alt+U</a>
   </div>

    "));
            usercontrols_pop_ascx @__ctrl4 = this.@__BuildControlattr();
            @__parser.AddParsedSubObject(@__ctrl4);
            // A fixed, locked entry for anonymous users is written ahead of the Repeater output,
            // so it always appears first in objsDiv and never comes from bound data.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl(@"
    
    <div id=""objsDiv"">
        <div class=""obj role_locked""><div></div><span>匿名用户</span></div>
        "));
            System.Web.UI.WebControls.Repeater @__ctrl5 = this.@__BuildControlrptRoles();
            @__parser.AddParsedSubObject(@__ctrl5);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    </div>\r\n\r\n    "));
            System.Web.UI.WebControls.Image @__ctrl6 = this.@__BuildControlloading();
            @__parser.AddParsedSubObject(@__ctrl6);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    "));
            AjaxControlToolkit.AlwaysVisibleControlExtender @__ctrl7 = this.@__BuildControlavce();
            @__parser.AddParsedSubObject(@__ctrl7);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\r\n    "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the whole page: page-level settings first, then the doctype and html opening, the
        /// head, the body with the form, and the closing tags.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        private void @__BuildControlTree(global::ASP.roles_aspx @__ctrl) {
            // View state MAC is on, so posted view state is checked against its message
            // authentication code before it is used.
            @__ctrl.EnableViewStateMac = true;
            // Event validation is off, so postback and callback arguments are not checked against
            // values registered during rendering.
            @__ctrl.EnableEventValidation = false;
            // Culture is set before any control is built, so culture-sensitive conversions during
            // building and binding, such as in __DataBind__control9, use it.
            this.InitializeCulture();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl(@"

<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">
<html xmlns=""http://www.w3.org/1999/xhtml"" id=""roles"">
"));
            System.Web.UI.HtmlControls.HtmlHead @__ctrl1 = this.@__BuildControl__control2();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n<body>\r\n    "));
            System.Web.UI.HtmlControls.HtmlForm @__ctrl2 = this.@__BuildControlform1();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n</body>\r\n</html>\r\n"));
        }
        
        /// <summary>
        /// Runs once per page instance before the lifecycle starts; the order matters because the
        /// controls reference the string resource and dependencies prepared earlier.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            // Points the page at the shared string resource captured by the first constructor
            // call, before the control tree is built.
            this.SetStringResourcePointer(global::ASP.roles_aspx.@__stringResource, 0);
            // Passing this makes the page itself the root container of the tree.
            this.@__BuildControlTree(this);
            // Registers the dependency list so changes to the page, its code file or the pop-up
            // control are tracked.
            this.AddWrappedFileDependencies(global::ASP.roles_aspx.@__fileDependencies);
        }
        
        /// <summary>
        /// Returns the same constant on every call, independent of instance state.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        public override int GetTypeHashCode() {
            return 1680060403;
        }
        
        /// <summary>
        /// Overrides ProcessRequest only to pass the context straight to the base implementation,
        /// which runs the page lifecycle.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        public override void ProcessRequest( System.Web.HttpContext context) {
            base.ProcessRequest(context);
        }
    }
}
