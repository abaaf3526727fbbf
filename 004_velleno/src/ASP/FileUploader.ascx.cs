/*
 * Builds the fixed control tree of the file uploader user control on top of
 * velleno.web.FileUploader, which declares the fields filled here and the handlers delFiles,
 * showFiles and AttachSorting. FrameworkInitialize adds one conditional UpdatePanel. The panel's
 * content template lays out a two-row table: a horizontal checkbox list of files spans both rows
 * on the left, the file input sits top right and the delete image button bottom right. A hidden
 * field and a hidden postback button follow the table. The template is passed to the panel as a
 * delegate, so the fields inside it are assigned when the panel instantiates its content rather
 * than during FrameworkInitialize itself.
 */
namespace ASP {
    
    
    public class FileUploader : global::velleno.web.FileUploader {
        
        private static bool __initialized;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public FileUploader() {
            // Gives the control its own virtual path, which the page framework uses as the base
            // for resolving relative URLs such as the delete button's image.
            this.AppRelativeVirtualPath = "~/UserControls/FileUploader.ascx";
            if ((global::ASP.FileUploader.__initialized == false)) {
                global::ASP.FileUploader.__initialized = true;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.CheckBoxList __BuildControlcblFiles() {
            global::System.Web.UI.WebControls.CheckBoxList @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.CheckBoxList();
            
            #line 19 "/web/UserControls/FileUploader.ascx"
            this.cblFiles = @__ctrl;
            
            #line default
            
            #line 19 "/web/UserControls/FileUploader.ascx"
            @__ctrl.TemplateControl = this;
            
            #line default
            
            #line 19 "/web/UserControls/FileUploader.ascx"
            // Runs while EnableTheming still has its default value. CssClass and the layout
            // properties are assigned after this call, so they overwrite anything a stylesheet
            // skin set for them.
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            @__ctrl.ID = "cblFiles";
            
            #line 19 "/web/UserControls/FileUploader.ascx"
            @__ctrl.CssClass = "filesArea cbl";
            
            #line default
            
            #line 19 "/web/UserControls/FileUploader.ascx"
            // Turns off theme skinning for this list, so a page theme does not restyle it later in
            // the life cycle.
            @__ctrl.EnableTheming = false;
            
            #line default
            
            #line 19 "/web/UserControls/FileUploader.ascx"
            // With Flow layout and Horizontal direction, the items render one after another on a
            // line instead of as rows of a table, so the files appear side by side inside the left
            // cell.
            @__ctrl.RepeatLayout = global::System.Web.UI.WebControls.RepeatLayout.Flow;
            
            #line default
            
            #line 19 "/web/UserControls/FileUploader.ascx"
            @__ctrl.RepeatDirection = global::System.Web.UI.WebControls.RepeatDirection.Horizontal;
            
            #line default
            
            #line 19 "/web/UserControls/FileUploader.ascx"
            @__ctrl.CellSpacing = 0;
            
            #line default
            
            #line 19 "/web/UserControls/FileUploader.ascx"
            @__ctrl.CellPadding = 0;
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlInputFile __BuildControlf() {
            global::System.Web.UI.HtmlControls.HtmlInputFile @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputFile();
            
            #line 21 "/web/UserControls/FileUploader.ascx"
            this.f = @__ctrl;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("type", "file");
            @__ctrl.ID = "f";
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "f");
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("contenteditable", "false");
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableCell __BuildControlupload() {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            // The tag name "td" makes this a normal data cell. It is the top-right cell of the
            // uploader table.
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableCell("td");
            
            #line 20 "/web/UserControls/FileUploader.ascx"
            this.upload = @__ctrl;
            
            #line default
            
            #line 20 "/web/UserControls/FileUploader.ascx"
            @__ctrl.TemplateControl = this;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "upload");
            @__ctrl.ID = "upload";
            
            #line 21 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n                "));
            
            #line default
            
            #line 21 "/web/UserControls/FileUploader.ascx"
            // The file input is added inside this cell, so f's parent is upload, and the input
            // renders between the two whitespace literals.
            @__ctrl.Controls.Add(this.__BuildControlf());
            
            #line default
            
            #line 21 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n            "));
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.ImageButton __BuildControlbtnDel() {
            global::System.Web.UI.WebControls.ImageButton @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.ImageButton();
            
            #line 23 "/web/UserControls/FileUploader.ascx"
            this.btnDel = @__ctrl;
            
            #line default
            
            #line 23 "/web/UserControls/FileUploader.ascx"
            // The stylesheet skin is applied before CssClass, ImageUrl and ToolTip are set, so
            // those explicit values win over the skin.
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            @__ctrl.ID = "btnDel";
            
            #line 23 "/web/UserControls/FileUploader.ascx"
            @__ctrl.CssClass = "pointer";
            
            #line default
            
            #line 23 "/web/UserControls/FileUploader.ascx"
            // The ~ path is resolved against the application root when the button renders.
            @__ctrl.ImageUrl = "~/images/del.gif";
            
            #line default
            
            #line 23 "/web/UserControls/FileUploader.ascx"
            // Tooltip text shown when the user hovers over the delete image.
            @__ctrl.ToolTip = "删除选中的文件";
            
            #line default
            
            #line 23 "/web/UserControls/FileUploader.ascx"
            // With validation off, a delete postback goes through even when validators elsewhere
            // on the page report errors.
            @__ctrl.CausesValidation = false;
            
            #line default
            
            #line 23 "/web/UserControls/FileUploader.ascx"
            // ImageClickEventHandler passes ImageClickEventArgs with the click coordinates, so
            // delFiles must take that signature.
            @__ctrl.Click += new System.Web.UI.ImageClickEventHandler(this.delFiles);
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableCell __BuildControltdDel() {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableCell("td");
            
            #line 22 "/web/UserControls/FileUploader.ascx"
            this.tdDel = @__ctrl;
            
            #line default
            
            #line 22 "/web/UserControls/FileUploader.ascx"
            @__ctrl.TemplateControl = this;
            
            #line default
            
            #line 22 "/web/UserControls/FileUploader.ascx"
            @__ctrl.VAlign = "bottom";
            
            #line default
            @__ctrl.ID = "tdDel";
            
            #line 23 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n                "));
            
            #line default
            
            #line 23 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(this.__BuildControlbtnDel());
            
            #line default
            
            #line 23 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n            "));
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.HiddenField __BuildControlarg() {
            global::System.Web.UI.WebControls.HiddenField @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.HiddenField();
            
            #line 26 "/web/UserControls/FileUploader.ascx"
            this.arg = @__ctrl;
            
            #line default
            
            #line 26 "/web/UserControls/FileUploader.ascx"
            @__ctrl.TemplateControl = this;
            
            #line default
            @__ctrl.ID = "arg";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlInputButton __BuildControlbtn() {
            global::System.Web.UI.HtmlControls.HtmlInputButton @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputButton();
            
            #line 25 "/web/UserControls/FileUploader.ascx"
            this.btn = @__ctrl;
            
            #line default
            
            #line 25 "/web/UserControls/FileUploader.ascx"
            @__ctrl.TemplateControl = this;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("type", "button");
            
            #line 25 "/web/UserControls/FileUploader.ascx"
            @__ctrl.CausesValidation = false;
            
            #line default
            @__ctrl.ID = "btn";
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "hide");
            
            #line 25 "/web/UserControls/FileUploader.ascx"
            @__ctrl.ServerClick += new System.EventHandler(this.showFiles);
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control2(global::System.Web.UI.Control @__ctrl) {
            global::System.Web.UI.WebControls.CheckBoxList @__ctrl1;
            
            #line 1 "/web/UserControls/FileUploader.ascx"
            // Opens the table and the first cell with rowspan 2, so the file list spans the height
            // of both the upload row and the delete row.
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n    <table class=\"uploader\" cellspacing=\"0\">\r\n        <tr>\r\n            <td rowspan=\"2\" valign=\"top\">\r\n                "));
            
            #line 1 "/web/UserControls/FileUploader.ascx"
            @__ctrl1 = this.__BuildControlcblFiles();
            
            #line default
            
            #line 1 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(@__ctrl1);
            
            #line default
            
            #line 1 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("                \r\n            </td>\r\n            "));
            
            #line default
            
            #line 21 "/web/UserControls/FileUploader.ascx"
            // Closes the first cell, then adds the top-right upload cell, which ends the first
            // row.
            @__ctrl.Controls.Add(this.__BuildControlupload());
            
            #line default
            
            #line 21 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n        </tr>\r\n        <tr>\r\n            "));
            
            #line default
            
            #line 22 "/web/UserControls/FileUploader.ascx"
            // The second row holds only the delete cell; the first column is already covered by
            // the rowspan.
            @__ctrl.Controls.Add(this.__BuildControltdDel());
            
            #line default
            
            #line 22 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n        </tr>\r\n    </table>\r\n    "));
            
            #line default
            
            #line 26 "/web/UserControls/FileUploader.ascx"
            // The hidden field and hidden button come after the closing table tag but still inside
            // the panel content, so a partial update of fuPanel re-renders them along with the
            // list.
            @__ctrl.Controls.Add(this.__BuildControlarg());
            
            #line default
            
            #line 26 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n    "));
            
            #line default
            
            #line 25 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(this.__BuildControlbtn());
            
            #line default
            
            #line 25 "/web/UserControls/FileUploader.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n"));
            
            #line default
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.UpdatePanel __BuildControlfuPanel() {
            global::System.Web.UI.UpdatePanel @__ctrl;
            @__ctrl = new global::System.Web.UI.UpdatePanel();
            
            #line 18 "/web/UserControls/FileUploader.ascx"
            this.fuPanel = @__ctrl;
            
            #line default
            
            #line 18 "/web/UserControls/FileUploader.ascx"
            // The template is not run here. The panel calls __BuildControl__control2 when it
            // creates its content, and that is when the inner fields are set.
            @__ctrl.ContentTemplate = new global::System.Web.UI.CompiledTemplateBuilder(new global::System.Web.UI.BuildTemplateMethod(this.__BuildControl__control2));
            
            #line default
            @__ctrl.ID = "fuPanel";
            
            #line 18 "/web/UserControls/FileUploader.ascx"
            // In conditional mode the panel re-renders on an async postback only when that
            // postback comes from one of its triggers or Update is called, not on every async
            // postback of the page.
            @__ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            
            #line default
            
            #line 18 "/web/UserControls/FileUploader.ascx"
            // Inline mode renders the panel's wrapper as a span instead of a div, so the uploader
            // can sit within a line of surrounding content.
            @__ctrl.RenderMode = System.Web.UI.UpdatePanelRenderMode.Inline;
            
            #line default
            
            #line 18 "/web/UserControls/FileUploader.ascx"
            // AttachSorting runs in the panel's PreRender, after postback events such as delFiles
            // and showFiles have been handled in the same request.
            @__ctrl.PreRender += new System.EventHandler(this.AttachSorting);
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControlTree(global::ASP.FileUploader @__ctrl) {
            global::System.Web.UI.UpdatePanel @__ctrl1;
            @__ctrl1 = this.__BuildControlfuPanel();
            @__ctrl.Controls.Add(@__ctrl1);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            this.__BuildControlTree(this);
        }
    }
}
