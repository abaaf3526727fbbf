/*
 * Builds a two-row HtmlTable that draws a fieldset-like frame around a content cell, on top of
 * velleno.web.fieldset, which declares the fields and the HeadText property. The first row holds
 * four cells in order: a left pad, a left border, a heading and a right pad. The second row has
 * one Content cell spanning all four columns, left empty for other code to fill. The heading cell
 * renders through a delegate that writes its dot span and then HeadText, so the heading text is
 * produced at render time rather than stored as a child control.
 */
namespace ASP {
    
    
    public class usercontrols_fieldset_ascx : global::velleno.web.fieldset {
        
        private static bool __initialized;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public usercontrols_fieldset_ascx() {
            this.AppRelativeVirtualPath = "~/UserControls/fieldset.ascx";
            if ((global::ASP.usercontrols_fieldset_ascx.__initialized == false)) {
                global::ASP.usercontrols_fieldset_ascx.__initialized = true;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableCell __BuildControllpad() {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableCell("td");
            
            #line 14 "/web/UserControls/fieldset.ascx"
            this.lpad = @__ctrl;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "lpad");
            @__ctrl.ID = "lpad";
            
            #line 14 "/web/UserControls/fieldset.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("&nbsp;"));
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableCell __BuildControl__control5() {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableCell("td");
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "lborder");
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl __BuildControldot() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("span");
            
            #line 19 "/web/UserControls/fieldset.ascx"
            this.dot = @__ctrl;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "dot");
            @__ctrl.ID = "dot";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableCell __BuildControlhead() {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableCell("td");
            
            #line 19 "/web/UserControls/fieldset.ascx"
            this.head = @__ctrl;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "headText");
            @__ctrl.ID = "head";
            
            #line 19 "/web/UserControls/fieldset.ascx"
            @__ctrl.Controls.Add(this.__BuildControldot());
            
            #line default
            // The cell still writes its own td tag, but its inner content now comes from
            // __Renderhead instead of its normal child rendering.
            @__ctrl.SetRenderMethodDelegate(new global::System.Web.UI.RenderMethod(this.__Renderhead));
            return @__ctrl;
        }
        
        /// <summary>
        /// parameterContainer is the head cell, and Controls[0] is the dot span, so adding a child
        /// ahead of it would change what is drawn. For example, with HeadText "Details" the cell
        /// renders as a td with class headText containing the dot span followed by Details.
        /// HeadText is passed to Write as-is.
        /// </summary>
        private void __Renderhead(global::System.Web.UI.HtmlTextWriter @__w, global::System.Web.UI.Control parameterContainer) {
            
            #line 19 "/web/UserControls/fieldset.ascx"
            parameterContainer.Controls[0].RenderControl(__w);
            
            #line default
            
            #line 19 "/web/UserControls/fieldset.ascx"
            @__w.Write(this.HeadText);
            
            #line default
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableCell __BuildControl__control6() {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableCell("td");
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "rpad");
            
            #line 20 "/web/UserControls/fieldset.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("&nbsp;"));
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control4(global::System.Web.UI.HtmlControls.HtmlTableCellCollection @__ctrl) {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl1;
            @__ctrl1 = this.__BuildControllpad();
            @__ctrl.Add(@__ctrl1);
            
            #line 15 "/web/UserControls/fieldset.ascx"
            @__ctrl1 = this.__BuildControl__control5();
            
            #line default
            @__ctrl.Add(@__ctrl1);
            
            #line 19 "/web/UserControls/fieldset.ascx"
            @__ctrl1 = this.__BuildControlhead();
            
            #line default
            @__ctrl.Add(@__ctrl1);
            
            #line 20 "/web/UserControls/fieldset.ascx"
            @__ctrl1 = this.__BuildControl__control6();
            
            #line default
            @__ctrl.Add(@__ctrl1);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableRow __BuildControl__control3() {
            global::System.Web.UI.HtmlControls.HtmlTableRow @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableRow();
            this.__BuildControl__control4(@__ctrl.Cells);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableCell __BuildControlContent() {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableCell("td");
            
            #line 23 "/web/UserControls/fieldset.ascx"
            this.Content = @__ctrl;
            
            #line default
            
            #line 23 "/web/UserControls/fieldset.ascx"
            // Spans all four cells of the heading row, so the content sits under the whole frame.
            @__ctrl.ColSpan = 4;
            
            #line default
            @__ctrl.ID = "Content";
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "content");
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control8(global::System.Web.UI.HtmlControls.HtmlTableCellCollection @__ctrl) {
            global::System.Web.UI.HtmlControls.HtmlTableCell @__ctrl1;
            @__ctrl1 = this.__BuildControlContent();
            @__ctrl.Add(@__ctrl1);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTableRow __BuildControl__control7() {
            global::System.Web.UI.HtmlControls.HtmlTableRow @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTableRow();
            this.__BuildControl__control8(@__ctrl.Cells);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control2(global::System.Web.UI.HtmlControls.HtmlTableRowCollection @__ctrl) {
            global::System.Web.UI.HtmlControls.HtmlTableRow @__ctrl1;
            @__ctrl1 = this.__BuildControl__control3();
            @__ctrl.Add(@__ctrl1);
            
            #line 23 "/web/UserControls/fieldset.ascx"
            @__ctrl1 = this.__BuildControl__control7();
            
            #line default
            @__ctrl.Add(@__ctrl1);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlTable __BuildControlfieldtab() {
            global::System.Web.UI.HtmlControls.HtmlTable @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlTable();
            
            #line 10 "/web/UserControls/fieldset.ascx"
            this.fieldtab = @__ctrl;
            
            #line default
            
            #line 10 "/web/UserControls/fieldset.ascx"
            @__ctrl.CellSpacing = 0;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "fieldtab");
            @__ctrl.ID = "fieldtab";
            // Rows are added after the ID is set, so the table is fully configured before its
            // children exist.
            this.__BuildControl__control2(@__ctrl.Rows);
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControlTree(global::ASP.usercontrols_fieldset_ascx @__ctrl) {
            global::System.Web.UI.HtmlControls.HtmlTable @__ctrl1;
            @__ctrl1 = this.__BuildControlfieldtab();
            @__ctrl.Controls.Add(@__ctrl1);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            this.__BuildControlTree(this);
        }
    }
}
