/*
 * Renders a fixed iframe that loads PageBuilding.htm and calls the client function setPageBuilding
 * when the frame finishes loading. The control has no server-side child controls or handlers.
 * Profile and ApplicationInstance cast the request's profile and application object to the site's
 * typed classes; a cast of a non-null object of another type throws InvalidCastException.
 */
namespace ASP {
    
    
    public class usercontrols_pagebuilding_ascx : global::System.Web.UI.UserControl {
        
        private static bool __initialized;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public usercontrols_pagebuilding_ascx() {
            this.AppRelativeVirtualPath = "~/UserControls/PageBuilding.ascx";
            if ((global::ASP.usercontrols_pagebuilding_ascx.__initialized == false)) {
                global::ASP.usercontrols_pagebuilding_ascx.__initialized = true;
            }
        }
        
        protected global::ProfileCommon Profile {
            get {
                return ((global::ProfileCommon)(this.Context.Profile));
            }
        }

        /// <summary>
        /// Returning false turns off automatic wiring of handler methods by name, such as
        /// Page_Load, so any handler must be attached explicitly.
        /// </summary>
        protected override bool SupportAutoEvents {
            get {
                return false;
            }
        }
        
        protected global::ASP.global_asax ApplicationInstance {
            get {
                return ((global::ASP.global_asax)(this.Context.ApplicationInstance));
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControlTree(global::ASP.usercontrols_pagebuilding_ascx @__ctrl) {
            
            #line 1 "/web/UserControls/PageBuilding.ascx"
            // The iframe's src is relative, so the browser resolves it against the URL of the page
            // that hosts the control, not this control's folder.
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n<iframe class=\"PageBuilding\" id=\"Building\" src=\"PageBuilding.htm\" frameborder=\"0\" onload=\"setPageBuilding()\"></iframe>"));
            
            #line default
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            this.__BuildControlTree(this);
        }
    }
}
