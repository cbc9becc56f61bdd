namespace IpPbxOutlookAddin.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "15.9.0.0")]
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        private static global::SWConfigDataSharedLib.Tracing.STraceInfo trace =
            new global::SWConfigDataSharedLib.Tracing.STraceInfo(new System.Diagnostics.TraceSwitch("TraceLevel", "TraceLevel", "2"), typeof(Settings), false);

        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        private System.Configuration.SettingElementCollection settings;

        public static Settings Default {
            get {
                return defaultInstance;
            }
        }


        public Settings() {
            LoadFromAssemblyConfig();
        }

        private void LoadFromAssemblyConfig() {
            try {
                var assemblyName = System.Reflection.Assembly.GetExecutingAssembly().Location;
                var projectName = $"{System.IO.Path.GetFileNameWithoutExtension(assemblyName)}.Properties.Settings";

                var assemblyConfig = System.Configuration.ConfigurationManager.OpenExeConfiguration(assemblyName);
                if (assemblyConfig.HasFile) {
                    var applicationSettingsGroup = assemblyConfig.GetSectionGroup("applicationSettings");
                    var sectionOfProject = applicationSettingsGroup?.Sections[projectName];
                    if (sectionOfProject is System.Configuration.ClientSettingsSection clientSettingsSection) {
                        settings = clientSettingsSection.Settings;
                    }
                }
            } catch (System.ArgumentNullException e) {
                trace.TraceException(e, true);
            }
        }

        public string Get(string key) {
            string retVal = string.Empty;

            if (settings != null && settings.Count > 0) {
                foreach (System.Configuration.SettingElement settingElement in settings) {
                    if (key == settingElement.Name) {
                        var value = settingElement.Value.ValueXml.InnerText;
                        if (!string.IsNullOrEmpty(value)) {
                            retVal = value;
                        }
                    }
                }
            }

            if (string.IsNullOrEmpty(retVal)) {
                if (this[key] is string defaultValue) { retVal = defaultValue; }
            }

            return retVal;
        }
    }
}
