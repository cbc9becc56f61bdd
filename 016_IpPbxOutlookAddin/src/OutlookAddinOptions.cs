namespace IpPbx.Client.Plugin.Outlook.RegistrySettings
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using Microsoft.Win32;

    /// <summary>Whether a contact folder is among those searched for callers.</summary>
    public enum OptionSearchResult
    {
        NotFound = 0,
        Enabled = 1
    }

    /// <summary>A contact folder chosen for name resolution: its entry IDs and its display name.</summary>
    public class OutlookFolderIdPack
    {
        public OutlookFolderIdPack(string entryIdFolder, string entryIdStore, string name)
        {
            EntryIdFolder = entryIdFolder;
            EntryIdStore = entryIdStore;
            Name = name;
        }

        public string EntryIdFolder { get; }
        public string EntryIdStore { get; }
        public string Name { get; }
    }

    /// <summary>The add-in's options: caller identification, call journal, voicemail player and name resolution.</summary>
    public class OutlookAddinOptions
    {
        /// <summary>Name of the default contact folder in paths from the root, the same in every Outlook language.</summary>
        public const string DefaultContactFolderName = "Contacts";

        public bool IdentifyExternalCall { get; set; }
        public bool IdentifyInternalCall { get; set; }
        public bool CreateNewContact { get; set; }
        public bool JournalExternalIncomingCall { get; set; }
        public bool ShowJournalExternalIncomingCall { get; set; }
        public bool JournalInternalIncomingCall { get; set; }
        public bool ShowJournalInternalIncomingCall { get; set; }
        public bool JournalOutgoingCallSuccess { get; set; }
        public bool JournalOutgoingCallAlways { get; set; }
        public bool ShowJournalOutgoingCall { get; set; }
        public bool UseVoiceMailPlayerInExplorer { get; set; } = true;
        public bool UseVoiceMailPlayerInInspector { get; set; } = true;
        public bool VoiceMailDeletingEnabled { get; set; }
        public int VoiceMailDeleteStartDelay { get; set; }
        public bool UseGlobalAddressBook { get; set; }

        /// <summary>The chosen contact folders by their path from the root; null while none was chosen.</summary>
        public Dictionary<string, OutlookFolderIdPack> ContactFolders { get; set; }

        public Dictionary<string, OutlookFolderIdPack> EnsureContactFolders()
        {
            return ContactFolders ?? (ContactFolders = new Dictionary<string, OutlookFolderIdPack>());
        }

        public static string AdjustContactFolderName(string folderName, bool isDefaultContactFolder)
        {
            return isDefaultContactFolder ? DefaultContactFolderName : folderName;
        }

        /// <summary>Enabled when the folder is chosen, by its path or by its entry IDs.</summary>
        public OptionSearchResult IsOutlookFolderEnabled(string pathFromRoot, string storeId, string folderId)
        {
            if (ContactFolders == null) return OptionSearchResult.NotFound;
            if (ContactFolders.ContainsKey(pathFromRoot)) return OptionSearchResult.Enabled;
            foreach (var pack in ContactFolders.Values)
                if (pack.EntryIdFolder == folderId && pack.EntryIdStore == storeId) return OptionSearchResult.Enabled;
            return OptionSearchResult.NotFound;
        }

        /// <summary>Takes the other options' values: only those of name resolution (the name resolution page's part), or all.</summary>
        public void Assign(OutlookAddinOptions other, bool nameResolutionOnly)
        {
            if (other == null) return;
            UseGlobalAddressBook = other.UseGlobalAddressBook;
            ContactFolders = other.ContactFolders == null ? null : new Dictionary<string, OutlookFolderIdPack>(other.ContactFolders);
            if (nameResolutionOnly) return;
            IdentifyExternalCall = other.IdentifyExternalCall;
            IdentifyInternalCall = other.IdentifyInternalCall;
            CreateNewContact = other.CreateNewContact;
            JournalExternalIncomingCall = other.JournalExternalIncomingCall;
            ShowJournalExternalIncomingCall = other.ShowJournalExternalIncomingCall;
            JournalInternalIncomingCall = other.JournalInternalIncomingCall;
            ShowJournalInternalIncomingCall = other.ShowJournalInternalIncomingCall;
            JournalOutgoingCallSuccess = other.JournalOutgoingCallSuccess;
            JournalOutgoingCallAlways = other.JournalOutgoingCallAlways;
            ShowJournalOutgoingCall = other.ShowJournalOutgoingCall;
            UseVoiceMailPlayerInExplorer = other.UseVoiceMailPlayerInExplorer;
            UseVoiceMailPlayerInInspector = other.UseVoiceMailPlayerInInspector;
            VoiceMailDeletingEnabled = other.VoiceMailDeletingEnabled;
            VoiceMailDeleteStartDelay = other.VoiceMailDeleteStartDelay;
        }
    }

    /// <summary>
    /// Keeps the options in the user's registry (HKCU\Software\IpPbx\Client\Plugin\Outlook): each option a value by its name,
    /// the chosen contact folders as subkeys of ContactFolders. A value that can't be read or written is reported in the
    /// exceptions (with the value's name as "Extra") and the others go on.
    /// </summary>
    public static class AddinOptionsProvider
    {
        public const string KeyPath = @"Software\IpPbx\Client\Plugin\Outlook";

        private static readonly string[] BoolOptions =
        {
            "IdentifyExternalCall", "IdentifyInternalCall", "CreateNewContact", "JournalExternalIncomingCall", "ShowJournalExternalIncomingCall",
            "JournalInternalIncomingCall", "ShowJournalInternalIncomingCall", "JournalOutgoingCallSuccess", "JournalOutgoingCallAlways",
            "ShowJournalOutgoingCall", "UseVoiceMailPlayerInExplorer", "UseVoiceMailPlayerInInspector", "VoiceMailDeletingEnabled", "UseGlobalAddressBook"
        };

        public static OutlookAddinOptions LoadSettings(Collection<Exception> exceptions)
        {
            var options = new OutlookAddinOptions();
            using (var key = Registry.CurrentUser.OpenSubKey(KeyPath))
            {
                if (key == null) return options;
                foreach (var name in BoolOptions)
                    Guard(exceptions, name, () =>
                    {
                        var value = key.GetValue(name);
                        if (value != null) typeof(OutlookAddinOptions).GetProperty(name).SetValue(options, Convert.ToInt32(value) != 0);
                    });
                Guard(exceptions, "VoiceMailDeleteStartDelay", () =>
                {
                    var value = key.GetValue("VoiceMailDeleteStartDelay");
                    if (value != null) options.VoiceMailDeleteStartDelay = Convert.ToInt32(value);
                });
                Guard(exceptions, "ContactFolders", () =>
                {
                    using (var folders = key.OpenSubKey("ContactFolders"))
                    {
                        if (folders == null) return;
                        foreach (var path in folders.GetSubKeyNames())
                            using (var folder = folders.OpenSubKey(path))
                                options.EnsureContactFolders().Add(path, new OutlookFolderIdPack((string)folder.GetValue("EntryIdFolder"), (string)folder.GetValue("EntryIdStore"), (string)folder.GetValue("Name")));
                    }
                });
            }
            return options;
        }

        public static void SaveSettings(OutlookAddinOptions options, Collection<Exception> exceptions)
        {
            if (options == null) return;
            using (var key = Registry.CurrentUser.CreateSubKey(KeyPath))
            {
                foreach (var name in BoolOptions)
                    Guard(exceptions, name, () => key.SetValue(name, (bool)typeof(OutlookAddinOptions).GetProperty(name).GetValue(options) ? 1 : 0, RegistryValueKind.DWord));
                Guard(exceptions, "VoiceMailDeleteStartDelay", () => key.SetValue("VoiceMailDeleteStartDelay", options.VoiceMailDeleteStartDelay, RegistryValueKind.DWord));
                Guard(exceptions, "ContactFolders", () =>
                {
                    if (key.OpenSubKey("ContactFolders") != null) key.DeleteSubKeyTree("ContactFolders");
                    if (options.ContactFolders == null) return;
                    using (var folders = key.CreateSubKey("ContactFolders"))
                        foreach (var pair in options.ContactFolders)
                            using (var folder = folders.CreateSubKey(pair.Key))
                            {
                                folder.SetValue("EntryIdFolder", pair.Value.EntryIdFolder ?? string.Empty);
                                folder.SetValue("EntryIdStore", pair.Value.EntryIdStore ?? string.Empty);
                                folder.SetValue("Name", pair.Value.Name ?? string.Empty);
                            }
                });
            }
        }

        private static void Guard(Collection<Exception> exceptions, string name, Action action)
        {
            try
            {
                action();
            }
            catch (Exception e)
            {
                e.Data["Extra"] = name;
                exceptions?.Add(e);
            }
        }
    }
}
