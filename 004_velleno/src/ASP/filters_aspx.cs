/*
 * Builds the server-side control tree for a filter management page and serves it as an HTTP
 * handler. The constructor records, once per process, the page's string resource and the files it
 * depends on in static fields. FrameworkInitialize then attaches these to each new page instance
 * and calls a chain of private builder methods that assemble head, form, script manager,
 * validation summary, update panel, repeater templates and buttons. Each builder also stores its
 * control in the matching inherited field and wires events to inherited handlers such as
 * rptFilters_Command, rptFilters_ItemBound and toAdd.
 */
namespace ASP {
    using System;
    using System.Web;
    using System.Web.Security;
    using System.Web.UI;
    using System.Web.UI.HtmlControls;
    using System.Web.UI.WebControls;
    using System.Web.UI.WebControls.WebParts;
    using velleno.Common;
    using velleno.BLL;
    using velleno.Model;
    
    
    /// <summary>
    /// Derives from velleno.web.Filters, which must declare the fields assigned here
    /// (ScriptManager1, ValSum, pageTitle, EmptyPrompt, rptFilters, UpdatePanel1, btnAdd, form1)
    /// and the three event handlers, or this class will not build.
    /// </summary>
    public class filters_aspx : global::velleno.web.Filters, global::System.Web.IHttpHandler {
        
        /// <summary>
        /// Static, so shared by every instance; once set to true the constructor skips rereading
        /// the resource and dependency list.
        /// </summary>
        private static bool @__initialized;
        
        /// <summary>
        /// Filled on the first construction and handed to every later instance in
        /// FrameworkInitialize.
        /// </summary>
        private static object @__stringResource;
        
        /// <summary>
        /// Wrapped list of the markup and code-behind paths, stored once and added to each
        /// instance's dependencies.
        /// </summary>
        private static object @__fileDependencies;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public filters_aspx() {
            string[] dependencies;
            this.AppRelativeVirtualPath = "~/filters.aspx";
            // The flag is set only after both static fields are filled, so an instance never sees
            // the flag true with those fields still empty.
            if ((global::ASP.filters_aspx.@__initialized == false)) {
                global::ASP.filters_aspx.@__stringResource = this.ReadStringResource();
                dependencies = new string[2];
                dependencies[0] = "~/filters.aspx";
                dependencies[1] = "~/Filters.aspx.cs";
                global::ASP.filters_aspx.@__fileDependencies = this.GetWrappedFileDependencies(dependencies);
                global::ASP.filters_aspx.@__initialized = true;
            }
        }

