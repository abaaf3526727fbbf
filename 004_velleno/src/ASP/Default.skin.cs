/*
 * Defines the Default page theme: it supplies an empty control-skin table and links a single
 * stylesheet, base.css, from the Default theme folder. Pages that use this theme get their styling
 * only from that stylesheet. The base PageTheme reads the three properties overridden below.
 */
namespace ASP {
    
    
    public class Default : global::System.Web.UI.PageTheme {
        
        private global::System.Collections.Specialized.HybridDictionary __controlSkins;
        
        private string[] __linkedStyleSheets;
        
        private static bool __initialized;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public Default() {
            // A capacity of 0 leaves the skin table empty, so this theme has no per-control skins
            // to apply.
            this.__controlSkins = new global::System.Collections.Specialized.HybridDictionary(0);
            string[] tmpStyleSheets = new string[1];
            // This is the only entry returned by LinkedStyleSheets. The ~ prefix makes the path
            // relative to the application root.
            tmpStyleSheets[0] = @"~/App_Themes/Default/base.css";
            this.__linkedStyleSheets = tmpStyleSheets;
            if ((global::ASP.Default.__initialized == false)) {
                global::ASP.Default.__initialized = true;
            }
        }

        #region PUBLIC_OVERRIDE_PAGETHEME_PROPERTIES
        protected override string AppRelativeTemplateSourceDirectory {
            get {
                return "/web/App_Themes/Default/";
            }
        }
        protected override global::System.Collections.IDictionary ControlSkins {
            get {
                return this.__controlSkins;
            }
        }
        protected override string[] LinkedStyleSheets {
            get {
                return this.__linkedStyleSheets;
            }
        }
        #endregion
    }
}
