// Stands in for the PBX configuration client (SWConfigDataClientLib): what the configuration planner's engine (058) calls to write a planned configuration into the PBX stand-in's configuration file.
namespace SWConfigDataClientLib
{
    using System;
    using System.IO;
    using System.Linq;
    using System.Text.RegularExpressions;
    using System.Xml.Linq;
    using SWConfigDataClientLib.Proxies.FaxClient;
    using SWConfigDataClientLib.Proxies.GlobalConfig;
    using SWConfigDataClientLib.Proxies.Groups;
    using SWConfigDataClientLib.Proxies.Locations;
    using SWConfigDataClientLib.Proxies.PhoneClient;
    using SWConfigDataClientLib.Proxies.PortBundle;

    public partial class LibManager
    {
        public int RequestTimeout { get; set; }

        public PhoneClientFacade GetPhoneClientFacade() => new PhoneClientFacade(this);

        public FaxClientFacade GetFaxClientFacade() => new FaxClientFacade(this);

        public LocationEnum GetLocationEnum() => new LocationEnum(this);

        public GroupEnum GetGroupEnum() => new GroupEnum(this);

        public PortBundleEnum GetPortBundleEnum() => new PortBundleEnum(this);

        public GlobalConfigEnum GetGlobalConfigEnum() => new GlobalConfigEnum(this);

        public GlobalConfigItems GetGlobalConfigItems() => new GlobalConfigItems(this);

        /// <summary>Gives up the connection: the configuration is read again on the next request.</summary>
        public void FreeForReuse() => ClearPool();

        /// <summary>Writes the configuration back to the PBX stand-in's file.</summary>
        internal void SaveConfiguration() => Configuration().Document.Save(ConfigurationFile());

        internal string ConfigurationFile()
        {
            string directory = Environment.GetEnvironmentVariable("IPPBX_CONFIG_DIR");
            if (string.IsNullOrEmpty(directory)) directory = "/etc/ippbx";
            return Path.Combine(directory, WSBaseUrl.Trim() + ".xml");
        }

