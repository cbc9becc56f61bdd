/*
 * Acts as the COM entry object of the plugin. The host calls Initialize with a registry path,
 * which opens that key read-only under HKEY_LOCAL_MACHINE, takes the culture from its "Culture"
 * value and creates the resource manager that GetStringRes reads for every localized text. Session
 * and Attendee hand the host a new session or attendee object on each read, and VersionCheck tells
 * the host whether its version string matches exactly.
 */
using CollaborationToolPluginInterface;
using Microsoft.Win32;
using System;
using System.Diagnostics;
using System.Globalization;
using System.Reflection;
using System.Resources;
using System.Runtime.InteropServices;

namespace NorvoLor
{
    [
    ComVisible(true),
    Guid("70877A90-A9FD-41E7-86A0-14CD25671F97"),
    ClassInterface(ClassInterfaceType.None)
    ]
    public class CollaborationTool : ICollaborationTool
    {
        private readonly string assemblyCollaborationVersion;
        private readonly string assemblyName;
        /// <summary>
        /// Culture and ResourceMgr are static, so they are shared by all instances and hold
        /// whatever the last Initialize set.
        /// </summary>
        private static CultureInfo Culture;
        internal RegistryKey RegistryRootKey { get; set; }

        private static ResourceManager ResourceMgr;

        public CollaborationTool()
        {
            Trace.TraceInformation("CollaborationTool()");
            Assembly assembly = Assembly.GetExecutingAssembly();
            this.assemblyName = assembly.GetName().Name;
            Trace.TraceInformation("Assembly name: " + this.assemblyName);
            // Fixed version string that NorvoLor compares exactly against the host's version in
            // VersionCheck.
            this.assemblyCollaborationVersion = "1.0.0.0";
        }

        public int Initialize(String bstrRootRegKey, object vProductInfo)
        {
            Trace.TraceInformation("rootkey: " + bstrRootRegKey);

            // Store RegistryRootKey for Localization
            if (!string.IsNullOrEmpty(bstrRootRegKey))
            {
                // If the subkey does not exist OpenSubKey returns null, and the culture and
                // FriendlyName fall back to their defaults.
                this.RegistryRootKey = Registry.LocalMachine.OpenSubKey(bstrRootRegKey, false);
                Trace.TraceInformation("registryRootKey: " + bstrRootRegKey);
            }

            initResourceMgr(RegistryRootKey);

            return System.Convert.ToInt32(true);
        }

        private static void initResourceMgr(RegistryKey registryRootKey)
        {
            #region Culture

            String culture;
            // With no key or no "Culture" value the culture is "en-GB"; a value such as "de-DE"
            // selects German resources.
            culture = registryRootKey != null ? registryRootKey.GetValue("Culture", "en-GB").ToString() : "en-GB";
            Trace.TraceInformation("Set the culture to: " + culture);
            CollaborationTool.Culture = new CultureInfo(culture);
            // we only fire the Action if the event is bound
            if (TranslationSource.Instance.PropertyChangedBound)
                TranslationSource.Instance.FirePropertyChangedEvent();

            #endregion

            // Resources are read from the assembly that contains CollaborationSession.
            ResourceMgr = new ResourceManager("NorvoLor.Properties.Resources", typeof(CollaborationSession).Assembly);
        }

        /// <summary>
        /// Before Initialize, ResourceMgr is null and the exception path returns an empty string; a
        /// key missing from the resources returns null from GetString instead.
        /// </summary>
        public static string GetStringRes(string res)
        {
            try
            {

                return ResourceMgr.GetString(res, Culture);
            }
            catch (Exception)
            {
                Trace.TraceError("Could not get a resource for: " + res);
                return String.Empty;
            }
        }

        public int VersionCheck(String bstrVersion)
        {
            Trace.TraceInformation("VersionCheck: Version " + bstrVersion + " \t Assembly version " + assemblyCollaborationVersion);
            return System.Convert.ToInt32(assemblyCollaborationVersion == bstrVersion);
        }

        /// <summary>
        /// Reads the default value of the root key and falls back to the assembly name when the key
        /// or the value is missing.
        /// </summary>
        public string FriendlyName
        {
            get
            {
                return this.RegistryRootKey != null
                    ? this.RegistryRootKey.GetValue(null, this.assemblyName).ToString()
                    : this.assemblyName;
            }
        }


        public string Version
        {
            get
            {
                return this.assemblyCollaborationVersion;
            }
        }


        /// <summary>
        /// Every read creates a fresh session object.
        /// </summary>
        public object Session
        {
            get
            {
                return new CollaborationSession(RegistryRootKey);
            }
        }

        public object Attendee
        {
            get
            {
                return new CollaborationAttendee(RegistryRootKey);
            }
        }

        public object ProductInfo
        {
            get { return null; }
        }
    }
}
