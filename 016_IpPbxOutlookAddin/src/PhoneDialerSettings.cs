namespace IpPbxOutlookAddin
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Microsoft.Win32;

    /// <summary>
    /// The dialer's own settings in the user's registry (HKCU\Software\IpPbx\Client\Plugin\Outlook\PhoneDialer): the project
    /// codes, most recent first, and the dialog's last position.
    /// </summary>
    public class PhoneDialerSettings
    {
        public const string KeyPath = @"Software\IpPbx\Client\Plugin\Outlook\PhoneDialer";

        public List<string> ProjectCodes { get; private set; } = new List<string>();
        public int X { get; set; }
        public int Y { get; set; }
        public bool HasProjectCodes => ProjectCodes.Count > 0;
        public bool HasPosition { get; private set; }

        /// <summary>False when the settings can't be read (none saved yet, or no access).</summary>
        public bool LoadFromRegistry()
        {
            try
            {
                using (var key = Registry.CurrentUser.OpenSubKey(KeyPath))
                {
                    if (key == null) return false;
                    ProjectCodes = ((key.GetValue("ProjectCodes") as string[]) ?? new string[0]).Where(c => !string.IsNullOrEmpty(c)).ToList();
                    object x = key.GetValue("X"), y = key.GetValue("Y");
                    HasPosition = x != null && y != null;
                    if (HasPosition)
                    {
                        X = Convert.ToInt32(x);
                        Y = Convert.ToInt32(y);
                    }
                    return true;
                }
            }
            catch (Exception e) when (e is System.Security.SecurityException || e is UnauthorizedAccessException || e is System.IO.IOException)
            {
                return false;
            }
        }

        public void SaveToRegistry(PhoneDialerSettingsSave what)
        {
            using (var key = Registry.CurrentUser.CreateSubKey(KeyPath))
            {
                if (what == PhoneDialerSettingsSave.All || what == PhoneDialerSettingsSave.ProjectCodes)
                    key.SetValue("ProjectCodes", ProjectCodes.ToArray(), RegistryValueKind.MultiString);
                if (what == PhoneDialerSettingsSave.All || what == PhoneDialerSettingsSave.Position)
                {
                    key.SetValue("X", X, RegistryValueKind.DWord);
                    key.SetValue("Y", Y, RegistryValueKind.DWord);
                    HasPosition = true;
                }
            }
        }
    }
}
