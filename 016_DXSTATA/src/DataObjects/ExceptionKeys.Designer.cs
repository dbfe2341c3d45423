namespace DataObjects {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0")]
    internal sealed partial class ExceptionKeys : global::System.Configuration.ApplicationSettingsBase {
        
        private static ExceptionKeys defaultInstance = ((ExceptionKeys)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new ExceptionKeys())));
        
        public static ExceptionKeys Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Provided SQL String was incorrect.")]
        public string InvalidSqlString {
            get {
                return ((string)(this["InvalidSqlString"]));
            }
            set {
                this["InvalidSqlString"] = value;
            }
        }
    }
}
