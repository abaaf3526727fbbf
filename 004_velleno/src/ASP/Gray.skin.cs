/*
 * Defines the Gray page theme: it supplies an empty control-skin table and links a single
 * stylesheet, base.css, from the Gray theme folder. Pages that use this theme get their styling
 * only from that stylesheet. The base PageTheme reads the three properties overridden below, and
 * it uses the template directory to resolve paths inside the theme.
 */
namespace ASP {
    
    
    public class Gray : global::System.Web.UI.PageTheme {
        
        private global::System.Collections.Specialized.HybridDictionary __controlSkins;
        
        private string[] __linkedStyleSheets;
        
        private static bool __initialized;
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public Gray() {
            // A capacity of 0 leaves the skin table empty, so this theme has no per-control skins
            // to apply.
            this.__controlSkins = new global::System.Collections.Specialized.HybridDictionary(0);
            string[] tmpStyleSheets = new string[1];
            // This is the only entry returned by LinkedStyleSheets, resolved from the application
            // root.
            tmpStyleSheets[0] = @"~/App_Themes/Gray/base.css";
            this.__linkedStyleSheets = tmpStyleSheets;
            if ((global::ASP.Gray.__initialized == false)) {
                global::ASP.Gray.__initialized = true;
            }
        }

        #region PUBLIC_OVERRIDE_PAGETHEME_PROPERTIES
        protected override string AppRelativeTemplateSourceDirectory {
            get {
                // App-relative path of the Gray folder.
                return "~/App_Themes/Gray/";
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