        /// <summary>
        /// Creates the head's title element; its only child is a literal holding the page title
        /// text.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTitle @__BuildControl__control3() {
            System.Web.UI.HtmlControls.HtmlTitle @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlTitle();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("过滤器管理"));
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the head control with the title first, then a literal script tag loading
        /// js/comm.js, so the title renders before the script in the output.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlHead @__BuildControl__control2() {
            System.Web.UI.HtmlControls.HtmlHead @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlHead("head");
            System.Web.UI.HtmlControls.HtmlTitle @__ctrl1 = this.@__BuildControl__control3();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n    <script src=\"js/comm.js\" type=\"text/ecmascript\"></script>\r\n"));
            return @__ctrl;
        }
        
        /// <summary>
        /// Describes one script reference: by giving both the framework script name and a Path, the
        /// ScriptManager serves ~/js/MsAjax.js in place of the built-in MicrosoftAjax.js.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.ScriptReference @__BuildControl__control5() {
            System.Web.UI.ScriptReference @__ctrl;
            @__ctrl = new System.Web.UI.ScriptReference();
            @__ctrl.Name = "MicrosoftAjax.js";
            // Auto lets the ScriptManager pick debug or release script mode from the application's
            // settings.
            @__ctrl.ScriptMode = System.Web.UI.ScriptMode.Auto;
            @__ctrl.Path = "~/js/MsAjax.js";
            return @__ctrl;
        }
        
        /// <summary>
        /// Fills the ScriptManager's Scripts collection; it currently adds exactly one reference.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control4(System.Web.UI.ScriptReferenceCollection @__ctrl) {
            System.Web.UI.ScriptReference @__ctrl1 = this.@__BuildControl__control5();
            @__ctrl.Add(@__ctrl1);
        }
        
        /// <summary>
        /// Creates the ScriptManager that the UpdatePanel needs; it is placed inside the form ahead
        /// of the panel, since an UpdatePanel requires a ScriptManager on the page.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.ScriptManager @__BuildControlScriptManager1() {
            System.Web.UI.ScriptManager @__ctrl;
            @__ctrl = new System.Web.UI.ScriptManager();
            this.ScriptManager1 = @__ctrl;
            @__ctrl.ID = "ScriptManager1";
            this.@__BuildControl__control4(@__ctrl.Scripts);
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the validation summary for group "add": with ShowMessageBox true and ShowSummary
        /// false, validation errors appear in a browser alert instead of inline text.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.ValidationSummary @__BuildControlValSum() {
            System.Web.UI.WebControls.ValidationSummary @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.ValidationSummary();
            this.ValSum = @__ctrl;
            // The skin is applied before the ID and display properties are set, so these explicit
            // values override anything the theme's skin supplies.
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "ValSum";
            @__ctrl.ShowMessageBox = true;
            @__ctrl.ShowSummary = false;
            @__ctrl.ValidationGroup = "add";
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates an empty div with ID pageTitle and CSS class pageTitle; it has no children here.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlpageTitle() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.pageTitle = @__ctrl;
            @__ctrl.ID = "pageTitle";
            ((System.Web.UI.IAttributeAccessor)(@__ctrl)).SetAttribute("class", "pageTitle");
            return @__ctrl;
        }
        
        /// <summary>
        /// Creates the EmptyPrompt div hidden; with Visible false it is not rendered at all until
        /// code sets Visible to true.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlGenericControl @__BuildControlEmptyPrompt() {
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlGenericControl("div");
            this.EmptyPrompt = @__ctrl;
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "EmptyPrompt";
            @__ctrl.Visible = false;
            return @__ctrl;
        }
        
        /// <summary>
        /// Header template for the repeater: a single literal holding one table header row of six
        /// columns, the last header spanning the two action columns.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control7(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("<tr><th style=\"width:28px\">序号</th><th style=\"width:120px\">名称</th><th>过滤规则描述</th" +
                        "><th style=\"width:36px\">隐藏</th><th style=\"width:72px\" colspan=\"2\">操作</th></tr>"));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTableCell @__BuildControl__control11() {
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlTableCell("td");
            @__ctrl.Align = "center";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTableCell @__BuildControl__control12() {
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlTableCell("td");
            @__ctrl.Align = "center";
            return @__ctrl;
        }
        
        /// <summary>
        /// The only item cell without center alignment, sitting under the third, unsized header
        /// column.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTableCell @__BuildControl__control13() {
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlTableCell("td");
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTableCell @__BuildControl__control14() {
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlTableCell("td");
            @__ctrl.Align = "center";
            return @__ctrl;
        }
        
        /// <summary>
        /// Edit link for one repeater item; its CommandName "edit" bubbles up through the
        /// repeater's ItemCommand to rptFilters_Command.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.LinkButton @__BuildControl__control16() {
            System.Web.UI.WebControls.LinkButton @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.LinkButton();
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.CommandName = "edit";
            @__ctrl.ID = "lbEdit";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("编辑"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTableCell @__BuildControl__control15() {
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlTableCell("td");
            @__ctrl.Align = "center";
            System.Web.UI.WebControls.LinkButton @__ctrl1 = this.@__BuildControl__control16();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            return @__ctrl;
        }
        
        /// <summary>
        /// Delete link for one repeater item with CommandName "del", handled by the same
        /// ItemCommand handler as edit.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.LinkButton @__BuildControl__control18() {
            System.Web.UI.WebControls.LinkButton @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.LinkButton();
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.CommandName = "del";
            @__ctrl.ID = "lbDel";
            // The client-side confirm runs first; if the user cancels, the script returns false
            // and the postback and the "del" command never happen.
            @__ctrl.OnClientClick = "return confirm(\'确定要删除此过滤器吗？\');";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("删除"));
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTableCell @__BuildControl__control17() {
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlTableCell("td");
            @__ctrl.Align = "center";
            System.Web.UI.WebControls.LinkButton @__ctrl1 = this.@__BuildControl__control18();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(@__ctrl1);
            return @__ctrl;
        }
        
        /// <summary>
        /// Adds the six item cells in column order to match the header: four empty cells (all but
        /// the third centered), then the edit cell, then the delete cell.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control10(System.Web.UI.HtmlControls.HtmlTableCellCollection @__ctrl) {
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl1 = this.@__BuildControl__control11();
            @__ctrl.Add(@__ctrl1);
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl2 = this.@__BuildControl__control12();
            @__ctrl.Add(@__ctrl2);
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl3 = this.@__BuildControl__control13();
            @__ctrl.Add(@__ctrl3);
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl4 = this.@__BuildControl__control14();
            @__ctrl.Add(@__ctrl4);
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl5 = this.@__BuildControl__control15();
            @__ctrl.Add(@__ctrl5);
            System.Web.UI.HtmlControls.HtmlTableCell @__ctrl6 = this.@__BuildControl__control17();
            @__ctrl.Add(@__ctrl6);
        }
        
        /// <summary>
        /// Builds the row used for each repeater item; ID ItemTr repeats in every item, but each
        /// RepeaterItem is a naming container, so client IDs stay distinct.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlTableRow @__BuildControl__control9() {
            System.Web.UI.HtmlControls.HtmlTableRow @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlTableRow();
            @__ctrl.TemplateControl = this;
            @__ctrl.ID = "ItemTr";
            this.@__BuildControl__control10(@__ctrl.Cells);
            return @__ctrl;
        }
        
        /// <summary>
        /// Item template body: whitespace literals around the ItemTr row; the repeater calls this
        /// once per data item, so each item gets its own fresh row and links.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control8(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n                "));
            System.Web.UI.HtmlControls.HtmlTableRow @__ctrl1 = this.@__BuildControl__control9();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
        }
        
        /// <summary>
        /// Builds the filter list repeater, storing it in rptFilters before the templates and
        /// handlers are attached.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.Repeater @__BuildControlrptFilters() {
            System.Web.UI.WebControls.Repeater @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Repeater();
            this.rptFilters = @__ctrl;
            @__ctrl.TemplateControl = this;
            // Templates are wrapped as builder delegates, so the header and item rows are created
            // only when the repeater instantiates them during data binding or view state restore.
            @__ctrl.HeaderTemplate = new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.@__BuildControl__control7));
            @__ctrl.ItemTemplate = new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.@__BuildControl__control8));
            @__ctrl.ID = "rptFilters";
            // ItemCommand receives the edit and delete commands; ItemDataBound runs for each item
            // as it is bound, which is where per-row content can be set.
            @__ctrl.ItemCommand += new System.Web.UI.WebControls.RepeaterCommandEventHandler(this.rptFilters_Command);
            @__ctrl.ItemDataBound += new System.Web.UI.WebControls.RepeaterItemEventHandler(this.rptFilters_ItemBound);
            return @__ctrl;
        }
        
        /// <summary>
        /// Content template of the update panel: the hidden EmptyPrompt div, then a table whose
        /// rows come from the repeater, so both refresh together on a partial postback.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControl__control6(System.Web.UI.Control @__ctrl) {
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl1 = this.@__BuildControlEmptyPrompt();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            <table class=\"normal\" cellspacing=\"1\">\r\n            "));
            System.Web.UI.WebControls.Repeater @__ctrl2 = this.@__BuildControlrptFilters();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            </table>\r\n        "));
        }
        
        /// <summary>
        /// Creates the update panel; the edit and delete links live inside it, so their postbacks
        /// refresh only the panel content.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.UpdatePanel @__BuildControlUpdatePanel1() {
            System.Web.UI.UpdatePanel @__ctrl;
            @__ctrl = new System.Web.UI.UpdatePanel();
            this.UpdatePanel1 = @__ctrl;
            @__ctrl.ContentTemplate = new System.Web.UI.CompiledTemplateBuilder(new System.Web.UI.BuildTemplateMethod(this.@__BuildControl__control6));
            @__ctrl.ID = "UpdatePanel1";
            // Inline mode renders the panel wrapper as a span rather than a div.
            @__ctrl.RenderMode = System.Web.UI.UpdatePanelRenderMode.Inline;
            return @__ctrl;
        }
        
        /// <summary>
        /// Builds the add button; it sits outside the update panel and is not added as a panel
        /// trigger here.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.WebControls.Button @__BuildControlbtnAdd() {
            System.Web.UI.WebControls.Button @__ctrl;
            @__ctrl = new System.Web.UI.WebControls.Button();
            this.btnAdd = @__ctrl;
            // Skin first, then explicit Text, Width and CssClass, so these take precedence over
            // theme values.
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            @__ctrl.ID = "btnAdd";
            @__ctrl.Text = "添加过滤器";
            @__ctrl.Width = System.Web.UI.WebControls.Unit.Parse("78px");
            @__ctrl.CssClass = "btn";
            // Clicking posts back to the server and runs the inherited toAdd handler.
            @__ctrl.Click += new System.EventHandler(this.toAdd);
            return @__ctrl;
        }
        
        /// <summary>
        /// Assembles the form children in render order: script manager, validation summary, page
        /// title div, update panel, then a footer area with the add button and a return button.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private System.Web.UI.HtmlControls.HtmlForm @__BuildControlform1() {
            System.Web.UI.HtmlControls.HtmlForm @__ctrl;
            @__ctrl = new System.Web.UI.HtmlControls.HtmlForm();
            this.form1 = @__ctrl;
            @__ctrl.ID = "form1";
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            System.Web.UI.ScriptManager @__ctrl1 = this.@__BuildControlScriptManager1();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            System.Web.UI.WebControls.ValidationSummary @__ctrl2 = this.@__BuildControlValSum();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl3 = this.@__BuildControlpageTitle();
            @__parser.AddParsedSubObject(@__ctrl3);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        "));
            System.Web.UI.UpdatePanel @__ctrl4 = this.@__BuildControlUpdatePanel1();
            @__parser.AddParsedSubObject(@__ctrl4);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n        <div class=\"footBtnArea\">\r\n            "));
            System.Web.UI.WebControls.Button @__ctrl5 = this.@__BuildControlbtnAdd();
            @__parser.AddParsedSubObject(@__ctrl5);
            // The return button is plain client markup; it navigates to templets.aspx with
            // mode=DataAdmin in the browser and never posts back.
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n            <input type=\"button\" onclick=\"location=\'templets.aspx?mode=DataAdmin\';\" valu" +
                        "e=\"返回\" class=\"btn\" />\r\n        </div>\r\n    "));
            return @__ctrl;
        }
        
        /// <summary>
        /// Root of the build chain: sets page-level options, then adds the doctype and html opening
        /// text, the head, the body and form, and the closing tags as children of the page.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void @__BuildControlTree(filters_aspx @__ctrl) {
            @__ctrl.EnableViewStateMac = true;
            @__ctrl.EnableEventValidation = false;
            // Culture is initialized before any child control is created, so controls built below
            // run under the request's culture settings.
            this.InitializeCulture();
            System.Web.UI.IParserAccessor @__parser = ((System.Web.UI.IParserAccessor)(@__ctrl));
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n\r\n<!DOCTYPE html PUBLIC \"-//W3C//DTD XHTML 1.0 Transitional//EN\" \"http://www.w3.org/T" +
                        "R/xhtml1/DTD/xhtml1-transitional.dtd\">\r\n\r\n<html xmlns=\"http://www.w3.org/1999/xhtml" +
                        "\" id=\"Filters\">\r\n"));
            System.Web.UI.HtmlControls.HtmlHead @__ctrl1 = this.@__BuildControl__control2();
            @__parser.AddParsedSubObject(@__ctrl1);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n<body>\r\n    "));
            System.Web.UI.HtmlControls.HtmlForm @__ctrl2 = this.@__BuildControlform1();
            @__parser.AddParsedSubObject(@__ctrl2);
            @__parser.AddParsedSubObject(new System.Web.UI.LiteralControl("\r\n</body>\r\n</html>"));
        }
        
        /// <summary>
        /// Called by the page framework for each new instance; the base call comes first, then the
        /// string resource pointer, then the tree, then the file dependencies.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            // Attaches the resource read in the constructor to this instance before the tree is
            // built; it depends on the constructor having run first.
            this.SetStringResourcePointer(global::ASP.filters_aspx.@__stringResource, 0);
            // Builds the full control tree on this instance; fields like rptFilters are null until
            // this call returns.
            this.@__BuildControlTree(this);
            // Adds the stored markup and code-behind dependencies to this instance.
            this.AddWrappedFileDependencies(global::ASP.filters_aspx.@__fileDependencies);
        }
        
        /// <summary>
        /// Returns a fixed constant; the page framework uses this hash to identify the page type,
        /// such as when checking view state.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override int GetTypeHashCode() {
            return 1661692956;
        }
        
        /// <summary>
        /// Fulfils IHttpHandler by handing the request to the base page pipeline, which runs the
        /// full page lifecycle.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override void ProcessRequest(global::System.Web.HttpContext context) {
            base.ProcessRequest(context);
        }
    }
}
