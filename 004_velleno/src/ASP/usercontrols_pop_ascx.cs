/*
 * Builds a popup box on top of velleno.web.pop, which declares the fields filled here and the
 * handlers Ok_Click and UpdatePanel_PreRender. The outer div with class "pop" contains a
 * conditional UpdatePanel and then a button area. The panel's template holds a head and a Body
 * div: the head has the title div, a close marker and an UpdateProgress with a loading image, and
 * Body receives the popup's content. Partial postbacks can refresh title and body without
 * re-rendering the buttons. Only the OK button has a server handler; cancel and help are plain
 * client buttons.
 */
namespace ASP {
    
    
    public class usercontrols_pop_ascx : global::velleno.web.pop {
        
        private static bool __initialized;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public usercontrols_pop_ascx() {
            this.AppRelativeVirtualPath = "~/UserControls/pop.ascx";
            if ((global::ASP.usercontrols_pop_ascx.__initialized == false)) {
                global::ASP.usercontrols_pop_ascx.__initialized = true;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl __BuildControltitle() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            
            #line 20 "/web/UserControls/pop.ascx"
            this.title = @__ctrl;
            
            #line default
            
            #line 20 "/web/UserControls/pop.ascx"
            @__ctrl.TemplateControl = this;
            
            #line default
            @__ctrl.ID = "title";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl __BuildControlclose() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            
            #line 21 "/web/UserControls/pop.ascx"
            this.close = @__ctrl;
            
            #line default
            
            #line 21 "/web/UserControls/pop.ascx"
            @__ctrl.TemplateControl = this;
            
            #line default
            @__ctrl.ID = "close";
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "close");
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("title", "关闭");
            
            #line 23 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("×"));
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlImage __BuildControl__control4() {
            global::System.Web.UI.HtmlControls.HtmlImage @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlImage();
            
            #line 26 "/web/UserControls/pop.ascx"
            @__ctrl.TemplateControl = this;
            
            #line default
            
            #line 26 "/web/UserControls/pop.ascx"
            @__ctrl.Src = "~/images/poploading.gif";
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control3(global::System.Web.UI.Control @__ctrl) {
            global::System.Web.UI.HtmlControls.HtmlImage @__ctrl1;
            @__ctrl1 = this.__BuildControl__control4();
            @__ctrl.Controls.Add(@__ctrl1);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.UpdateProgress __BuildControlupgPop() {
            global::System.Web.UI.UpdateProgress @__ctrl;
            @__ctrl = new global::System.Web.UI.UpdateProgress();
            
            #line 24 "/web/UserControls/pop.ascx"
            this.upgPop = @__ctrl;
            
            #line default
            
            #line 25 "/web/UserControls/pop.ascx"
            @__ctrl.TemplateControl = this;
            
            #line default
            
            #line 25 "/web/UserControls/pop.ascx"
            @__ctrl.ProgressTemplate = new global::System.Web.UI.CompiledTemplateBuilder(new global::System.Web.UI.BuildTemplateMethod(this.__BuildControl__control3));
            
            #line default
            @__ctrl.ID = "upgPop";
            
            #line 24 "/web/UserControls/pop.ascx"
            // Links the indicator to the panel by the string ID "upPop", so the loading image
            // shows only during async postbacks for that panel. Renaming the panel's ID without
            // changing this string breaks the link.
            @__ctrl.AssociatedUpdatePanelID = "upPop";
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl __BuildControlBody() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            
            #line 39 "/web/UserControls/pop.ascx"
            this.Body = @__ctrl;
            
            #line default
            
            #line 39 "/web/UserControls/pop.ascx"
            @__ctrl.TemplateControl = this;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "body");
            @__ctrl.ID = "Body";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControl__control2(global::System.Web.UI.Control @__ctrl) {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl1;
            
            #line 1 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n    <div class=\"head\">\r\n        "));
            
            #line default
            
            #line 20 "/web/UserControls/pop.ascx"
            @__ctrl1 = this.__BuildControltitle();
            
            #line default
            
            #line 20 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(@__ctrl1);
            
            #line default
            
            #line 21 "/web/UserControls/pop.ascx"
            @__ctrl1 = this.__BuildControlclose();
            
            #line default
            
            #line 21 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(@__ctrl1);
            
            #line default
            
            #line 24 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n        "));
            
            #line default
            
            #line 24 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(this.__BuildControlupgPop());
            
            #line default
            
            #line 24 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n    </div>\r\n    "));
            
            #line default
            
            #line 39 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(this.__BuildControlBody());
            
            #line default
            
            #line 39 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n    "));
            
            #line default
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.UpdatePanel __BuildControlupPop() {
            global::System.Web.UI.UpdatePanel @__ctrl;
            @__ctrl = new global::System.Web.UI.UpdatePanel();
            
            #line 17 "/web/UserControls/pop.ascx"
            this.upPop = @__ctrl;
            
            #line default
            
            #line 17 "/web/UserControls/pop.ascx"
            @__ctrl.ContentTemplate = new global::System.Web.UI.CompiledTemplateBuilder(new global::System.Web.UI.BuildTemplateMethod(this.__BuildControl__control2));
            
            #line default
            @__ctrl.ID = "upPop";
            
            #line 17 "/web/UserControls/pop.ascx"
            // In conditional mode the panel re-renders on an async postback only for its own
            // triggers or an explicit Update call.
            @__ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional;
            
            #line default
            
            #line 17 "/web/UserControls/pop.ascx"
            // Inline mode renders the panel's wrapper as a span rather than a div.
            @__ctrl.RenderMode = System.Web.UI.UpdatePanelRenderMode.Inline;
            
            #line default
            
            #line 17 "/web/UserControls/pop.ascx"
            // UpdatePanel_PreRender runs as the panel prerenders, after postback events such as
            // Ok_Click in the same request.
            @__ctrl.PreRender += new System.EventHandler(this.UpdatePanel_PreRender);
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.WebControls.Button __BuildControlbtnOK() {
            global::System.Web.UI.WebControls.Button @__ctrl;
            @__ctrl = new global::System.Web.UI.WebControls.Button();
            
            #line 32 "/web/UserControls/pop.ascx"
            this.btnOK = @__ctrl;
            
            #line default
            
            #line 33 "/web/UserControls/pop.ascx"
            // The skin is applied before Text and the click handler are set, so the explicit Text
            // wins over the skin.
            @__ctrl.ApplyStyleSheetSkin(this.Page);
            
            #line default
            @__ctrl.ID = "btnOK";
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "btn");
            
            #line 32 "/web/UserControls/pop.ascx"
            @__ctrl.Text = "确定";
            
            #line default
            
            #line 32 "/web/UserControls/pop.ascx"
            @__ctrl.Click += new System.EventHandler(this.Ok_Click);
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlInputButton __BuildControlbtnCanel() {
            global::System.Web.UI.HtmlControls.HtmlInputButton @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputButton();
            
            #line 34 "/web/UserControls/pop.ascx"
            this.btnCanel = @__ctrl;
            
            #line default
            @__ctrl.ID = "btnCanel";
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("type", "button");
            
            #line 34 "/web/UserControls/pop.ascx"
            // With view state off, server-side changes to this button last only for the request
            // that makes them.
            @__ctrl.EnableViewState = false;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "btn");
            
            #line 34 "/web/UserControls/pop.ascx"
            @__ctrl.Value = "取消";
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlInputButton __BuildControlbtnHelp() {
            global::System.Web.UI.HtmlControls.HtmlInputButton @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlInputButton();
            
            #line 35 "/web/UserControls/pop.ascx"
            this.btnHelp = @__ctrl;
            
            #line default
            @__ctrl.ID = "btnHelp";
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("type", "button");
            
            #line 35 "/web/UserControls/pop.ascx"
            @__ctrl.EnableViewState = false;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "btn");
            
            #line 35 "/web/UserControls/pop.ascx"
            @__ctrl.Value = "帮助";
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl __BuildControlbtnArea() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            
            #line 31 "/web/UserControls/pop.ascx"
            this.btnArea = @__ctrl;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "btnArea");
            @__ctrl.ID = "btnArea";
            
            #line 32 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n        "));
            
            #line default
            
            #line 32 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(this.__BuildControlbtnOK());
            
            #line default
            
            #line 32 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n        "));
            
            #line default
            
            #line 34 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(this.__BuildControlbtnCanel());
            
            #line default
            
            #line 34 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n        "));
            
            #line default
            
            #line 35 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(this.__BuildControlbtnHelp());
            
            #line default
            
            #line 35 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n    "));
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private global::System.Web.UI.HtmlControls.HtmlGenericControl __BuildControlpopup() {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl;
            @__ctrl = new global::System.Web.UI.HtmlControls.HtmlGenericControl("div");
            
            #line 16 "/web/UserControls/pop.ascx"
            this.popup = @__ctrl;
            
            #line default
            (@__ctrl as global::System.Web.UI.IAttributeAccessor).SetAttribute("class", "pop");
            @__ctrl.ID = "popup";
            
            #line 17 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n    "));
            
            #line default
            
            #line 17 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(this.__BuildControlupPop());
            
            #line default
            
            #line 17 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n    "));
            
            #line default
            
            #line 31 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(this.__BuildControlbtnArea());
            
            #line default
            
            #line 31 "/web/UserControls/pop.ascx"
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n"));
            
            #line default
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControlTree(global::ASP.usercontrols_pop_ascx @__ctrl) {
            global::System.Web.UI.HtmlControls.HtmlGenericControl @__ctrl1;
            @__ctrl1 = this.__BuildControlpopup();
            @__ctrl.Controls.Add(@__ctrl1);
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            this.__BuildControlTree(this);
        }
    }
}
