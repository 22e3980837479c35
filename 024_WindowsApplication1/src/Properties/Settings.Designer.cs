namespace WindowsApplication1.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "14.0.0.0")]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        [global::System.Configuration.DefaultSettingValueAttribute("https://incometaxindiaefiling.gov.in/e-FilingWS/ditws")]
        public string WindowsApplication1_incometaxindiaefiling_itrvstatusService {
            get {
                return ((string)(this["WindowsApplication1_incometaxindiaefiling_itrvstatusService"]));
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        [global::System.Configuration.DefaultSettingValueAttribute("https://mailservice.example/srv_mail.asmx")]
        public string DefaultDetector_brasatia_Service1 {
            get {
                return ((string)(this["DefaultDetector_brasatia_Service1"]));
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://www1.incometaxindiaefiling.gov.in/e-FilingGS/Registration/Registrati" +
            "onHome.html?lang=eng")]
        public string t1 {
            get {
                return ((string)(this["t1"]));
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://www1.incometaxindiaefiling.gov.in/e-FilingGS/Registration/Registrati" +
            "onControl.html?lang=eng")]
        public string t2 {
            get {
                return ((string)(this["t2"]));
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://www1.incometaxindiaefiling.gov.in/e-FilingGS/Registration/Registrati" +
            "onInvidualValidation.html")]
        public string t3 {
            get {
                return ((string)(this["t3"]));
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://www1.incometaxindiaefiling.gov.in/e-FilingGS/Registration/Registrati" +
            "onHufValidation.html?lang=eng")]
        public string t4 {
            get {
                return ((string)(this["t4"]));
            }
        }
        
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://www1.incometaxindiaefiling.gov.in/e-FilingGS/Registration/Registrati" +
            "onCorporateValidation.html?lang=eng")]
        public string t5 {
            get {
                return ((string)(this["t5"]));
            }
        }
    }
}
