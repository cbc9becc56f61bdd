namespace wellevex.Messaging.Serializer.My {
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Configuration;
    [GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0")]
    [EditorBrowsable(EditorBrowsableState.Advanced)]
    internal sealed partial class MySettings : ApplicationSettingsBase {
        private static MySettings defaultInstance = (MySettings)Synchronized(new MySettings());
        public static MySettings Default {
            get {
                return defaultInstance;
            }
        }
    }
}
