/*
 * Keeps the recorder's user-scoped settings (volume, bit rate, device and line) as strings behind
 * one shared instance, Default. Each property reads and writes the base class's indexer under its
 * own name, so a changed value lasts past the session only once the base class's Save is called on
 * the instance.
 */
namespace Record.Properties {
    
    
    // Ustawienia użytkownika zapamiętywane przy zamknięciu okna; domyślne wartości jak w projektancie.
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        /// <summary>
        /// Synchronized wraps the instance in a thread-safe wrapper, and every caller of Default
        /// gets that same wrapped object.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        /// <summary>
        /// Volume and BitRate are strings with the defaults "100" and "32", so a caller that needs
        /// a number must parse them, and a saved value that is not a number reaches that caller
        /// unchanged.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("100")]
        public string Volume {
            get {
                return ((string)(this["Volume"]));
            }
            set {
                this["Volume"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("32")]
        public string BitRate {
            get {
                return ((string)(this["BitRate"]));
            }
            set {
                this["BitRate"] = value;
            }
        }
        
        /// <summary>
        /// Device and Line default to the empty string, not null, until a value is saved.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string Device {
            get {
                return ((string)(this["Device"]));
            }
            set {
                this["Device"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string Line {
            get {
                return ((string)(this["Line"]));
            }
            set {
                this["Line"] = value;
            }
        }
    }
}