        /// <summary>
        /// The signed-in user's element: with a token (Astaro) the user whose Upn is the token's, else the user named
        /// Username, or with no user name (a local login) the user named after this process's account; null when the
        /// configuration has no such user.
        /// </summary>
        internal XElement CurrentUser()
        {
            if (AuthenticationMode == SProxyObject.AuthenticationMode.Astaro)
                return Configuration().Elements("User").FirstOrDefault(u => string.Equals((string)u.Attribute("Upn"), TokenUpn(), StringComparison.OrdinalIgnoreCase));
            string name = string.IsNullOrEmpty(Username) ? Environment.UserName : Username;
            return Configuration().Elements("User").FirstOrDefault(u => string.Equals((string)u.Attribute("Name"), name, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>
        /// Whether the signed-in user holds the role: the user's Roles attribute lists role names (separated by blanks
        /// or commas); Admin="true" gives the role admin.
        /// </summary>
        internal bool CurrentUserHasRole(string role)
        {
            var user = CurrentUser();
            if (user == null) return false;
            if (role == "admin" && ((bool?)user.Attribute("Admin") ?? false)) return true;
            return ((string)user.Attribute("Roles") ?? string.Empty).Split(new[] { ' ', ',' }, StringSplitOptions.RemoveEmptyEntries)
                .Contains(role, StringComparer.OrdinalIgnoreCase);
        }

        internal XElement UserElement(int userId) =>
            Configuration().Elements("User").FirstOrDefault(u => (int?)u.Attribute("ID") == userId)
            ?? throw new ArgumentException("No user with ID " + userId);

        /// <summary>The configuration's element of the given name, added when there is none yet.</summary>
        internal XElement Section(string name)
        {
            var element = Configuration().Element(name);
            if (element == null) Configuration().Add(element = new XElement(name));
            return element;
        }

        /// <summary>Whether a name matches a filter with the wildcards % (any text) and _ (one character).</summary>
        internal static bool Like(string name, string filter) =>
            Regex.IsMatch(name ?? string.Empty, "^" + Regex.Escape(filter ?? "%").Replace("%", ".*").Replace("_", ".") + "$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
    }
}

namespace SWConfigDataClientLib.WSPhoneClientFacade
{
    public enum BuildInRoles { admin }

    /// <summary>A user's CTI settings.</summary>
    public class CtiSettings
    {
        public int userId;
        public bool useAsSystemPhone;
        public bool use3pccAllowed;
    }
}

namespace SWConfigDataClientLib.Proxies
{
    using System.Collections.Generic;

    public class SIntList : List<int>
    {
    }
}

namespace SWConfigDataClientLib.Proxies.PhoneClient
{
    using SWConfigDataClientLib.WSPhoneClientFacade;

    /// <summary>The signed-in user's view of the PBX.</summary>
    public partial class PhoneClientFacade
    {
        private readonly LibManager manager;

        internal PhoneClientFacade(LibManager manager)
        {
            this.manager = manager;
        }

        public bool HasRole(BuildInRoles role) => manager.CurrentUserHasRole(role.ToString());

        /// <summary>The user's CTI settings (attributes UseAsSystemPhone and Use3pccAllowed of the user).</summary>
        public CtiSettings GetCtiSettings(int userId)
        {
            var user = manager.UserElement(userId);
            return new CtiSettings
            {
                userId = userId,
                useAsSystemPhone = (bool?)user.Attribute("UseAsSystemPhone") ?? false,
                use3pccAllowed = (bool?)user.Attribute("Use3pccAllowed") ?? false
            };
        }

        public void UpdateCtiSettings(CtiSettings settings)
        {
            var user = manager.UserElement(settings.userId);
            user.SetAttributeValue("UseAsSystemPhone", settings.useAsSystemPhone);
            user.SetAttributeValue("Use3pccAllowed", settings.use3pccAllowed);
            manager.SaveConfiguration();
        }

        public void FreeForReuse()
        {
        }
    }
}

namespace SWConfigDataClientLib.Proxies.FaxClient
{
    using System.Xml.Linq;
    using SWConfigDataClientLib.Data;

    /// <summary>A user's local fax client settings.</summary>
    public class FaxClientLocalConfigEntry : SEntry
    {
    }

    public class FaxClientFacade
    {
        private readonly LibManager manager;

        internal FaxClientFacade(LibManager manager)
        {
            this.manager = manager;
        }

        /// <summary>Stores the settings as the user's FaxLocalSettings element.</summary>
        public void SetLocalSettings(int userId, FaxClientLocalConfigEntry settings)
        {
            var user = manager.UserElement(userId);
            user.Elements("FaxLocalSettings").Remove();
            settings.Element = null;
            settings.Write(user, "FaxLocalSettings", manager);
            manager.SaveConfiguration();
        }

        public void FreeForReuse()
        {
        }
    }
}

namespace SWConfigDataClientLib.Proxies.GlobalConfig
{
    using System;
    using System.Linq;
    using System.Xml.Linq;
    using SWConfigDataClientLib.Data;

    public enum SIPAuthMode { ConfiguredOnServer, ConfiguredOnDevice }

    public enum ServerMediaEncryptionType { NoEncryption, Optional, Mandatory }

    public enum DefaultPasswordPolicyEnabled { Disabled, Enabled }

    /// <summary>The server's settings: the attributes of the configuration's GlobalConfig element.</summary>
    public class GlobalConfigEntry : SEntry
    {
        public string MailServer { get => Get<string>(); set => Set(value); }
        public int SmtpPort { get => Get<int>(); set => Set(value); }
        public string VoiceMailSenderAddress { get => Get<string>(); set => Set(value); }
        public bool UseSMTPAuthentication { get => Get<bool>(); set => Set(value); }
        public string SMTPUser { get => Get<string>(); set => Set(value); }
        public string SMTPPasswordDecrypted { get => Get<string>("SMTPPassword"); set => Set(value, "SMTPPassword"); }
        public bool SmtpWithTls { get => Get<bool>(); set => Set(value); }
        public string NumberRangeStart { get => Get<string>(); set => Set(value); }
        public string NumberRangeEnd { get => Get<string>(); set => Set(value); }
        public string DefaultSIPRealm { get => Get<string>(); set => Set(value); }
        public SIPAuthMode SIPAuthMode { get => Get<SIPAuthMode>(); set => Set(value); }
        public ServerMediaEncryptionType MediaEncryptionType { get => Get<ServerMediaEncryptionType>(); set => Set(value); }
        public short MaxFailedLoginAttempts { get => Get<short>(); set => Set(value); }
        public byte DefaultInitialPasswordExpiration { get => Get<byte>(); set => Set(value); }
        public DefaultPasswordPolicyEnabled DefaultPasswordPolicyEnabled { get => Get<DefaultPasswordPolicyEnabled>(); set => Set(value); }

        /// <summary>Stores the changed settings and saves the configuration.</summary>
        public void Update(bool reload)
        {
            Write(Manager.Configuration(), "GlobalConfig", Manager);
            Manager.SaveConfiguration();
        }
    }

    public class GeneralServerProperties
    {
        public string DefaultVoiceMailFile { get; set; }
    }

    public class GlobalConfigEnum
    {
        private readonly LibManager manager;

        internal GlobalConfigEnum(LibManager manager)
        {
            this.manager = manager;
        }

        public GlobalConfigEntry GetCurrentObject()
        {
            var entry = new GlobalConfigEntry();
            entry.Read(manager.Section("GlobalConfig"), manager);
            return entry;
        }

        public GeneralServerProperties GetGeneralServerProperties() =>
            new GeneralServerProperties { DefaultVoiceMailFile = (string)manager.Section("GlobalConfig").Attribute("DefaultVoiceMailFile") };

        public void FreeForReuse()
        {
        }
    }

    /// <summary>
    /// The server's configuration items (Item elements of GlobalConfig, by section, subsection and key) and its
    /// defaults (attributes of GlobalConfig).
    /// </summary>
    public class GlobalConfigItems
    {
        private readonly LibManager manager;

        internal GlobalConfigItems(LibManager manager)
        {
            this.manager = manager;
        }

        public int DefautLocationID => Default("DefaultLocationID");

        public int DefaultAdminProfileID => Default("DefaultAdminProfileID");

        public int DefaultFeatureProfileID => Default("DefaultFeatureProfileID");

        private int Default(string name) => (int?)manager.Section("GlobalConfig").Attribute(name) ?? 0;

        private XElement Item(string section, string subSection, string key) =>
            manager.Section("GlobalConfig").Elements("Item").FirstOrDefault(i =>
                (string)i.Attribute("Section") == section && (string)i.Attribute("SubSection") == subSection && (string)i.Attribute("Key") == key);

        public void WriteGlobalConfigItem(string section, string subSection, string key, object value)
        {
            var item = Item(section, subSection, key);
            if (item == null)
                manager.Section("GlobalConfig").Add(item = new XElement("Item", new XAttribute("Section", section), new XAttribute("SubSection", subSection), new XAttribute("Key", key)));
            item.SetAttributeValue("Value", SEntry.Format(value));
            manager.SaveConfiguration();
        }

        public DateTime ReadGlobalConfigDateTimeItem(string section, string subSection, string key, DateTime defaultValue) =>
            (DateTime?)Item(section, subSection, key)?.Attribute("Value") ?? defaultValue;

        public int ReadGlobalConfigIntItem(string section, string subSection, string key, int defaultValue) =>
            (int?)Item(section, subSection, key)?.Attribute("Value") ?? defaultValue;
    }
}

namespace SWConfigDataClientLib.Proxies.Locations
{
    using SWConfigDataClientLib.Data;

    public class PublicAccessPrefixEntry : SEntry
    {
        public string Prefix { get => Get<string>(); set => Set(value); }
    }

    /// <summary>A location: a Location element of the configuration.</summary>
    public class LocationEntry : SEntry
    {
        public LocationEntry()
        {
            PublicAccessPrefixEntryCollection = Children<PublicAccessPrefixEntry>("PublicAccessPrefix");
        }

        internal override bool Identified => true;

        public int LocationID { get => Get<int>("ID"); set => Set(value, "ID"); }
        public string Name { get => Get<string>(); set => Set(value); }
        public string Description { get => Get<string>(); set => Set(value); }
        public string CountryCode { get => Get<string>(); set => Set(value); }
        public string AreaCode { get => Get<string>(); set => Set(value); }
        public string InternationalCallPrefix { get => Get<string>(); set => Set(value); }
        public string LongDistCallPrefix { get => Get<string>(); set => Set(value); }
        public string SystemTimeZoneID { get => Get<string>(); set => Set(value); }
        public int MaxInterlocationCalls { get => Get<int>(); set => Set(value); }
        public string DefaultPublicAccessPrefix { get => Get<string>(); set => Set(value); }
        public SEntryList<PublicAccessPrefixEntry> PublicAccessPrefixEntryCollection { get; }

        /// <summary>Makes this stored location the server's default location.</summary>
        public void SetAsDefaultLocation()
        {
            Manager.Section("GlobalConfig").SetAttributeValue("DefaultLocationID", LocationID);
            Manager.SaveConfiguration();
        }
    }

    public class LocationEnum : SEnum<LocationEntry>
    {
        private readonly LibManager manager;

        internal LocationEnum(LibManager manager)
        {
            this.manager = manager;
        }

        protected override LibManager Manager => manager;

        protected override string ElementName => "Location";

        public void ExecuteAllFilter(OrderByList orderBy) => Fill(e => true);
    }
}

namespace SWConfigDataClientLib.Proxies.Groups
{
    using System.Collections.Generic;
    using System.Xml.Linq;
    using SWConfigDataClientLib.Data;

    public enum GroupCallingType { ParallelSearch, TopDownSearch, RoundRobin, RandomisedRoundRobin }

    public enum SignalType { DistributedCallSignaling, ReciprocatingStatusSignaling }

    public class MembershipEntry : SEntry
    {
        public int GroupID { get => Get<int>(); set => Set(value); }
        public int UserID { get => Get<int>(); set => Set(value); }
        public int Position { get => Get<int>(); set => Set(value); }
    }

    public class SignalRelationEntry : SEntry
    {
        public SignalType Type { get => Get<SignalType>(); set => Set(value); }
        public int GroupId { get => Get<int>(); set => Set(value); }
        public int SiteId { get => Get<int>(); set => Set(value); }
        public int SignalToGroupId { get => Get<int>(); set => Set(value); }
        public int SignalToSiteId { get => Get<int>(); set => Set(value); }
    }

    /// <summary>A group: a Group element of the configuration, with its Member and SignalRelation children.</summary>
    public class GroupEntry : SEntry
    {
        public GroupEntry()
        {
            MembershipEntryCollection = Children<MembershipEntry>("Member");
        }

        internal override bool Identified => true;

        public int GroupID { get => Get<int>("ID"); set => Set(value, "ID"); }
        public string Name { get => Get<string>(); set => Set(value); }
        public string InternalName { get => Get<string>(); set => Set(value); }
        public string Comment { get => Get<string>(); set => Set(value); }
        public int CallingTimeout { get => Get<int>(); set => Set(value); }
        public bool AllowMemCalls { get => Get<bool>(); set => Set(value); }
        public bool IsEveryoneGroup { get => Get<bool>(); set => Set(value); }
        public GroupCallingType CallingType { get => Get<GroupCallingType>(); set => Set(value); }
        public SEntryList<MembershipEntry> MembershipEntryCollection { get; }

        /// <summary>Stores the group (with its members) and saves the configuration.</summary>
        public void Update(bool reload)
        {
            Write(Manager.Configuration(), "Group", Manager);
            Manager.SaveConfiguration();
        }

        /// <summary>The stored group's signal relations.</summary>
        public List<SignalRelationEntry> GetSignalRelations()
        {
            var relations = new List<SignalRelationEntry>();
            foreach (var element in Element.Elements("SignalRelation"))
            {
                var relation = new SignalRelationEntry();
                relation.Read(element, Manager);
                relations.Add(relation);
            }
            return relations;
        }

        /// <summary>Replaces the stored group's signal relations and saves the configuration.</summary>
        public void SetSignalRelations(List<SignalRelationEntry> relations)
        {
            Element.Elements("SignalRelation").Remove();
            foreach (var relation in relations)
            {
                relation.Element = null;
                relation.Write(Element, "SignalRelation", Manager);
            }
            Manager.SaveConfiguration();
        }
    }

    public class GroupEnum : SEnum<GroupEntry>
    {
        private readonly LibManager manager;

        internal GroupEnum(LibManager manager)
        {
            this.manager = manager;
        }

        protected override LibManager Manager => manager;

        protected override string ElementName => "Group";

        /// <summary>The groups whose name matches the filter (wildcards % and _).</summary>
        public void ExecuteNameFilter(string nameFilter, OrderByList orderBy) => Fill(e => LibManager.Like((string)e.Attribute("Name"), nameFilter));
    }
}

namespace SWConfigDataClientLib.Proxies.PortBundle
{
    using System.Linq;
    using SWConfigDataClientLib.Data;

    public enum PortBundleType { IsdnPort, SipPort, SipClient }

    public enum SipTransportType { Automatic, UDP, TCP, TLS }

    public enum ProviderEncryptionMode { Optional, Mandatory }

    public enum SIPDTMFMode { RFC2833, Inband, Info, SipInfo }

    public enum UserMediaEncryptionType { NoEncryption, Optional, Mandatory }

    public enum SIPAuthMode { None, Digest, MD5Digest }

    public enum CodecPreferenceModeType { CodecPreference, PriceRelevance }

    public enum PortNumberRangeType { PhoneNumberType }

    public enum SDayOfWeek { Sunday, Monday, Tuesday, Wednesday, Thursday, Friday, Saturday }

    /// <summary>How a trunk signals the calling party's number (the same values as the planner's signaling modes).</summary>
    public enum SCallingPartyNumberSignalingTemplate
    {
        SignalMatchingOriginatorNumberOrSuppressNumber,
        AlwaysSignalOriginatorNumber,
        AlwaysSignalSpecificNumber,
        SignalMatchingOriginatorOrRejectCall,
        SignalMatchingOriginatorNumberOrSignalMatchingRedirectorNumberOrSuppressNumber,
        AlwaysSuppressNumber,
        SignalMatchingOriginatorNumberOrSignalSpecificNumber,
        SignalMatchingRedirectorNumberOrSignalMatchingOriginatorNumberOrSuppressNumber,
        SignalMatchingRedirectorNumberOrSignalMatchingOriginatorNumberOrRejectCall,
        SignalMatchingRedirectorNumberOrSignalMatchingOriginatorNumberOrSignalSpecificNumber
    }

    public class TimeSliceEntry : SEntry
    {
        public SDayOfWeek DayOfWeek { get => Get<SDayOfWeek>(); set => Set(value); }
        public int StartMinOfDay { get => Get<int>(); set => Set(value); }
        public int EndMinOfDay { get => Get<int>(); set => Set(value); }
    }

    /// <summary>A routing record of a trunk group, with its time slices.</summary>
    public class RoutedNumberEntry : SEntry
    {
        public RoutedNumberEntry()
        {
            TimeSliceEntryCollection = Children<TimeSliceEntry>("TimeSlice");
        }

        public bool Enabled { get => Get<bool>(); set => Set(value); }
        public bool GrantAccess { get => Get<bool>(); set => Set(value); }
        public short Priority { get => Get<short>(); set => Set(value); }
        public short Retries { get => Get<short>(); set => Set(value); }
        public bool NoFurtherRetries { get => Get<bool>(); set => Set(value); }
        public string Description { get => Get<string>(); set => Set(value); }
        public string NumberFilter { get => Get<string>(); set => Set(value); }
        public string Prefix { get => Get<string>(); set => Set(value); }
        public SEntryList<TimeSliceEntry> TimeSliceEntryCollection { get; }

        public void SetUserRestrictionNull() => SetNull("UserRestriction");
        public void SetGroupRestrictionNull() => SetNull("GroupRestriction");
        public void SetLocationRestrictionNull() => SetNull("LocationRestriction");
        public void SetSourceNumberRestrictionNull() => SetNull("SourceNumberRestriction");
    }

    /// <summary>A range of public numbers a trunk serves: country and area code, head number, first and last tail.</summary>
    public class PortNumberRangeEntry : SEntry
    {
        public PortNumberRangeType NumberType { get => Get<PortNumberRangeType>(); set => Set(value); }
        public string CountryCode { get => Get<string>(); set => Set(value); }
        public string AreaCode { get => Get<string>(); set => Set(value); }
        public string HeadNumber { get => Get<string>(); set => Set(value); }
        public string TailNumberStart { get => Get<string>(); set => Set(value); }
        public string TailNumberEnd { get => Get<string>(); set => Set(value); }
        public string Realm { get => Get<string>(); set => Set(value); }
    }

    /// <summary>A trunk: a Port element of its trunk group.</summary>
    public class PortEntry : SEntry
    {
        public PortEntry()
        {
            PortNumberRangeEntryCollection = Children<PortNumberRangeEntry>("PortNumberRange");
        }

        internal override bool Identified => true;

        public int PortID { get => Get<int>("ID"); set => Set(value, "ID"); }
        public string Name { get => Get<string>(); set => Set(value); }
        public string Host { get => Get<string>(); set => Set(value); }
        public bool Enabled { get => Get<bool>(); set => Set(value); }
        public string Description { get => Get<string>(); set => Set(value); }
        public SCallingPartyNumberSignalingTemplate CallingPartyNumberSignaling { get => Get<SCallingPartyNumberSignalingTemplate>(); set => Set(value); }
        public string SpecificCallingPartyNumber { get => Get<string>(); set => Set(value); }
        public UserMediaEncryptionType MediaEncryptionType { get => Get<UserMediaEncryptionType>(); set => Set(value); }
        public bool CodecG711 { get => Get<bool>(); set => Set(value); }
        public bool CodecG711_A_law { get => Get<bool>(); set => Set(value); }
        public bool CodecG722 { get => Get<bool>(); set => Set(value); }
        public bool CodecG729 { get => Get<bool>(); set => Set(value); }
        public bool CodecT38 { get => Get<bool>(); set => Set(value); }
        public bool CodecTransparent { get => Get<bool>(); set => Set(value); }
        public bool SupportsFaxmethod3 { get => Get<bool>(); set => Set(value); }
        public bool NoSupportOfInitialInvitesWithG711AndT38 { get => Get<bool>(); set => Set(value); }
        public CodecPreferenceModeType CodecPreferenceMode { get => Get<CodecPreferenceModeType>(); set => Set(value); }
        public int MaxCalls { get => Get<int>(); set => Set(value); }
        public int MaxIncommingCalls { get => Get<int>(); set => Set(value); }
        public int MaxOutgoingCalls { get => Get<int>(); set => Set(value); }
        public int CAPIController { get => Get<int>(); set => Set(value); }
        public int CardID { get => Get<int>(); set => Set(value); }
        public int CardPortID { get => Get<int>(); set => Set(value); }
        public string SIPUserID { get => Get<string>(); set => Set(value); }
        public string SIPUserName { get => Get<string>(); set => Set(value); }
        public string SIPPasswordDecrypted { get => Get<string>("SIPPassword"); set => Set(value, "SIPPassword"); }
        public SIPAuthMode SIPAuthMode { get => Get<SIPAuthMode>(); set => Set(value); }
        public SEntryList<PortNumberRangeEntry> PortNumberRangeEntryCollection { get; }
    }

    /// <summary>A trunk group: a PortBundle element of the configuration, with its routing records and trunks.</summary>
    public class PortBundleEntry : SEntry
    {
        public PortBundleEntry()
        {
            RoutedNumberEntryCollection = Children<RoutedNumberEntry>("RoutedNumber");
            PortEntryCollection = Children<PortEntry>("Port");
        }

        internal override bool Identified => true;

        public string Name { get => Get<string>(); set => Set(value); }
        public string Description { get => Get<string>(); set => Set(value); }
        public int ProfileID { get => Get<int>(); set => Set(value); }
        public int LocationID { get => Get<int>(); set => Set(value); }
        public bool EnableCallRecording { get => Get<bool>(); set => Set(value); }
        public PortBundleType PortBundleType { get => Get<PortBundleType>(); set => Set(value); }
        public string InBoundCalledNumberConversion { get => Get<string>(); set => Set(value); }
        public string InBoundCallingNumberConversion { get => Get<string>(); set => Set(value); }
        public string OutBoundCalledNumberConversion { get => Get<string>(); set => Set(value); }
        public string OutBoundCallingNumberConversion { get => Get<string>(); set => Set(value); }
        public bool CustomProviderSettingsEnabled { get => Get<bool>(); set => Set(value); }
        public string ProviderID { get => Get<string>(); set => Set(value); }
        public string ProviderSettingsName { get => Get<string>(); set => Set(value); }
        public SipTransportType SipTransportType { get => Get<SipTransportType>(); set => Set(value); }
        public ProviderEncryptionMode ProviderEncryptionMode { get => Get<ProviderEncryptionMode>(); set => Set(value); }
        public string SIPProxyName { get => Get<string>(); set => Set(value); }
        public int SIPProxyPort { get => Get<int>(); set => Set(value); }
        public string SIPRealm { get => Get<string>(); set => Set(value); }
        public SIPDTMFMode DTMFMode { get => Get<SIPDTMFMode>(); set => Set(value); }
        public bool SIPRegistrarEnable { get => Get<bool>(); set => Set(value); }
        public string SIPRegistrarName { get => Get<string>(); set => Set(value); }
        public int SIPRegistrarPort { get => Get<int>(); set => Set(value); }
        public int SIPRegistrarInterval { get => Get<int>(); set => Set(value); }
        public bool SIPSTUNEnable { get => Get<bool>(); set => Set(value); }
        public string SIPSTUNServerName { get => Get<string>(); set => Set(value); }
        public int SIPSTUNServerPort { get => Get<int>(); set => Set(value); }
        public SEntryList<RoutedNumberEntry> RoutedNumberEntryCollection { get; }
        public SEntryList<PortEntry> PortEntryCollection { get; }

        public void SetAccessPrefixNull() => SetNull("AccessPrefix");
        public void setSipTransportTypeNull() => SetNull("SipTransportType");
        public void setProviderEncryptionModeNull() => SetNull("ProviderEncryptionMode");
        public void setSIPRealmNull() => SetNull("SIPRealm");
    }

    public class PortBundleEnum : SEnum<PortBundleEntry>
    {
        private readonly LibManager manager;

        internal PortBundleEnum(LibManager manager)
        {
            this.manager = manager;
        }

        protected override LibManager Manager => manager;

        protected override string ElementName => "PortBundle";

        public void ExecuteAllFilter(OrderByList orderBy) => Fill(e => true);

        /// <summary>Sets the trunk's static preshared key (attribute PresharedKey of its Port element).</summary>
        public void SetStaticPresharedKey(int portId, string key) => SetPort(portId, key);

        public void DeleteStaticPresharedKey(int portId) => SetPort(portId, null);

        private void SetPort(int portId, string key)
        {
            var port = manager.Configuration().Descendants("Port").FirstOrDefault(p => (int?)p.Attribute("ID") == portId)
                ?? throw new System.ArgumentException("No trunk with ID " + portId);
            port.SetAttributeValue("PresharedKey", key);
            manager.SaveConfiguration();
        }
    }
}

namespace SWConfigDataClientLib.Proxies.Users
{
    using System;
    using System.Linq;
    using SWConfigDataClientLib.Data;

    public enum SIPAuthMode { None, Digest, MD5Digest }

    public enum UserMediaEncryptionType { NoEncryption, Optional, Mandatory }

    public enum CodecUserPreferenceModeType { PreferHighQuality, PreferFastConnect, PreferNumberOfCodec, PreferLowCosts }

    public enum PasswordPolicyEnabled { UseGlobalConfiguration, Enabled, Disabled }

    public class UserNTAccountEntry : SEntry
    {
        public string NTAccount { get => Get<string>(); set => Set(value); }
    }

    public class UserEmailAddressesEntry : SEntry
    {
        public string Address { get => Get<string>(); set => Set(value); }
        public int Type { get => Get<int>(); set => Set(value); }
    }

    /// <summary>Where a user's incoming faxes go: Type 0 the fax mail, 1 the mail address in Address.</summary>
    public class FaxForwardingEntry : SEntry
    {
        public short Type { get => Get<short>(); set => Set(value); }
        public string Address { get => Get<string>(); set => Set(value); }
        public string Data { get => Get<string>(); set => Set(value); }
    }

    /// <summary>A user: a User element of the configuration (ID and Name as the other enumerators read them).</summary>
    public class UserEntry : SEntry
    {
        public UserEntry()
        {
            UserNTAccountEntryCollection = Children<UserNTAccountEntry>("NTAccount");
            UserEmailAddressesEntryCollection = Children<UserEmailAddressesEntry>("EmailAddress");
            FaxForwardingEntryCollection = Children<FaxForwardingEntry>("FaxForwarding");
        }

        internal override bool Identified => true;

        public int UserID { get => Get<int>("ID"); set => Set(value, "ID"); }
        public string Name { get => Get<string>(); set => Set(value); }
        public string Comment { get => Get<string>(); set => Set(value); }
        public bool Locked { get => Get<bool>(); set => Set(value); }
        public int ProfileID { get => Get<int>(); set => Set(value); }
        public int AdminProfileID { get => Get<int>(); set => Set(value); }
        public int FeatureProfileID { get => Get<int>(); set => Set(value); }
        public int LocationID { get => Get<int>(); set => Set(value); }
        public bool WindowsLoginAllowed { get => Get<bool>(); set => Set(value); }
        public bool IpPbxLoginAllowed { get => Get<bool>(); set => Set(value); }
        public bool PasswordExpired { get => Get<bool>(); set => Set(value); }
        public PasswordPolicyEnabled PasswordPolicyEnabled { get => Get<PasswordPolicyEnabled>(); set => Set(value); }
        public string IpPbxPasswordDecrypted { get => Get<string>("IpPbxPassword"); set => Set(value, "IpPbxPassword"); }
        public bool AutoLogin { get => Get<bool>(); set => Set(value); }
        public string AutoLoginPhone { get => Get<string>(); set => Set(value); }
        public string LanPhonePin { get => Get<string>(); set => Set(value); }
        public bool SIPLoginAllowed { get => Get<bool>(); set => Set(value); }
        public SIPAuthMode SIPAuthMode { get => Get<SIPAuthMode>(); set => Set(value); }
        public short FwdOnNoAnswer { get => Get<short>(); set => Set(value); }
        public int FwdOnNoAnswerTimeout { get => Get<int>(); set => Set(value); }
        public string FwdOnNoAnswerNumber { get => Get<string>(); set => Set(value); }
        public string FwdOnBusyNumber { get => Get<string>(); set => Set(value); }
        public string DefaultFwdNum { get => Get<string>(); set => Set(value); }
        public bool CodecG711 { get => Get<bool>(); set => Set(value); }
        public bool CodecG711_A_law { get => Get<bool>(); set => Set(value); }
        public bool CodecG722 { get => Get<bool>(); set => Set(value); }
        public bool CodecG729 { get => Get<bool>(); set => Set(value); }
        public bool CodecT38 { get => Get<bool>(); set => Set(value); }
        public bool CodecTransparent { get => Get<bool>(); set => Set(value); }
        public CodecUserPreferenceModeType CodecPreferenceMode { get => Get<CodecUserPreferenceModeType>(); set => Set(value); }
        public int MaxVoiceMailRecLen { get => Get<int>(); set => Set(value); }
        public string VoiceMailFile { get => Get<string>(); set => Set(value); }
        public string EMailAddr { get => Get<string>(); set => Set(value); }
        public UserMediaEncryptionType MediaEncryptionType { get => Get<UserMediaEncryptionType>(); set => Set(value); }
        public SEntryList<UserNTAccountEntry> UserNTAccountEntryCollection { get; }
        public SEntryList<UserEmailAddressesEntry> UserEmailAddressesEntryCollection { get; }
        public SEntryList<FaxForwardingEntry> FaxForwardingEntryCollection { get; }

        public void SetIpPbxPasswordNull() => SetNull("IpPbxPassword");
        public void SetLanPhonePinNull() => SetNull("LanPhonePin");
        public void SetAutoLoginPhoneNull() => SetNull("AutoLoginPhone");
        public void SetH323AliasNull() => SetNull("H323Alias");
    }

    public partial class UserEnum : SEnum<UserEntry>
    {
        protected override LibManager Manager => manager;

        protected override string ElementName => "User";

        /// <summary>The users whose name matches the filter (wildcards % and _).</summary>
        public void ExecuteNameFilter(string nameFilter, OrderByList orderBy) => Fill(e => LibManager.Like((string)e.Attribute("Name"), nameFilter));

        /// <summary>Sets the user's SIP credentials and saves the configuration.</summary>
        public void SetSipCredentials(int userId, string sipUserId, string sipUserName, string sipPassword)
        {
            var user = manager.UserElement(userId);
            user.SetAttributeValue("SipUserID", sipUserId);
            user.SetAttributeValue("SipUserName", sipUserName);
            user.SetAttributeValue("SipPassword", sipPassword);
            manager.SaveConfiguration();
        }
    }
}

namespace SWConfigDataClientLib.Proxies.InternalNumbers
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Xml.Linq;

    public partial class InternalNumberEntry
    {
        public int GroupID { get; set; }
        public bool Hide { get; set; }

        public void SetDefaultValues()
        {
            UserID = 0;
            GroupID = 0;
            Number = null;
            IsFaxNumber = false;
            Hide = false;
            PublicNumberEntryCollection.Clear();
        }
    }

    public partial class PublicNumberEntry
    {
        public bool Hide { get; set; }

        public void SetDefaultValues()
        {
            Number = null;
            Hide = false;
        }
    }

    public static class InternalNumberCollectionExtensions
    {
        public static bool ContainsEntryInLocalCollectionByNumber(this List<InternalNumberEntry> entries, string number) =>
            entries.Any(e => e.Number == number);
    }

    public partial class InternalNumberEnum
    {
        /// <summary>
        /// Stores the entries of PrimaryCollection whose number the configuration lacks: as an InternalNumber element
        /// of their user (UserID), else of their group (GroupID), else of the configuration itself; then saves it.
        /// </summary>
        public void Update()
        {
            var configuration = manager.Configuration();
            foreach (var entry in PrimaryCollection)
            {
                if (configuration.Descendants("InternalNumber").Any(n => (string)n.Attribute("Number") == entry.Number)) continue;
                var owner = entry.UserID != 0 ? manager.UserElement(entry.UserID)
                    : entry.GroupID != 0 ? configuration.Elements("Group").First(g => (int?)g.Attribute("ID") == entry.GroupID)
                    : configuration;
                owner.Add(new XElement("InternalNumber",
                    new XAttribute("Number", entry.Number), new XAttribute("Fax", entry.IsFaxNumber), new XAttribute("Hide", entry.Hide),
                    entry.PublicNumberEntryCollection.Select(p => new XElement("PublicNumber", new XAttribute("Number", p.Number), new XAttribute("Hide", p.Hide)))));
            }
            manager.SaveConfiguration();
        }

        public void FreeForReuse() => PrimaryCollection.Clear();
    }
}

namespace SWConfigDataClientLib.Proxies.Admin
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Net;
    using System.Net.Mail;
    using System.Xml.Linq;
    using IpPbx.Cloud.Configuration.Model;
    using SWConfigDataSharedLib.Exceptions;

    /// <summary>The devices of the users of a user view; the stand-in's users have none.</summary>
    public class UserDeviceSmallMap
    {
    }

    public class UserAdminView : List<UserWebInfo>
    {
        public List<UserWebInfo> CreateSortableFilterCollection() => new List<UserWebInfo>(this);
    }

    public class ConnectedSiteEntry
    {
        public int ConnectedIpPbxID { get; set; }
        public Guid SiteGUID { get; set; }
        public bool IsLocalSite { get; set; }
    }

    public class ConnectedSitePrimaryCollection : List<ConnectedSiteEntry>
    {
        public List<ConnectedSiteEntry> CreateSortableFilterCollection() => new List<ConnectedSiteEntry>(this);
    }

    public partial class AdminFacade
    {
        public void FreeForReuse()
        {
        }

        /// <summary>The users of the configuration (system users carry a Shortname, e.g. operator).</summary>
        public UserAdminView GetUserAdminView1(bool withDevices, out UserDeviceSmallMap userDeviceMap)
        {
            userDeviceMap = new UserDeviceSmallMap();
            var view = new UserAdminView();
            view.AddRange(manager.Configuration().Elements("User").Select(UserWebInfo));
            return view;
        }

        internal static UserWebInfo UserWebInfo(XElement user) => new UserWebInfo
        {
            UserID = (int)user.Attribute("ID"),
            Name = (string)user.Attribute("Name"),
            Shortname = (string)user.Attribute("Shortname"),
            UserEmailAddress = (string)user.Attribute("EMailAddr"),
            Comment = (string)user.Attribute("Comment"),
            Locked = (bool?)user.Attribute("Locked") ?? false,
            TenantID = (int?)user.Attribute("TenantID") ?? 0,
            UniquePrincipalName = (string)user.Attribute("Upn")
        };

        /// <summary>
        /// Whether a trunk's number range holds the public number: country code, area code and head number followed by
        /// a tail of the range's length between its first and last tail (digits compared, other characters dropped).
        /// </summary>
        public bool IsPublicNumberConfiguredOnTrunk(string number)
        {
            string digits = Digits(number);
            foreach (var range in manager.Configuration().Descendants("PortNumberRange"))
            {
                string head = Digits((string)range.Attribute("CountryCode")) + Digits((string)range.Attribute("AreaCode")) + Digits((string)range.Attribute("HeadNumber"));
                string first = Digits((string)range.Attribute("TailNumberStart")), last = Digits((string)range.Attribute("TailNumberEnd"));
                if (!digits.StartsWith(head) || first.Length == 0 || digits.Length != head.Length + first.Length) continue;
                string tail = digits.Substring(head.Length);
                if (string.CompareOrdinal(tail, first) >= 0 && string.CompareOrdinal(tail, last.PadLeft(first.Length, '0')) <= 0) return true;
            }
            return false;
        }

        private static string Digits(string text) => new string((text ?? string.Empty).Where(char.IsDigit).ToArray());

        /// <summary>Whether a user or group has the public number.</summary>
        public bool IsPublicNumberInUse(string number) =>
            manager.Configuration().Descendants("PublicNumber").Any(p => (string)p.Attribute("Number") == number);

        public bool IsServerCertificateAvailable() => manager.Configuration().Element("ServerCertificate") != null;

        public bool IsRootCertificateAvailable() => manager.Configuration().Element("RootCertificate") != null;

        /// <summary>
        /// Issues the user's client certificate (a ClientCertificate element of the user) with the root certificate,
        /// whose password must be the RootCertificate element's Password.
        /// </summary>
        public void CreateClientCertificate(int userId, string rootCertificatePassword)
        {
            var root = manager.Configuration().Element("RootCertificate") ?? throw new UserDbException("No root certificate");
            if ((string)root.Attribute("Password") != rootCertificatePassword) throw new UserDbException("The root certificate's password is wrong");
            var user = manager.UserElement(userId);
            user.Elements("ClientCertificate").Remove();
            user.Add(new XElement("ClientCertificate", new XAttribute("Issued", DateTime.UtcNow)));
            manager.SaveConfiguration();
        }

        /// <summary>Mails each user a welcome through the server's mail settings (GlobalConfig).</summary>
        public void SendWelcomeMail(SIntList userIds)
        {
            var settings = new GlobalConfig.GlobalConfigEnum(manager).GetCurrentObject();
            using (var client = new SmtpClient(settings.MailServer, settings.SmtpPort) { EnableSsl = settings.SmtpWithTls })
            {
                if (settings.UseSMTPAuthentication) client.Credentials = new NetworkCredential(settings.SMTPUser, settings.SMTPPasswordDecrypted);
                foreach (int userId in userIds)
                {
                    var user = manager.UserElement(userId);
                    client.Send(settings.VoiceMailSenderAddress, (string)user.Attribute("EMailAddr"), "Welcome",
                        "Welcome " + (string)user.Attribute("Name") + ", your telephone system account is ready.");
                }
            }
        }

        /// <summary>
        /// The sites of the PBX network: this PBX as the local site (ID and GUID as the SiteID and SiteGuid attributes
        /// of the configuration, given on first use), and the configuration's Site elements.
        /// </summary>
        public ConnectedSitePrimaryCollection GetConnectedSites()
        {
            var configuration = manager.Configuration();
            if (configuration.Attribute("SiteGuid") == null)
            {
                configuration.SetAttributeValue("SiteID", (int?)configuration.Attribute("SiteID") ?? 1);
                configuration.SetAttributeValue("SiteGuid", Guid.NewGuid());
                manager.SaveConfiguration();
            }
            var sites = new ConnectedSitePrimaryCollection
            {
                new ConnectedSiteEntry { ConnectedIpPbxID = (int)configuration.Attribute("SiteID"), SiteGUID = (Guid)configuration.Attribute("SiteGuid"), IsLocalSite = true }
            };
            sites.AddRange(configuration.Elements("Site").Select(s => new ConnectedSiteEntry { ConnectedIpPbxID = (int)s.Attribute("ID"), SiteGUID = (Guid)s.Attribute("Guid") }));
            return sites;
        }
    }
}
