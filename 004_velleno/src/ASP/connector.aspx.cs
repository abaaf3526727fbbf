/*
 * Serves the CKFinder connector as a page. It derives from CKFinder.Connector.Connector, declares
 * that it needs session state, and builds a tree that contains only the config user control and a
 * newline. The first instance constructed wraps two paths, this page and the config control, into
 * a static dependency object. FrameworkInitialize then registers that object on every instance
 * after building the tree, turns off tracing, and leaves request handling to the base class.
 */
namespace ASP {
    
    
    public class ckeditor_ckfinder_core_connector_aspx_connector_aspx : global::CKFinder.Connector.Connector, global::System.Web.SessionState.IRequiresSessionState, global::System.Web.IHttpHandler {
        
        /// <summary>
        /// ConfigFile control.
        /// </summary>
        protected global::ASP.ckeditor_ckfinder_config_ascx ConfigFile;
        
        private static bool __initialized;
        
        private static object __fileDependencies;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public ckeditor_ckfinder_core_connector_aspx_connector_aspx() {
            // The ~ path becomes the base for resolving relative URLs in this page.
            this.AppRelativeVirtualPath = "~/Ckeditor/ckfinder/core/connector/aspx/connector.aspx";
            if ((global::ASP.ckeditor_ckfinder_core_connector_aspx_connector_aspx.__initialized == false)) {
                string[] dependencies = new string[2];
                dependencies[0] = "~/Ckeditor/ckfinder/core/connector/aspx/connector.aspx";
                dependencies[1] = "~/Ckeditor/ckfinder/config.ascx";
                // The wrapped dependencies are stored statically, so the work runs only while the
                // flag is false and later instances reuse the stored result.
                global::ASP.ckeditor_ckfinder_core_connector_aspx_connector_aspx.__fileDependencies = this.GetWrappedFileDependencies(dependencies);
                global::ASP.ckeditor_ckfinder_core_connector_aspx_connector_aspx.__initialized = true;
            }
        }
        
        protected global::ProfileCommon Profile {
            get {
                return ((global::ProfileCommon)(this.Context.Profile));
            }
        }
        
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
        private global::ASP.ckeditor_ckfinder_config_ascx __BuildControlConfigFile() {
            global::ASP.ckeditor_ckfinder_config_ascx @__ctrl;
            @__ctrl = new global::ASP.ckeditor_ckfinder_config_ascx();
            this.ConfigFile = @__ctrl;
            // Binds the config control to this page before its ID is set and before it is added to
            // the tree.
            @__ctrl.InitializeAsUserControl(this.Page);
            @__ctrl.ID = "ConfigFile";
            return @__ctrl;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        private void __BuildControlTree(global::ASP.ckeditor_ckfinder_core_connector_aspx_connector_aspx @__ctrl) {
            // Event validation is turned off for postbacks to this page.
            @__ctrl.EnableEventValidation = false;
            // Culture is set before any child control is created.
            this.InitializeCulture();
            global::ASP.ckeditor_ckfinder_config_ascx @__ctrl1;
            @__ctrl1 = this.__BuildControlConfigFile();
            @__ctrl.Controls.Add(@__ctrl1);
            @__ctrl.Controls.Add(new global::System.Web.UI.LiteralControl("\r\n"));
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void FrameworkInitialize() {
            base.FrameworkInitialize();
            this.__BuildControlTree(this);
            // Registers the static dependency set filled by the first constructor; every instance
            // registers the same object.
            this.AddWrappedFileDependencies(global::ASP.ckeditor_ckfinder_core_connector_aspx_connector_aspx.__fileDependencies);
            // Tracing is forced off for this page regardless of other settings.
            this.TraceEnabled = false;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override int GetTypeHashCode() {
            // Returns the same constant for every instance of this page type.
            return 761835991;
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public override void ProcessRequest(global::System.Web.HttpContext context) {
            // Passes the request straight to the base class's ProcessRequest with no extra work.
            base.ProcessRequest(context);
        }
    }
}
