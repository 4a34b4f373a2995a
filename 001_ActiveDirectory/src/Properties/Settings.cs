/*
 * Stores two user-scoped strings through the settings base class indexer, reached through the
 * shared Default instance.
 */
namespace ActiveDirectory.Properties {
    
    /// <summary>
    /// The window's column lists, kept per user (Utils.SerializeToString of a column list).
    /// </summary>
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0")]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        /// <summary>
        /// A single synchronized wrapper is created once, so every caller of Default reads and
        /// writes the same values, with access serialized across threads.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }

        /// <summary>
        /// User scope lets the value be changed at run time; it is written to the user's settings
        /// only when Save is called on the instance.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string AvailableColumns {
            get {
                // Until a value is stored, this returns the default empty string.
                return ((string)(this["AvailableColumns"]));
            }
            set {
                this["AvailableColumns"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string WindowColumns {
            get {
                return ((string)(this["WindowColumns"]));
            }
            set {
                this["WindowColumns"] = value;
            }
        }
    }
}
