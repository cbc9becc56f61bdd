using System.Configuration;

namespace CCLogger.My
{
    /// <summary>The settings class My.Settings returns; the logger keeps no settings of its own.</summary>
    internal sealed partial class MySettings : ApplicationSettingsBase
    {
        private static readonly MySettings defaultInstance = (MySettings)Synchronized(new MySettings());

        public static MySettings Default => defaultInstance;
    }
}
