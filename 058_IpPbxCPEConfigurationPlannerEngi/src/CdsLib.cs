/*
 * Applies a planned IP-PBX setup, held in IpPbxConfig, to a server through the
 * SWConfigDataClientLib proxies. Connect either builds a LibManager or takes one, checks that the
 * account has the admin role, and caches the facades and enumerators that every later method reads
 * from these fields; Dispose frees them again. Each public Add or Configure method follows the
 * same pattern. It loads the current server objects, maps the config models to library entries
 * through the private Get...Entry builders, skips items whose name or number already exists, and
 * saves the batch. It then reloads the data to apply follow-up settings that need IDs assigned by
 * the server. Names in the config are resolved only against objects already saved on the server,
 * so locations, users and groups must exist before the methods that refer to them run. The
 * Setup/ConfigEngine global items record start, end and result, which lets CheckIfFirstEngineRun
 * refuse a second run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Sockets;
using System.Reflection;
using log4net;
using SWConfigDataClientLib;
using SWConfigDataClientLib.Data;
using SWConfigDataClientLib.Proxies;
using SWConfigDataClientLib.Proxies.Admin;
using SWConfigDataClientLib.Proxies.FaxClient;
using SWConfigDataClientLib.Proxies.GlobalConfig;
using SWConfigDataClientLib.Proxies.Groups;
using SWConfigDataClientLib.Proxies.InternalNumbers;
using SWConfigDataClientLib.Proxies.Locations;
using SWConfigDataClientLib.Proxies.PhoneClient;
using SWConfigDataClientLib.Proxies.PortBundle;
using SWConfigDataClientLib.Proxies.Users;
using SWConfigDataSharedLib.Exceptions;
using T = IpPbx.CPE.ConfigurationPlanner.Shared.Models;

namespace IpPbx.CPE.ConfigurationPlanner.Engine
{
    /// <summary>
    /// CDS Library
    /// This class simplifies the CDS connection and consumption.
    /// This class implements the IDisposable interface. <see cref="IDisposable"/>
    /// </summary>
    public class CdsLib : IDisposable
    {
        #region Private Fields

        /// <summary>
        /// Connection object that hands out every facade and enumerator below. It is set by either
        /// Connect overload and is freed last in Dispose, after everything obtained from it.
        /// </summary>
        private LibManager libManager;

        /// <summary>
        /// The facade and enumerator fields below are filled only by
        /// CheckConnectionAndAccessRights. Dispose frees each of them and sets it back to null, so
        /// a second Dispose call finds nothing left to free.
        /// </summary>
        private AdminFacade adminFacade;

        private PhoneClientFacade phoneClientFacade;

        private FaxClientFacade faxClientFacade;

        /// <summary>
        /// Each enumerator keeps a local PrimaryCollection that the Add methods fill through
        /// ExecuteAllFilter or ExecuteNameFilter. They add new entries to it and then write it back
        /// with Update, so the loaded state is shared between a method and the helpers it calls.
        /// </summary>
        private UserEnum userEnum;

        private LocationEnum locationEnum;

        private GroupEnum groupEnum;

        private PortBundleEnum portBundleEnum;

        private InternalNumberEnum internalNumberEnum;

        /// <summary>
        /// Becomes true only at the very end of a successful CheckConnectionAndAccessRights. Both
        /// Connect overloads return early while it is true, and the Setup date methods check it
        /// before touching global config items.
        /// </summary>
        private bool isConnected;

        #endregion

        #region Private Readonly Fields

        /// <summary>
        /// Logger
        /// </summary>
        private readonly ILog log = LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType);

        #endregion
        
        #region C'tor / D'tor

        /// <summary>
        /// Initializes a new instance of the <see cref="CdsLib"/> class.
        /// </summary>
        public CdsLib()
        {
            // Nothing is connected at construction; a Connect overload must succeed before any Add
            // or Configure method can use the cached facades.
            this.isConnected = false;
            // Starts with an empty config model. Callers fill it or replace it through the public
            // setter before calling the Add and Configure methods, which only read it.
            this.IpPbxConfig = new T.IpPbxConfig();
        }

        /// <summary>
        /// Gets or sets the ip PBX config.
        /// </summary>
        /// <value>
        /// The ip PBX config.
        /// </value>
        public T.IpPbxConfig IpPbxConfig { get; set; }

        /// <summary>
        /// Establishes a fresh CDS connection
        /// </summary>
        /// <param name="libManager">LibManager object</param>
        public void Connect(LibManager libManager)
        {
            // A second call on a connected instance is ignored, and the passed LibManager is not
            // stored, so the first connection stays in use.
            if (this.isConnected) return;

            // Dereferences libManager without a null check, so a null argument throws here before
            // anything is assigned.
            log.DebugFormat("LibManager object was provided (ServerAddress: '{0}' / UserName: '{1}')", libManager.WSBaseUrl, libManager.Username);
            // Takes the caller's LibManager as it is, with its own protocol and authentication
            // settings; only the string overload chooses these settings itself.
            this.libManager = libManager;
            // Validates the connection and role and caches the facades; on failure the exception
            // is logged and passed on to the caller.
            this.CheckConnectionAndAccessRights();
        }

        /// <summary>
        /// Establishes a fresh CDS connection
        /// </summary>
        /// <param name="serverAddress">IP-PBX Server</param>
        public void Connect(string serverAddress)
        {
            // Passing no credentials means the authentication mode is chosen only from the
            // address: Localhost for the loopback address or "localhost", Anonymous otherwise.
            this.Connect(serverAddress, null, null);
        }

        /// <summary>
        /// Establishes a fresh CDS connection
        /// </summary>
        /// <param name="serverAddress">IP-PBX Server</param>
        /// <param name="userName">IP-PBX username</param>
        /// <param name="password">IP-PBX user password</param>
        public void Connect(string serverAddress, string userName, string password)
        {
            // This log runs before the connected check, so it also appears for calls that end up
            // doing nothing.
            log.DebugFormat("ServerAddress: '{0}'", serverAddress);

            // Already connected instances keep their existing LibManager; the new address and
            // credentials are ignored.
            if (this.isConnected) return;

            // A null, empty or whitespace-only address falls back to the loopback address, which
            // then selects Localhost authentication on the next lines.
            if (string.IsNullOrWhiteSpace(serverAddress)) serverAddress = "127.0.0.1";
            log.DebugFormat("ServerAddress: '{0}'", serverAddress);

            var authenticationMode = SProxyObject.AuthenticationMode.Anonymous;
            if (serverAddress == "127.0.0.1" || serverAddress.ToLowerInvariant() == "localhost") authenticationMode = SProxyObject.AuthenticationMode.Localhost;
            // Credentials win only when both user name and password are non-blank; one of them
            // alone leaves the mode chosen from the address.
            if (!string.IsNullOrWhiteSpace(userName) && !string.IsNullOrWhiteSpace(password)) authenticationMode = SProxyObject.AuthenticationMode.Credentials;
            log.DebugFormat("AuthenticationMode: {0}", authenticationMode);
            if (authenticationMode == SProxyObject.AuthenticationMode.Credentials) log.DebugFormat("Username: {0}", userName);

            // A new LibManager is built for each fresh connection, always over HTTP, with the raw
            // address as the web service base URL.
            this.libManager = new LibManager
            {
                BaseProtocol = SProxyObject.BaseProtocol.HTTP,
                Username = userName,
                Password = password,
                WSBaseUrl = serverAddress,
                AuthenticationMode = authenticationMode
            };

            // The libManager field is already assigned at this point, so it is kept even when the
            // role check below throws; Dispose still frees it.
            this.CheckConnectionAndAccessRights();
        }

        /// <summary>
        /// Checks the CDS connection.
        /// Throws an exceptions if the CDS connection could not be established or if the user does not have sufficient access rights.
        /// </summary>
        private void CheckConnectionAndAccessRights()
        {
            // Every failure is logged by its type and then passed on with a bare throw, so callers
            // see the original exception and stack trace.
            try
            {
                // The phone client facade is obtained first because the admin role check needs it
                // before any other facade is requested.
                this.phoneClientFacade = this.libManager.GetPhoneClientFacade();

                // Check if the ippbx user has sufficient access rights
                if (!(this.phoneClientFacade).HasRole(SWConfigDataClientLib.WSPhoneClientFacade.BuildInRoles.admin))
                {
                    // The role check stops the method before the admin facade and enumerators are
                    // fetched, and before isConnected is set, so Connect can be tried again with
                    // other credentials.
                    throw new SWConfigDataSharedLib.Exceptions.SSecurityAccessException(
                              "The ippbx user has insufficient permissons.");
                }

                // The remaining facades and enumerators are fetched only after the role check
                // passes. The request timeout is then set on the LibManager to 30000 milliseconds
                // for later requests.
                this.adminFacade = this.libManager.GetAdminFacade();
                this.faxClientFacade = this.libManager.GetFaxClientFacade();
                this.userEnum = this.libManager.GetUserEnum();
                this.locationEnum = this.libManager.GetLocationEnum();
                this.groupEnum = this.libManager.GetGroupEnum();
                this.portBundleEnum = this.libManager.GetPortBundleEnum();
                this.internalNumberEnum = this.libManager.GetInternalNumberEnum();

                // Configure default request timeout
                this.libManager.RequestTimeout = 30000; // 30 seconds

                // Set last, so any exception above leaves the instance disconnected while keeping
                // whatever fields were already assigned.
                this.isConnected = true;
                log.Debug("CDS connection established");
            }
            catch (SocketException ex)
            {
                log.Error("Connection failed because of a socket error", ex);
                // The SocketException, STimeoutException and SSecurityAccessException handlers
                // differ only in their log message; the final Exception handler catches everything
                // else the same way.
                throw;
            }
            catch (STimeoutException ex)
            {
                log.Error("The connection timed out", ex);
                throw;
            }
            catch (SSecurityAccessException ex)
            {
                log.Error("Connection failed because of a security issue", ex);
                throw;
            }
            catch (Exception ex)
            {
                log.Error("Connection failed", ex);
                throw;
            }
        }

        /// <summary>
        /// Checks the CDS connection.
        /// Throws an exception if the connection cannot be established.
        /// </summary>
        private void CheckConnection()
        {
            // Throws a plain Exception when no connection has been made; it checks only the flag
            // and not the individual facade fields.
            if (!this.isConnected) throw new Exception("Connection is not established yet");
        }

        /// <summary>
        /// Disposes this instance.
        /// </summary>
        public void Dispose()
        {
            // Runs the managed cleanup and then tells the garbage collector that no finalization
            // is needed for this instance.
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Disposes the specified disposing.
        /// </summary>
        /// <param name="disposing">if set to <c>true</c> [disposing].</param>
        protected virtual void Dispose(bool disposing)
        {
            // Only the managed path (disposing true) releases anything; with false the method
            // returns at once.
            if (!disposing)
            {
                return;
            }

            // Each proxy is returned with FreeForReuse and its field set to null. The null checks
            // make repeated Dispose calls, and a Dispose after a partly failed connect, skip
            // proxies that were never obtained.
            if (this.adminFacade != null)
            {
                (this.adminFacade).FreeForReuse();
                this.adminFacade = null;
            }

            if (this.faxClientFacade != null)
            {
                (this.faxClientFacade).FreeForReuse();
                this.faxClientFacade = null;
            }

            if (this.phoneClientFacade != null)
            {
                (this.phoneClientFacade).FreeForReuse();
                this.phoneClientFacade = null;
            }

            if (this.internalNumberEnum != null)
            {
                (this.internalNumberEnum).FreeForReuse();
                this.internalNumberEnum = null;
            }

            if (this.userEnum != null)
            {
                (this.userEnum).FreeForReuse();
                this.userEnum = null;
            }

            if (this.groupEnum != null)
            {
                (this.groupEnum).FreeForReuse();
                this.groupEnum = null;
            }

            if (this.locationEnum != null)
            {
                (this.locationEnum).FreeForReuse();
                this.locationEnum = null;
            }

            if (this.portBundleEnum != null)
            {
                (this.portBundleEnum).FreeForReuse();
                this.portBundleEnum = null;
            }

            // The LibManager is released after all proxies it handed out, and it is the last thing
            // freed.
            if (this.libManager != null)
            {
                this.libManager.FreeForReuse();
                this.libManager = null;
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Configures the server properties.
        /// </summary>
        /// <exception cref="System.Exception">Server properties update failed</exception>
        public void ConfigureServerProperties()
        {
            log.Info("Updating server properties");

            // A global config enumerator is requested separately for this call and is always
            // returned in the finally block, even when an update throws.
            var globalConfigEnum = this.libManager.GetGlobalConfigEnum();
            try
            {
                // The entry and items are read fresh here, so they show the current server state
                // before the server properties are applied.
                var globalConfigEntry = globalConfigEnum.GetCurrentObject();
                var globalConfigItems = this.libManager.GetGlobalConfigItems();

                // Entry fields are written and saved first, then the key/value items. An exception
                // in the entry step, such as an empty internal number range, stops the method
                // before any item is written.
                this.ConfigureGlobalConfigEntry(this.IpPbxConfig.ServerProperties, globalConfigEntry);
                this.ConfigureGlobalConfigItems(this.IpPbxConfig.ServerProperties, globalConfigItems);

                log.Info("Server properties updated successfully");
            }
            catch (Exception ex)
            {
                log.Error("Server properties update failed", ex);
                throw ex;
            }
            finally
            {
                // The finally block runs after both success and the rethrow in the catch block.
                globalConfigEnum.FreeForReuse();
                globalConfigEnum = null;
            }
        }

        /// <summary>
        /// Configures the global configuration items.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <param name="items">The global configuration items.</param>
        private void ConfigureGlobalConfigItems(T.IpPbxServerProperties source, GlobalConfigItems items)
        {
            // Only the enable flag is written in the disabled case, so the server and port items
            // stay as they were when remote access is turned off.
            if (source.IsRemoteAccessEnabled)
            {
                log.Debug("Updating authentication server configuration");
                // Items are addressed by the path section "Server", subsection and key. Null
                // addresses are written as empty strings, and ports are written as they are.
                items.WriteGlobalConfigItem("Server", "Authentication", "Endpoint", source.AuthenticationMasterServerAddress ?? string.Empty);
                items.WriteGlobalConfigItem("Server", "Authentication", "Port", source.AuthenticationMasterServerPort);
                items.WriteGlobalConfigItem("Server", "Authentication", "FallbackEndpoint", source.AuthenticationStandbyServerAddress ?? string.Empty);
                items.WriteGlobalConfigItem("Server", "Authentication", "FallbackPort", source.AuthenticationStandbyServerPort);

                log.Debug("Updating remote connector server configuration");
                items.WriteGlobalConfigItem("Server", "RemoteConnector", "Endpoint", source.RemoteConnecterMasterServerAddress ?? string.Empty);
                items.WriteGlobalConfigItem("Server", "RemoteConnector", "Port", source.RemoteConnecterMasterServerPort);
                items.WriteGlobalConfigItem("Server", "RemoteConnector", "FallbackEndpoint", source.RemoteConnecterStandbyServerAddress ?? string.Empty);
                items.WriteGlobalConfigItem("Server", "RemoteConnector", "FallbackPort", source.RemoteConnecterStandbyServerPort);

                log.Debug("Activating remote access");
                // The flag is written after all endpoints, as 1 for enabled and 0 for disabled.
                items.WriteGlobalConfigItem("Server", "RemoteConnector", "EnableRemoteAccess", 1);
            }
            else
            {
                // Disabling writes 0 whether or not remote access was on before.
                log.Debug("Deactivating remote access");
                items.WriteGlobalConfigItem("Server", "RemoteConnector", "EnableRemoteAccess", 0);
            }
        }

        /// <summary>
        /// Configures a global configuration entry.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <param name="entry">The global configuration entry.</param>
        private void ConfigureGlobalConfigEntry(T.IpPbxServerProperties source, GlobalConfigEntry entry)
        {
            log.Debug("Updating GlobalConfigEntry values");

            // Mail settings are changed only when an SMTP server address is given; a blank address
            // keeps the server's whole mail configuration.
            if (!string.IsNullOrWhiteSpace(source.SmtpServerAddress))
            {
                log.Debug("Updating mail configuration");
                entry.MailServer = source.SmtpServerAddress ?? string.Empty;
                entry.SmtpPort = source.SmtpServerPort;
                entry.VoiceMailSenderAddress = source.SmtpSenderAddress ?? string.Empty;
                entry.UseSMTPAuthentication = source.IsSmtpAuthenticationEnabled;
                // The SMTP user and password are written only when authentication is on; turning
                // it off keeps any stored credentials on the entry.
                if (entry.UseSMTPAuthentication)
                {
                    entry.SMTPUser = source.SmtpUserName ?? string.Empty;
                    entry.SMTPPasswordDecrypted = source.SmtpPassword ?? string.Empty;
                }
                entry.SmtpWithTls = source.IsSmtpSslEnabled;
            }

            // Both ends of the internal number range are required. The exception is thrown before
            // entry.Update, so none of the changes made to the entry so far are saved.
            if (string.IsNullOrWhiteSpace(source.LowestInternalNumber) || string.IsNullOrWhiteSpace(source.HighestInternalNumber)) throw new Exception("The internal number range is empty or invalid");
            entry.NumberRangeStart = source.LowestInternalNumber;
            entry.NumberRangeEnd = source.HighestInternalNumber;

            // A blank realm keeps the server's current default SIP realm.
            if (!string.IsNullOrWhiteSpace(source.SipDeviceDefaultRealm)) entry.DefaultSIPRealm = source.SipDeviceDefaultRealm;
            // The true case maps to ConfiguredOnDevice and the false case maps to
            // ConfiguredOnServer.
            entry.SIPAuthMode = source.IsSipDeviceAuthenticationEnabled ? SWConfigDataClientLib.Proxies.GlobalConfig.SIPAuthMode.ConfiguredOnDevice : SWConfigDataClientLib.Proxies.GlobalConfig.SIPAuthMode.ConfiguredOnServer;

            // The three config modes map to NoEncryption, Optional and Mandatory; any other value
            // leaves the media encryption type unchanged.
            switch (source.ModeOfEncryption)
            {
                case T.IpPbxBase.EncryptionMode.None:
                    entry.MediaEncryptionType = ServerMediaEncryptionType.NoEncryption;
                    break;
                case T.IpPbxBase.EncryptionMode.Preferred:
                    entry.MediaEncryptionType = ServerMediaEncryptionType.Optional;
                    break;
                case T.IpPbxBase.EncryptionMode.Mandatory:
                    entry.MediaEncryptionType = ServerMediaEncryptionType.Mandatory;
                    break;
            }

            // The attempt count is narrowed to short with an unchecked cast, so values above 32767
            // wrap around.
            entry.MaxFailedLoginAttempts = (short) source.MaximumFailedLoginAttempts;
            // Convert.ToByte turns the flag into 1 for true and 0 for false.
            entry.DefaultInitialPasswordExpiration = Convert.ToByte(source.IsInitialPasswordExpirationEnabled);
            entry.DefaultPasswordPolicyEnabled = source.IsStrongPasswordPolicyEnabled ? DefaultPasswordPolicyEnabled.Enabled : DefaultPasswordPolicyEnabled.Disabled;

            log.Debug("Saving GlobalConfigEntry changes");
            // All changes made to the entry so far are saved in this single Update call.
            entry.Update(true);
        }

        /// <summary>
        /// Adds locations.
        /// </summary>
        /// <exception cref="System.Exception"></exception>
        public void AddLocations()
        {
            log.Info("Adding locations");

            try
            {
                // Loads every existing location so new ones are checked against the server by
                // name.
                this.locationEnum.ExecuteAllFilter(new OrderByList());
                log.DebugFormat("Existing locations: {0}", this.locationEnum.PrimaryCollection.Count);

                foreach (var location in this.IpPbxConfig.LocationCollection)
                {
                    // Existing locations are matched by name only and left unchanged, even if
                    // their other settings differ from the config.
                    if (this.locationEnum.PrimaryCollection.ContainsEntryInLocalCollectionByName(location.Name))
                    {
                        log.WarnFormat("Location '{0}' already exists -> skipping", location.Name);
                        continue;
                    }

                    log.InfoFormat("Creating location '{0}'", location.Name);

                    // Only new locations are built and added to the local collection; nothing
                    // reaches the server until the Update below.
                    var locationEntry = this.GetLocationEntry(location);
                    this.locationEnum.PrimaryCollection.Add(locationEntry);
                }

                log.Info("Saving locations");
                // All new locations are saved in one batch. The server IDs they receive are needed
                // by SetDefaultLocation, which reloads the collection.
                this.locationEnum.Update();

                // The default location is chosen after saving, so a location that was just created
                // can become the default.
                this.SetDefaultLocation();

                // This runs even when SetDefaultLocation kept the existing default, and it moves
                // every user to whatever location is the default at that moment.
                this.AssignDefaultLocationToAllUsers();
            }
            catch (Exception ex)
            {
                log.Error("Process failed", ex);
                throw ex;
            }
        }

        /// <summary>
        /// Sets the default location.
        /// </summary>
        /// <exception cref="System.Exception">
        /// Invalid config: More than one location is marked as default location
        /// or
        /// A location with the name '{location.Name}' could not be found
        /// </exception>
        private void SetDefaultLocation()
        {
            // Exactly one location may carry the default flag. Two or more is treated as a config
            // error and throws, while none keeps the server's current default.
            int defaultLocationCount = this.IpPbxConfig.LocationCollection.Count(l => l.IsDefaultLocation);
            if (defaultLocationCount > 1) throw new Exception("Invalid config: More than one location is marked as default location");
            // Zero flagged locations is not an error; the method logs a warning and leaves the
            // server default unchanged.
            if (defaultLocationCount < 1)
            {
                log.Warn("No location is marked as default location -> using existing configuration");
                return;
            }

            // First is safe here because the count above is exactly one.
            var defaultLocation = this.IpPbxConfig.LocationCollection.First(l => l.IsDefaultLocation);

            // Reloads the locations so the entries saved in AddLocations are present with their
            // server IDs.
            this.locationEnum.ExecuteAllFilter(new OrderByList());

            var defaultLocationEntry = this.locationEnum.PrimaryCollection.GetEntryFromLocalCollectionByName(defaultLocation.Name);
            if (defaultLocationEntry == null) throw new Exception($"A location with the name '{defaultLocation.Name}' could not be found");

            // Compares against the default ID in the global items so that SetAsDefaultLocation is
            // called only when the default actually changes.
            var currentDefaultLocationId = this.libManager.GetGlobalConfigItems().DefautLocationID;
            if (defaultLocationEntry.LocationID == currentDefaultLocationId)
            {
                log.WarnFormat("Default location is still the same ({0}). No update needed.", currentDefaultLocationId);
                return;
            }

            log.InfoFormat("New default location value: {0}", defaultLocationEntry.LocationID);
            // The change is applied through the entry itself; this method calls no separate Update
            // on the enumerator.
            defaultLocationEntry.SetAsDefaultLocation();
        }

        /// <summary>
        /// Assigns the default location to all users.
        /// </summary>
        private void AssignDefaultLocationToAllUsers()
        {
            // Read after SetDefaultLocation has run, so it reflects any default that was changed
            // in the same AddLocations call.
            var defaultLocationId = this.libManager.GetGlobalConfigItems().DefautLocationID;
            log.InfoFormat("Default location found: {0}", defaultLocationId);

            // The "%" name filter is used throughout this class wherever the whole user or group
            // list is loaded before a bulk change.
            this.userEnum.ExecuteNameFilter("%", new OrderByList());

            // Every loaded user is moved to the default location, whatever location it had before.
            for (int i = 0; i < this.userEnum.PrimaryCollection.Count; i++)
            {
                this.userEnum.PrimaryCollection[i].LocationID = defaultLocationId;
            }

            log.Info("Updating user location");
            // One Update saves the new location of every user.
            this.userEnum.Update();
        }

        /// <summary>
        /// Gets the location entry.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <returns></returns>
        private LocationEntry GetLocationEntry(T.IpPbxLocation source)
        {
            // Library defaults are applied first, and the config values below override only the
            // fields they set.
            var entry = new LocationEntry();
            entry.SetDefaultValues();

            entry.AreaCode = source.AreaCode;
            entry.CountryCode = source.CountryCode;
            entry.Description = source.Description ?? string.Empty;
            entry.InternationalCallPrefix = source.InternationalCallPrefix;
            entry.LongDistCallPrefix = source.LongDistanceCallPrefix;
            entry.Name = source.Name;
            entry.SystemTimeZoneID = source.TimeZoneId;
            // Zero or a negative maximum keeps the library default for interlocation calls.
            if (source.MaximumInterlocationCalls > 0) entry.MaxInterlocationCalls = source.MaximumInterlocationCalls;

            // The prefix list is separated by semicolons, and whitespace-only parts are dropped
            // without trimming. For example, "0;;9 " gives the prefixes "0" and "9 ". A null list
            // makes Split throw.
            foreach (var publicLineAccessPrefix in source.PublicLineAccessPrefix.Split(';'))
            {
                if (string.IsNullOrWhiteSpace(publicLineAccessPrefix)) continue;
                var publicAccessPrefixEntry = new PublicAccessPrefixEntry();
                publicAccessPrefixEntry.Prefix = publicLineAccessPrefix;
                entry.PublicAccessPrefixEntryCollection.Add(publicAccessPrefixEntry);
            }
            // The first prefix that was kept becomes the default; in the example above this is
            // "0".
            entry.DefaultPublicAccessPrefix = entry.PublicAccessPrefixEntryCollection[0].Prefix;

            return entry;
        }

        /// <summary>
        /// Gets the name of the location by identifier.
        /// </summary>
        /// <param name="locationId">The location identifier.</param>
        /// <param name="locationList">The location list.</param>
        /// <returns></returns>
        private string GetLocationNameById(Guid locationId, List<T.IpPbxLocation> locationList)
        {
            log.DebugFormat("LocationId: '{0}'", locationId);

            // The config refers to locations by its own GUIDs, which are not server IDs. The
            // location name links the two. Guid.Empty or an unknown ID returns null, and callers
            // then keep the default location.
            if (locationId == Guid.Empty) return null;
            T.IpPbxLocation location = locationList.FirstOrDefault(l => l.Id == locationId);
            if (location == null) return null;
            return location.Name;
        }

        /// <summary>
        /// Adds the trunk groups.
        /// </summary>
        /// <exception cref="System.Exception"></exception>
        public void AddTrunkGroups()
        {
            log.Info("Adding trunk groups");

            // Names of trunk groups that were already on the server. The preshared key step below
            // skips all trunks of these groups.
            var existingTrunkGroups = new List<string>();

            // Read once here so every new trunk group starts at the server's current default
            // location.
            var globalConfigItems = this.libManager.GetGlobalConfigItems();

            try
            {
                // Loads the existing trunk groups and locations so names can be matched against
                // the server.
                this.portBundleEnum.ExecuteAllFilter(new OrderByList());
                this.locationEnum.ExecuteAllFilter(new OrderByList());

                foreach (var trunkGroup in this.IpPbxConfig.TrunkGroupCollection)
                {
                    log.InfoFormat("Creating trunk group '{0}'", trunkGroup.Name);

                    // Existing trunk groups are matched by name and left unchanged, including
                    // their trunks, routes and keys.
                    if (this.portBundleEnum.PrimaryCollection.ContainsEntryInLocalCollectionByName(trunkGroup.Name))
                    {
                        // store for later (preshared key update)
                        existingTrunkGroups.Add(trunkGroup.Name);

                        log.WarnFormat("Trunk group '{0}' already exists -> skipping", trunkGroup.Name);
                        continue;
                    }

                    var portBundleEntry = this.GetPortBundleEntry(trunkGroup);
                    // The default location is the fallback, so a trunk group without a location in
                    // the config, or with one that cannot be found, lands there.
                    portBundleEntry.LocationID = globalConfigItems.DefautLocationID;

                    // The location is resolved from config GUID to name to server entry; it
                    // changes only when the location exists on the server under that name.
                    var locationName = this.GetLocationNameById(trunkGroup.LocationId, this.IpPbxConfig.LocationCollection);
                    if (!string.IsNullOrWhiteSpace(locationName))
                    {
                        var locationEntry = this.locationEnum.PrimaryCollection.GetEntryFromLocalCollectionByName(locationName);
                        // The ID is replaced only when it differs from the default, so the log
                        // line appears only for a real change.
                        if (locationEntry != null && locationEntry.LocationID != portBundleEntry.LocationID)
                        {
                            log.DebugFormat("Updating trunk location to '{0}' ({1})", locationEntry.Name, locationEntry.LocationID);
                            portBundleEntry.LocationID = locationEntry.LocationID;
                        }
                    }

                    // This check only logs whether the trunk group ended on the default location;
                    // it changes nothing.
                    if (portBundleEntry.LocationID == globalConfigItems.DefautLocationID)
                    {
                        log.DebugFormat("Using default location id '{0}'", portBundleEntry.LocationID);
                    }

                    log.DebugFormat("Adding trunk group '{0}' to PrimaryCollection", trunkGroup.Name);
                    this.portBundleEnum.PrimaryCollection.Add(portBundleEntry);
                }

                log.Info("Saving new trunk groups");
                // Saves all new trunk groups with their trunks, routing records and number ranges
                // in one batch. The ports get PortIDs here, and the key step below needs them.
                this.portBundleEnum.Update();

                log.Info("Setting trunk preshared keys");
                // Trunks from every config trunk group go into one flat list, so the later match
                // is by trunk name alone. If two groups share a trunk name, FirstOrDefault picks
                // the one from the earlier group.
                var trunkList = new List<T.IpPbxTrunk>();
                this.IpPbxConfig.TrunkGroupCollection.ForEach(tg => trunkList.AddRange(tg.TrunkCollection));

                // only get trunks which have a preshared key configured (to reduce the amount of objects we iterate through)
                trunkList = trunkList.Where(t => !string.IsNullOrWhiteSpace(t.PresharedKey)).ToList();

                // Reloads the trunk groups so the newly saved ports have server PortIDs.
                this.portBundleEnum.ExecuteAllFilter(new OrderByList());
                // Every server trunk group is visited, not only those in the config. Trunks that
                // are not in the filtered config list are passed over by the null check below.
                foreach (var trunkGroup in this.portBundleEnum.PrimaryCollection.CreateSortableFilterCollection())
                {
                    // if the group exists before -> skip it
                    if (existingTrunkGroups.Contains(trunkGroup.Name))
                    {
                        log.WarnFormat("Trunk group '{0}' exists before -> skipping this step for all trunks of this group", trunkGroup.Name);
                        continue;
                    }

                    foreach (var trunkEntry in trunkGroup.PortEntryCollection.CreateSortableFilterCollection())
                    {
                        // Matches by exact, case-sensitive trunk name against the config trunks
                        // that have a non-blank preshared key.
                        var trunkConfig = trunkList.FirstOrDefault(t => t.Name.Equals(trunkEntry.Name));
                        if (trunkConfig == null) continue;

                        // Any existing static key is deleted before the new one is set, so the
                        // port ends up with only the configured key.
                        this.portBundleEnum.DeleteStaticPresharedKey(trunkEntry.PortID);
                        this.portBundleEnum.SetStaticPresharedKey(trunkEntry.PortID, trunkConfig.PresharedKey);
                    }
                }
            }
            catch (Exception ex)
            {
                log.Error("Process failed", ex);
                throw ex;
            }
        }

        /// <summary>
        /// Gets the port bundle entry.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <returns></returns>
        private PortBundleEntry GetPortBundleEntry(T.IpPbxTrunkGroup source)
        {
            log.DebugFormat("{0}", source.Name);

            var entry = new PortBundleEntry();
            entry.SetDefaultValues();

            entry.Name = source.Name;
            // The call right enum value is used directly as the profile ID, so both must share the
            // same numbers.
            entry.ProfileID = (int) source.CallRight;
            entry.EnableCallRecording = source.IsCallRecordingEnabled;
            entry.Description = source.Description ?? string.Empty;
            // Trunk groups are created with no access prefix.
            entry.SetAccessPrefixNull();

            // SipGateway maps to the SipClient bundle type. A type other than the three shown
            // keeps the default bundle type.
            switch (source.Type)
            {
                case T.IpPbxBase.TrunkGroupType.Isdn:
                    entry.PortBundleType = PortBundleType.IsdnPort;
                    break;
                case T.IpPbxBase.TrunkGroupType.Sip:
                    entry.PortBundleType = PortBundleType.SipPort;
                    break;
                case T.IpPbxBase.TrunkGroupType.SipGateway:
                    entry.PortBundleType = PortBundleType.SipClient;
                    break;
            }

            // The conversion settings are stored through their ToString results.
            entry.InBoundCalledNumberConversion = source.InBoundCalledNumberConversion.ToString();
            entry.InBoundCallingNumberConversion = source.InBoundCallingNumberConversion.ToString();
            entry.OutBoundCalledNumberConversion = source.OutBoundCalledNumberConversion.ToString();
            entry.OutBoundCallingNumberConversion = source.OutBoundCallingNumberConversion.ToString();

            // Custom provider settings are turned on only when no provider ID is given. For
            // example, a null ID and null name on a Sip group give ProviderID "", custom settings
            // on, and the name "(Customized)"; the same case on an Isdn group gives an empty name.
            entry.CustomProviderSettingsEnabled = false;
            entry.ProviderID = source.ProviderSettingsId ?? string.Empty;
            if (string.IsNullOrWhiteSpace(source.ProviderSettingsId)) entry.CustomProviderSettingsEnabled = true;
            entry.ProviderSettingsName = source.ProviderSettingsName ?? string.Empty;
            if (string.IsNullOrWhiteSpace(source.ProviderSettingsName) && source.Type == T.IpPbxBase.TrunkGroupType.Sip) entry.ProviderSettingsName = "(Customized)";

            // Transport, encryption mode and realm are cleared first, so only Sip groups get them
            // set below; Isdn and SipGateway groups keep them null.
            entry.setSipTransportTypeNull();
            entry.setProviderEncryptionModeNull();
            entry.setSIPRealmNull();

            // The whole SIP provider block applies only to the plain Sip type, not to SipGateway.
            if (source.Type == T.IpPbxBase.TrunkGroupType.Sip)
            {
                switch (source.SipTransportType)
                {
                    case T.IpPbxBase.TransportType.Automatic:
                        entry.SipTransportType = SipTransportType.Automatic;
                        break;
                    case T.IpPbxBase.TransportType.Udp:
                        entry.SipTransportType = SipTransportType.UDP;
                        break;
                    case T.IpPbxBase.TransportType.Tcp:
                        entry.SipTransportType = SipTransportType.TCP;
                        break;
                    case T.IpPbxBase.TransportType.Tls:
                        entry.SipTransportType = SipTransportType.TLS;
                        break;
                }

                // Any value other than mandatory gives Optional; no mode turns provider encryption
                // off.
                entry.ProviderEncryptionMode = source.IsSipEncryptionMandatory ? ProviderEncryptionMode.Mandatory : ProviderEncryptionMode.Optional;
                entry.SIPProxyPort = source.SipProxyPort;
                entry.SIPProxyName = source.SipProxyAddress ?? string.Empty;
                if (!string.IsNullOrWhiteSpace(source.SipRealm)) entry.SIPRealm = source.SipRealm;

                switch (source.SipDtmfMode)
                {
                    case T.IpPbxBase.DtmfMode.Rfc2833:
                        entry.DTMFMode = SIPDTMFMode.RFC2833;
                        break;
                    case T.IpPbxBase.DtmfMode.Inband:
                        entry.DTMFMode = SIPDTMFMode.Inband;
                        break;
                    case T.IpPbxBase.DtmfMode.Info:
                        entry.DTMFMode = SIPDTMFMode.Info;
                        break;
                    case T.IpPbxBase.DtmfMode.SipInfo:
                        entry.DTMFMode = SIPDTMFMode.SipInfo;
                        break;
                }

                entry.SIPRegistrarEnable = source.IsSipRegistrationEnabled;
                // The registrar address, port and interval are written only when registration is
                // on and an address is given; otherwise the library defaults stay.
                if (entry.SIPRegistrarEnable && !string.IsNullOrWhiteSpace(source.SipRegistrarAddress))
                {
                    entry.SIPRegistrarName = source.SipRegistrarAddress;
                    entry.SIPRegistrarPort = source.SipRegistrarPort;
                    entry.SIPRegistrarInterval = source.SipRegistrarInterval;
                }

                entry.SIPSTUNEnable = source.IsSipStunEnabled;
                // As with the registrar, the STUN server and port are set only when STUN is
                // enabled and an address is present.
                if (entry.SIPSTUNEnable && !string.IsNullOrWhiteSpace(source.SipStunServerAddress))
                {
                    entry.SIPSTUNServerName = source.SipStunServerAddress;
                    entry.SIPSTUNServerPort = source.SipStunServerPort;
                }
            }

            // Routing records and trunks are appended in config order. Each trunk gets the parent
            // group so type-specific fields can be chosen.
            source.RoutingRecordCollection.ForEach(r => entry.RoutedNumberEntryCollection.Add(this.GetRoutedNumberEntry(r)));
            source.TrunkCollection.ForEach(trunk => entry.PortEntryCollection.Add(this.GetPortEntry(trunk, source)));

            return entry;
        }

        /// <summary>
        /// Builds one routing record that applies at all times: every restriction is cleared and a
        /// time slice covering the whole day is added for each of the seven day values.
        /// </summary>
        private RoutedNumberEntry GetRoutedNumberEntry(T.IpPbxRoutingRecord source)
        {
            log.DebugFormat("Prio: {0} / NumberOrUri: {1} / Grant: {2} / Enabled: {3}", source.Priority, source.NumberOrUri, source.IsCallsToNumberOrUriEnabled, source.IsEnabled);

            var routedNumberEntry = new RoutedNumberEntry();
            routedNumberEntry.SetDefaultValues();
            // The user, group, location and source number restrictions are set to null so the
            // route is not limited to any caller.
            routedNumberEntry.SetUserRestrictionNull();
            routedNumberEntry.SetGroupRestrictionNull();
            routedNumberEntry.SetLocationRestrictionNull();
            routedNumberEntry.SetSourceNumberRestrictionNull();

            routedNumberEntry.Enabled = source.IsEnabled;
            routedNumberEntry.GrantAccess = source.IsCallsToNumberOrUriEnabled;
            routedNumberEntry.Priority = (short) source.Priority;
            routedNumberEntry.Retries = (short) source.Retries;
            routedNumberEntry.Description = source.Description;
            routedNumberEntry.NumberFilter = source.NumberOrUri;
            // The prefix is set to the literal text "None" for every routing record.
            routedNumberEntry.Prefix = "None";
            // NoFurtherRetries is the reverse of GrantAccess: a route that denies the number also
            // stops further retries.
            routedNumberEntry.NoFurtherRetries = !source.IsCallsToNumberOrUriEnabled;

            // Default time slices are removed first so the record holds exactly the seven built
            // below.
            routedNumberEntry.TimeSliceEntryCollection.RemoveAll();
            // The loop runs for day values 0 to 6, each cast to SDayOfWeek.
            for (int i = 0; i < 7; i++)
            {
                var timeSliceEntry = new TimeSliceEntry();
                timeSliceEntry.SetDefaultValues();

                timeSliceEntry.DayOfWeek = (SDayOfWeek) i;
                // Minutes 0 to 1440 span the full 24 hours, so each day slice covers the whole
                // day.
                timeSliceEntry.EndMinOfDay = 1440;
                timeSliceEntry.StartMinOfDay = 0;

                routedNumberEntry.TimeSliceEntryCollection.Add(timeSliceEntry);
            }

            return routedNumberEntry;
        }

        private PortEntry GetPortEntry(T.IpPbxTrunk source, T.IpPbxTrunkGroup parentTrunkGroup)
        {
            log.DebugFormat("{0}", source.Name);

            var entry = new PortEntry();
            entry.SetDefaultValues();

            entry.Name = source.Name;
            entry.Host = source.HostName ?? string.Empty;
            entry.Enabled = source.IsEnabled;
            entry.Description = source.Description ?? string.Empty;
            // The signaling mode is converted through a helper that checks the range of the
            // numeric value.
            entry.CallingPartyNumberSignaling = this.GetCallingPartyNumberSignalingTemplate(source);
            entry.SpecificCallingPartyNumber = source.SpecificCallingPartyNumber ?? string.Empty;
            
            switch (source.ModeOfEncryption)
            {
                case T.IpPbxBase.EncryptionMode.None:
                    entry.MediaEncryptionType = SWConfigDataClientLib.Proxies.PortBundle.UserMediaEncryptionType.NoEncryption;
                    break;
                case T.IpPbxBase.EncryptionMode.Preferred:
                    entry.MediaEncryptionType = SWConfigDataClientLib.Proxies.PortBundle.UserMediaEncryptionType.Optional;
                    break;
                case T.IpPbxBase.EncryptionMode.Mandatory:
                    entry.MediaEncryptionType = SWConfigDataClientLib.Proxies.PortBundle.UserMediaEncryptionType.Mandatory;
                    break;
            }

            entry.CodecG711 = source.IsCodecG711Enabled;
            entry.CodecG711_A_law = source.IsCodecG711aEnabled;
            entry.CodecG722 = source.IsCodecG722Enabled;
            entry.CodecG729 = source.IsCodecG729Enabled;
            entry.CodecT38 = source.IsCodecT38Enabled;
            entry.CodecTransparent = source.IsCodecTransparentEnabled;
            entry.SupportsFaxmethod3 = source.IsProhibitT38ReinviteEnabled;
            entry.NoSupportOfInitialInvitesWithG711AndT38 = source.IsRemoveT38FromInviteEnabled;

            entry.CodecPreferenceMode = CodecPreferenceModeType.CodecPreference;
            // Quality preference gives CodecPreference, and without it the port uses
            // PriceRelevance.
            if (!source.IsPreferQualityEnabled)
            {
                entry.CodecPreferenceMode = CodecPreferenceModeType.PriceRelevance;
            }

            entry.MaxCalls = source.MaximumCalls;
            entry.MaxIncommingCalls = source.MaximumIncommingCalls;
            entry.MaxOutgoingCalls = source.MaximumOutgoingCalls;

            if (parentTrunkGroup.Type == T.IpPbxBase.TrunkGroupType.Isdn)
            {
                // A value of -1 or lower means not set, so the library default for the CAPI
                // controller, card and card port stays.
                if (source.IsdnCapiController > -1) entry.CAPIController = source.IsdnCapiController;
                if (source.IsdnCardId > -1) entry.CardID = source.IsdnCardId;
                if (source.IsdnCardPortId > -1) entry.CardPortID = source.IsdnCardPortId;
            }
            
            // SIP user ID, user name, password and authentication mode are set for both SIP group
            // types; Isdn ports keep the defaults.
            if (parentTrunkGroup.Type == T.IpPbxBase.TrunkGroupType.Sip || parentTrunkGroup.Type == T.IpPbxBase.TrunkGroupType.SipGateway)
            {
                entry.SIPUserID = source.SipUserID ?? string.Empty;
                entry.SIPUserName = source.SipUserName ?? string.Empty;
                entry.SIPPasswordDecrypted = source.SipPassword ?? string.Empty;

                switch (source.SipAuthMode)
                {
                    case T.IpPbxBase.SipAuthenticationMode.Md5Digest:
                        entry.SIPAuthMode = SWConfigDataClientLib.Proxies.PortBundle.SIPAuthMode.MD5Digest;
                        break;
                    case T.IpPbxBase.SipAuthenticationMode.Digest:
                        entry.SIPAuthMode = SWConfigDataClientLib.Proxies.PortBundle.SIPAuthMode.Digest;
                        break;
                    case T.IpPbxBase.SipAuthenticationMode.None:
                        entry.SIPAuthMode = SWConfigDataClientLib.Proxies.PortBundle.SIPAuthMode.None;
                        break;
                }
            }

            // Number ranges get the parent group because the group type decides how head and tail
            // numbers are combined.
            source.NumberRangeCollection.ForEach(n => entry.PortNumberRangeEntryCollection.Add(this.GetPortNumberRangeEntry(n, parentTrunkGroup)));
            
            return entry;
        }

        private PortNumberRangeEntry GetPortNumberRangeEntry(T.IpPbxNumberRange source, T.IpPbxTrunkGroup parentTrunkGroup)
        {
            log.DebugFormat("{0}/{1}/{2}/{3}/{4}", source.CountryCode, source.AreaCode, source.HeadNumber, source.TailNumberStart, source.TailNumberEnd);

            var entry = new PortNumberRangeEntry();
            entry.SetDefaultValues();

            entry.AreaCode = source.AreaCode;
            entry.CountryCode = source.CountryCode;
            entry.NumberType = PortNumberRangeType.PhoneNumberType;
            // Every range is stored as a phone number type with an empty realm.
            entry.Realm = string.Empty;

            entry.HeadNumber = string.Empty;
            // Isdn keeps the head number separate. For example, head "4171" with tails "100" to
            // "199" gives head "4171" and tails "100"/"199" on Isdn. On SIP it gives an empty head
            // and tails "4171100"/"4171199".
            if (parentTrunkGroup.Type == T.IpPbxBase.TrunkGroupType.Isdn && !string.IsNullOrWhiteSpace(source.HeadNumber))
            {
                entry.HeadNumber = source.HeadNumber;
                entry.TailNumberEnd = source.TailNumberEnd;
                entry.TailNumberStart = source.TailNumberStart;
            }
            else if (!string.IsNullOrWhiteSpace(source.HeadNumber))
            {
                // Head and tail are joined as strings, not added as numbers, and the head field
                // stays empty.
                entry.TailNumberEnd = source.HeadNumber + source.TailNumberEnd;
                entry.TailNumberStart = source.HeadNumber + source.TailNumberStart;
            }
            else
            {
                // nothing to merge
                entry.TailNumberEnd = source.TailNumberEnd;
                // Without a head number, the tails are copied as they are for every group type.
                entry.TailNumberStart = source.TailNumberStart;
            }
            
            return entry;
        }

        /// <summary>
        /// Converts the config signaling enum by its integer value, which the two enums share.
        /// </summary>
        private SCallingPartyNumberSignalingTemplate GetCallingPartyNumberSignalingTemplate(T.IpPbxTrunk source)
        {
            // both enumerations share the same values
            var signalingMode = (int) source.CallingPartyNumberSignaling;
            // Only values 0 through 9 are cast directly; anything outside that range is replaced.
            if (signalingMode < 0 || signalingMode > 9)
            {
                // The fallback is the enum's zero value; for example, 12 or -1 becomes default,
                // while 3 becomes template 3.
                return default(SCallingPartyNumberSignalingTemplate);
            }

            // A direct cast by number, so the two enums must keep the same numbering.
            return (SCallingPartyNumberSignalingTemplate) signalingMode;
        }

        /// <summary>
        /// Adds the users.
        /// </summary>
        /// <exception cref="System.Exception"></exception>
        public void AddUsers()
        {
            log.Info("Adding users");

            // Names of users that were already on the server. The second pass skips them, so their
            // SIP, CTI and fax settings stay as they are.
            var existingUsers = new List<string>();
            // The global items give the default admin profile, feature profile and location for
            // new users.
            var globalConfigItems = this.libManager.GetGlobalConfigItems();
            // This enumerator is needed only for the default voicemail file and is freed in the
            // finally block. It is requested before the try, so if it fails here, that failure is
            // not logged by this method.
            var globalConfigEnum = this.libManager.GetGlobalConfigEnum();
            var generalServerProperties = globalConfigEnum.GetGeneralServerProperties();

            try
            {
                // Loads all users and locations so new users can be checked by name and given a
                // location.
                this.userEnum.ExecuteNameFilter("%", new OrderByList());
                log.DebugFormat("Existing users: {0}", this.userEnum.PrimaryCollection.Count);

                this.locationEnum.ExecuteAllFilter(new OrderByList());
                log.DebugFormat("Existing locations: {0}", this.locationEnum.PrimaryCollection.Count);

                foreach (var user in this.IpPbxConfig.UserCollection)
                {
                    log.InfoFormat("Creating user '{0}'", user.Name);

                    // Users are matched by name only; an existing user keeps all of its server
                    // settings.
                    if (this.userEnum.PrimaryCollection.ContainsEntryInLocalCollectionByName(user.Name))
                    {
                        // store for later (SIP credentials, etc..)
                        existingUsers.Add(user.Name);

                        log.WarnFormat("User '{0}' already exists -> skipping", user.Name);
                        continue;
                    }

                    var userEntry = this.GetUserEntry(user);
                    // Profiles come from the server's defaults and not from the config.
                    userEntry.AdminProfileID = globalConfigItems.DefaultAdminProfileID;
                    userEntry.FeatureProfileID = globalConfigItems.DefaultFeatureProfileID;

                    // Default location first; the lines below replace it only when the config
                    // location exists on the server.
                    userEntry.LocationID = globalConfigItems.DefautLocationID;
                    userEntry.VoiceMailFile = generalServerProperties.DefaultVoiceMailFile;

                    // The location GUID is resolved to a name and then to a server entry, as for
                    // trunk groups.
                    var locationName = this.GetLocationNameById(user.LocationId, this.IpPbxConfig.LocationCollection);
                    if (!string.IsNullOrWhiteSpace(locationName))
                    {
                        var locationEntry = this.locationEnum.PrimaryCollection.GetEntryFromLocalCollectionByName(locationName);
                        if (locationEntry != null)
                        {
                            log.DebugFormat("User location: '{0}' ({1})", locationEntry.Name, locationEntry.LocationID);
                            userEntry.LocationID = locationEntry.LocationID;
                        }
                    }
                    
                    this.userEnum.PrimaryCollection.Add(userEntry);
                }

                log.Info("Saving new users");
                // Saves all new users in one batch so they get UserIDs, which the SIP, CTI and fax
                // calls below need.
                this.userEnum.Update();

                log.Info("Configuring users");
                // Reloads the users because the second pass looks them up with their server IDs.
                this.userEnum.ExecuteNameFilter("%", new OrderByList());
                foreach (var user in this.IpPbxConfig.UserCollection)
                {
                    // Only users created in this run are configured further.
                    if (existingUsers.Contains(user.Name))
                    {
                        log.WarnFormat("User '{0}' exists before -> skipped", user.Name);
                        continue;
                    }

                    var userEntry = this.userEnum.PrimaryCollection.GetEntryFromLocalCollectionByName(user.Name);
                    if (userEntry == null)
                    {
                        log.ErrorFormat("User '{0}' could not be found -> Sip credentials cannot be added", user.Name);
                        continue;
                    }
                    log.DebugFormat("User '{0}' ({1})", userEntry.Name, userEntry.UserID);

                    // SIP credentials are set only when ID, user name and password are all
                    // non-blank; otherwise the new user keeps the defaults.
                    if (!string.IsNullOrWhiteSpace(user.SipUserId) && !string.IsNullOrWhiteSpace(user.SipUserName) && !string.IsNullOrWhiteSpace(user.SipPassword))
                    {
                        log.Debug("Changing sip credentials");
                        this.userEnum.SetSipCredentials(userEntry.UserID, user.SipUserId, user.SipUserName, user.SipPassword);
                    }

                    // CTI settings are read and written only when at least one flag is on, which
                    // saves two round trips for plain users.
                    if (user.IsUseAsSystemPhoneEnabled || user.IsCtiPlusByNumberAllowed)
                    {
                        var ctiSettings = this.phoneClientFacade.GetCtiSettings(userEntry.UserID);
                        ctiSettings.useAsSystemPhone = user.IsUseAsSystemPhoneEnabled;
                        ctiSettings.use3pccAllowed = user.IsCtiPlusByNumberAllowed;
                        this.phoneClientFacade.UpdateCtiSettings(ctiSettings);
                    }

                    // Every new user gets local fax settings from a freshly created entry with its
                    // default values.
                    var localFaxSettings = new FaxClientLocalConfigEntry();
                    this.faxClientFacade.SetLocalSettings(userEntry.UserID, localFaxSettings);

                    // forward fax to fax mail
                    var faxForwardingFaxMailEntry = new FaxForwardingEntry();
                    // Type 0 forwards received faxes to fax mail; it is added for every new user.
                    faxForwardingFaxMailEntry.Type = (short) 0; // fax mail
                    userEntry.FaxForwardingEntryCollection.Add(faxForwardingFaxMailEntry);

                    // Email forwarding, type 1, is added only for users with an email address, and
                    // sends the fax as "TIFF+PDF".
                    if (!string.IsNullOrWhiteSpace(userEntry.EMailAddr))
                    {
                        // forward fax to email
                        var faxForwardingMailEntry = new FaxForwardingEntry();
                        faxForwardingMailEntry.Type = (short) 1; // mail
                        faxForwardingMailEntry.Address = userEntry.EMailAddr;
                        faxForwardingMailEntry.Data = "TIFF+PDF";
                        userEntry.FaxForwardingEntryCollection.Add(faxForwardingMailEntry);
                    }
                }

                log.Info("Saving changes");
                // This final Update saves the fax forwarding entries added to the loaded users'
                // collections.
                this.userEnum.Update();
            }
            catch (Exception ex)
            {
                log.Error("Process failed", ex);
                throw ex;
            }
            finally
            {
                // The global config enumerator is freed whether the method succeeds or fails.
                globalConfigEnum.FreeForReuse();
                globalConfigEnum = null;
            }
        }

        /// <summary>
        /// Gets the user entry.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <returns></returns>
        private UserEntry GetUserEntry(T.IpPbxUser source)
        {
            var entry = new UserEntry();
            entry.SetDefaultValues();

            entry.Name = source.Name;
            entry.Comment = source.Description ?? string.Empty;
            // A user that is not enabled in the config is created locked.
            entry.Locked = !source.IsEnabled;
            // As with trunk groups, the call right enum value is used directly as the profile ID.
            entry.ProfileID = (int) source.CallRight;

            entry.WindowsLoginAllowed = source.IsWindowsLoginEnabled;
            // A Windows account entry is added only when an account name is given;
            // WindowsLoginAllowed is set independently of it.
            if (!string.IsNullOrWhiteSpace(source.WindowsAccountName))
            {
                var windowsAuthenticationEntry = new UserNTAccountEntry();
                windowsAuthenticationEntry.SetDefaultValues();
                windowsAuthenticationEntry.NTAccount = source.WindowsAccountName;
                entry.UserNTAccountEntryCollection.Add(windowsAuthenticationEntry);
            }
            
            entry.IpPbxLoginAllowed = source.IsIpPbxLoginEnabled;
            entry.PasswordExpired = source.IsIpPbxChangePasswordEnabled;
            entry.PasswordPolicyEnabled = PasswordPolicyEnabled.UseGlobalConfiguration;
            // There are three cases. Login allowed with a blank password uses the config's default
            // user password. Any given password is used even when login is off. No login and no
            // password stores a null password.
            if (entry.IpPbxLoginAllowed && string.IsNullOrWhiteSpace(source.IpPbxPassword))
            {
                // Login allowed but password is empty -> set the default password
                entry.IpPbxPasswordDecrypted = this.IpPbxConfig.Metadata.DefaultUserPassword;
            }
            else if (!string.IsNullOrWhiteSpace(source.IpPbxPassword))
            {
                entry.IpPbxPasswordDecrypted = source.IpPbxPassword;
            }
            else
            {
                entry.SetIpPbxPasswordNull();
            }

            entry.AutoLogin = source.IsAutoPhoneLoginEnabled;
            // PIN, auto-login phone and H323 alias are cleared first; only a non-blank MAC or PIN
            // is then written back.
            entry.SetLanPhonePinNull();
            entry.SetAutoLoginPhoneNull();
            entry.SetH323AliasNull();
            if (!string.IsNullOrWhiteSpace(source.PhoneMac)) entry.AutoLoginPhone = source.PhoneMac;
            if (!string.IsNullOrWhiteSpace(source.PhonePin)) entry.LanPhonePin = source.PhonePin;

            entry.SIPLoginAllowed = source.IsSipLoginEnabled;
            switch (source.SipAuthMode)
            {
                case T.IpPbxBase.SipAuthenticationMode.Md5Digest:
                    entry.SIPAuthMode = SWConfigDataClientLib.Proxies.Users.SIPAuthMode.MD5Digest;
                    break;
                case T.IpPbxBase.SipAuthenticationMode.Digest:
                    entry.SIPAuthMode = SWConfigDataClientLib.Proxies.Users.SIPAuthMode.Digest;
                    break;
                case T.IpPbxBase.SipAuthenticationMode.None:
                    entry.SIPAuthMode = SWConfigDataClientLib.Proxies.Users.SIPAuthMode.None;
                    break;
            }

            // Each new user forwards on no answer after a timeout of 60, and on busy, to
            // "voicemail", which is also the default forwarding number.
            entry.FwdOnNoAnswer = 1;
            entry.FwdOnNoAnswerTimeout = 60;
            entry.FwdOnNoAnswerNumber = "voicemail";
            entry.FwdOnBusyNumber = "voicemail";
            entry.DefaultFwdNum = "voicemail";

            // The codec set is fixed for every new user: all listed codecs on except transparent,
            // whatever the config says.
            entry.CodecG711 = true;
            entry.CodecG711_A_law = true;
            entry.CodecG722 = true;
            entry.CodecG729 = true;
            entry.CodecT38 = true;
            entry.CodecTransparent = false;

            // Each of the four preference modes maps to its library value; other values keep the
            // default.
            switch (source.CodecUserPreference)
            {
                case T.IpPbxBase.CodecUserPreferenceMode.FastConnect:
                    entry.CodecPreferenceMode = CodecUserPreferenceModeType.PreferFastConnect;
                    break;
                case T.IpPbxBase.CodecUserPreferenceMode.HighQuality:
                    entry.CodecPreferenceMode = CodecUserPreferenceModeType.PreferHighQuality;
                    break;
                case T.IpPbxBase.CodecUserPreferenceMode.Number:
                    entry.CodecPreferenceMode = CodecUserPreferenceModeType.PreferNumberOfCodec;
                    break;
                case T.IpPbxBase.CodecUserPreferenceMode.Budget:
                    entry.CodecPreferenceMode = CodecUserPreferenceModeType.PreferLowCosts;
                    break;
            }

            // The voicemail recording length is fixed at 180 for every new user.
            entry.MaxVoiceMailRecLen = 180;
            if (!string.IsNullOrWhiteSpace(source.EmailAddress))
            {
                entry.EMailAddr = source.EmailAddress;

                var locationEmailEntry = new UserEmailAddressesEntry();
                locationEmailEntry.Address = source.EmailAddress;
                // Type 0 is the location address entry; the same address is also the user's main
                // email, which AddUsers later uses for fax forwarding.
                locationEmailEntry.Type = 0; // location
                entry.UserEmailAddressesEntryCollection.Add(locationEmailEntry);
            }

            switch (source.ModeOfEncryption)
            {
                case T.IpPbxBase.EncryptionMode.None:
                    entry.MediaEncryptionType = SWConfigDataClientLib.Proxies.Users.UserMediaEncryptionType.NoEncryption;
                    break;
                case T.IpPbxBase.EncryptionMode.Preferred:
                    entry.MediaEncryptionType = SWConfigDataClientLib.Proxies.Users.UserMediaEncryptionType.Optional;
                    break;
                case T.IpPbxBase.EncryptionMode.Mandatory:
                    entry.MediaEncryptionType = SWConfigDataClientLib.Proxies.Users.UserMediaEncryptionType.Mandatory;
                    break;
            }

            return entry;
        }

        /// <summary>
        /// Adds the groups.
        /// </summary>
        /// <exception cref="System.Exception"></exception>
        public void AddGroups()
        {
            log.Info("Adding groups");
            // Names of groups that were already on the server. Only the signaling step receives
            // this list.
            var existingGroups = new List<string>();

            try
            {
                this.groupEnum.ExecuteNameFilter("%", new OrderByList());
                log.DebugFormat("Existing groups: {0}", this.groupEnum.PrimaryCollection.Count);

                foreach (var group in this.IpPbxConfig.GroupCollection)
                {
                    // Existing groups are matched by name and not rebuilt.
                    if (this.groupEnum.PrimaryCollection.ContainsEntryInLocalCollectionByName(group.Name))
                    {
                        // store for later (router setup)
                        existingGroups.Add(group.Name);

                        log.WarnFormat("Group '{0}' already exists -> skipping", group.Name);
                        continue;
                    }

                    log.InfoFormat("Creating group '{0}'", group.Name);

                    var groupEntry = this.GetGroupEntry(group);
                    this.groupEnum.PrimaryCollection.Add(groupEntry);
                }

                log.Info("Saving groups");
                // Saves all new groups in one batch before the follow-up steps, which reload the
                // groups to get their server IDs.
                this.groupEnum.Update();

                // The order matters. The everyone flag must be set before members are added to
                // that group, and AddUsersToGroups skips everyone groups and groups that already
                // have members.
                this.SetEveryoneGroup();
                this.AddUsersToEveryoneGroup();
                this.SetCallAndStatusSignaling(existingGroups);
                this.AddUsersToGroups();
            }
            catch (Exception ex)
            {
                log.Error("Process failed", ex);
                throw ex;
            }
        }

        /// <summary>
        /// Sets the everyone group.
        /// </summary>
        /// <exception cref="System.Exception"></exception>
        private void SetEveryoneGroup()
        {
            // check if multiple everyone groups are configured 
            int everyoneGroupCount = this.IpPbxConfig.GroupCollection.Count(g => g.IsEveryoneGroup);
            // More than one everyone group in the config is rejected before anything is changed.
            if (everyoneGroupCount > 1) throw new Exception("Invalid config: More than one everyone group found");

            // there should be only one group which is marked as everyone group
            var everyoneGroup = this.IpPbxConfig.GroupCollection.FirstOrDefault(g => g.IsEveryoneGroup);
            // With no everyone group in the config, the flags and internal names on the server
            // stay as they are.
            if (everyoneGroup == null)
            {
                log.Warn("No group is marked as everyone group -> using existing everyone group");
                return;
            }

            // Reloads so groups saved in AddGroups take part.
            this.groupEnum.ExecuteNameFilter("%", new OrderByList());

            for (int i = 0; i < this.groupEnum.PrimaryCollection.Count; i++)
            {
                // the group is marked as the everyone group
                // -> set the right flag and inner name
                if (this.groupEnum.PrimaryCollection[i].Name == everyoneGroup.Name)
                {
                    log.InfoFormat("Setting group '{0}' as everyone group", everyoneGroup.Name);
                    // The flagged group gets both the flag and the internal name "everyone"; the
                    // loop then continues, so the reset below does not undo it.
                    this.groupEnum.PrimaryCollection[i].IsEveryoneGroup = true;
                    this.groupEnum.PrimaryCollection[i].InternalName = "everyone";
                    continue;
                }

                // the group is NOT the everyone group but does have the inner name "everyone"
                // -> remove the inner name
                if (this.groupEnum.PrimaryCollection[i].InternalName == "everyone")
                {
                    // Any other group that still has the internal name "everyone" loses it, so
                    // only one group carries it. If no server group has the config name, every
                    // group ends with the flag cleared.
                    this.groupEnum.PrimaryCollection[i].InternalName = string.Empty;
                }

                // every other group except the everyone group
                // -> set everyone group flag to false
                this.groupEnum.PrimaryCollection[i].IsEveryoneGroup = false;
            }

            log.Info("Updating groups");
            // One Update saves the flag and internal name changes for all groups.
            this.groupEnum.Update();
        }

        /// <summary>
        /// Sets the call and status signaling.
        /// </summary>
        /// <exception cref="System.Exception"></exception>
        private void SetCallAndStatusSignaling(List<string> skipList)
        {
            log.Info("Configuring group call and status signaling");
            // Reloads the groups so the new groups can be found with their GroupIDs.
            this.groupEnum.ExecuteNameFilter("%", new OrderByList());

            var connectedSitePrimaryCollection = this.adminFacade.GetConnectedSites();
            // Signaling relations need the local site's IP-PBX ID, so a missing or empty site list
            // stops the whole step with an exception.
            if (connectedSitePrimaryCollection == null || connectedSitePrimaryCollection.Count == 0) throw new Exception("Connected sites collection is null or empty");

            // get the local site
            var localSite = connectedSitePrimaryCollection.CreateSortableFilterCollection().FirstOrDefault(s => s.IsLocalSite);
            // Without a site marked as local, no relation can be built and the method throws.
            if (localSite == null) throw new Exception("Local site could not be found");
            log.DebugFormat("Local site found: '{0}'", localSite.SiteGUID);

            foreach (var configGroup in this.IpPbxConfig.GroupCollection)
            {
                // if the group exists before -> skip it
                if (skipList.Contains(configGroup.Name))
                {
                    log.WarnFormat("Group '{0}' exists before -> skipping this step", configGroup.Name );
                    continue;
                }

                // Only groups present both in the config and on the server are configured; a
                // missing group is logged and skipped.
                var groupEntry = this.groupEnum.PrimaryCollection.GetEntryFromLocalCollectionByName(configGroup.Name);
                if (groupEntry == null)
                {
                    log.ErrorFormat("Group '{0}' could not be found -> Call and status signaling cannot be configured", configGroup.Name);
                    continue;
                }
                log.DebugFormat("Group: {0} ({1})", groupEntry.Name, groupEntry.GroupID);

                // The current relations are fetched first and added to, so existing relations on
                // the group are kept.
                var signalRelationEntryCollection = groupEntry.GetSignalRelations();

                if (configGroup.IsCallSignalingToOtherGroupMemberEnabled)
                {
                    // Add Distributed call signaling

                    var callSignaling = new SignalRelationEntry();
                    // Both relations point from the group to itself on the local site, so members
                    // signal calls or status to one another.
                    callSignaling.Type = SignalType.DistributedCallSignaling;
                    callSignaling.GroupId = groupEntry.GroupID;
                    callSignaling.SignalToGroupId = groupEntry.GroupID;
                    callSignaling.SignalToSiteId = localSite.ConnectedIpPbxID;
                    callSignaling.SiteId = localSite.ConnectedIpPbxID;

                    signalRelationEntryCollection.Add(callSignaling);
                    log.Debug("Call signaling added");
                }

                if (configGroup.IsMutualStatusSignalingEnabled)
                {
                    //Add Reciprocal Status Signaling

                    var statusSignaling = new SignalRelationEntry();
                    statusSignaling.Type = SignalType.ReciprocatingStatusSignaling;
                    statusSignaling.GroupId = groupEntry.GroupID;
                    statusSignaling.SignalToGroupId = groupEntry.GroupID;
                    statusSignaling.SignalToSiteId = localSite.ConnectedIpPbxID;
                    statusSignaling.SiteId = localSite.ConnectedIpPbxID;

                    signalRelationEntryCollection.Add(statusSignaling);
                    log.Debug("Status signaling added");
                }

                // The extended relation list is written back to the group. Existing groups are in
                // the skip list, so their relations are not added a second time.
                groupEntry.SetSignalRelations(signalRelationEntryCollection);
            }
        }

        /// <summary>
        /// Adds all users to everyone group.
        /// </summary>
        private void AddUsersToEveryoneGroup()
        {
            // Reloads the groups so the flag set by SetEveryoneGroup is visible.
            this.groupEnum.ExecuteNameFilter("%", new OrderByList());

            GroupEntry everyoneEntry = null;
            // The first group with the flag is used.
            for (int i = 0; i < this.groupEnum.PrimaryCollection.Count; i++)
            {
                if (this.groupEnum.PrimaryCollection[i].IsEveryoneGroup)
                {
                    everyoneEntry = this.groupEnum.PrimaryCollection[i];
                    break;
                }
            }

            // With no flagged group the step is skipped with only a warning.
            if (everyoneEntry == null)
            {
                log.Warn("No everyone group could be found -> cannot add users to everyone group");
                return;
            }

            // Existing members are removed and saved first, so the group is then rebuilt from the
            // current user list.
            if (everyoneEntry.MembershipEntryCollection.Count > 0)
            {
                log.WarnFormat("Everyone group '{0}' has members already -> removing all members", everyoneEntry.Name);
                everyoneEntry.MembershipEntryCollection.RemoveAll();
                everyoneEntry.Update(true);
            }

            log.InfoFormat("Adding users to everyone group '{0}'", everyoneEntry.Name);

            UserDeviceSmallMap userDeviceMap;
            // The users come from the admin view, which includes the Shortname field used for
            // filtering.
            var users = this.adminFacade.GetUserAdminView1(false, out userDeviceMap).CreateSortableFilterCollection();
            log.DebugFormat("Users found: {0}", users.Count);

            // only consider users which are not a system user (operator, etc..)
            var consideredUsers = users.Where(u => string.IsNullOrWhiteSpace(u.Shortname) || u.Shortname.Equals("operator")).ToList();
            // Users without a short name, plus the one named "operator" (exact, case-sensitive
            // match), are kept; all other users with a short name are left out.
            log.DebugFormat("Users after filtering: {0}", consideredUsers.Count);

            // Positions run from 0 upward in the order of the filtered list. For example, a list
            // of alice and operator gives positions 0 and 1.
            int counter = 0;
            foreach (var user in consideredUsers)
            {
                var membershipEntry = new MembershipEntry
                {
                    GroupID = everyoneEntry.GroupID,
                    UserID = user.UserID,
                    Position = counter
                };
                // The counter grows only for users that are added, so positions have no gaps.
                counter++;

                everyoneEntry.MembershipEntryCollection.Add(membershipEntry);
            }

            log.InfoFormat("Saving everyone group '{0}'", everyoneEntry.Name);
            everyoneEntry.Update(true);
        }

        /// <summary>
        /// Adds the users to groups.
        /// </summary>
        private void AddUsersToGroups()
        {
            log.Info("Adding users to group");

            // Reloads the groups so every group saved in AddGroups can be found by name.
            this.groupEnum.ExecuteNameFilter("%", new OrderByList());

            UserDeviceSmallMap userDeviceMap;
            // The admin user view is fetched once and shared by all groups for the name lookups.
            var users = this.adminFacade.GetUserAdminView1(false, out userDeviceMap).CreateSortableFilterCollection();
            log.DebugFormat("Users found: {0}", users.Count);

            foreach (var configGroup in this.IpPbxConfig.GroupCollection)
            {
                // The everyone group is filled by AddUsersToEveryoneGroup, so it is skipped here.
                if (configGroup.IsEveryoneGroup)
                {
                    log.DebugFormat("Group '{0}' is everyone group -> no member assignment needed", configGroup.Name); 
                    continue;
                }

                var groupEntry = this.groupEnum.PrimaryCollection.GetEntryFromLocalCollectionByName(configGroup.Name);

                if (groupEntry == null)
                {
                    log.ErrorFormat("Group '{0}' could not be found -> members could not be added", configGroup.Name);
                    continue;
                }

                // A group that already has members is left alone; this also protects groups that
                // existed before the run.
                if (groupEntry.MembershipEntryCollection.Count > 0)
                {
                    log.WarnFormat("Group '{0}' already have members -> no member assignment needed", groupEntry.Name);
                    continue;
                }

                log.InfoFormat("Adding {0} users to group '{1}'", configGroup.MemberCollection.Count, configGroup.Name);

                int counter = 0;
                foreach (var member in configGroup.MemberCollection)
                {
                    // Members are matched to server users by exact, case-sensitive name.
                    var userEntry = users.FirstOrDefault(u => u.Name.Equals(member.UserName));
                    
                    // Missing users are skipped without using up a position. For example, members
                    // a, missing, b give a position 0 and b position 1.
                    if (userEntry == null)
                    {
                        log.ErrorFormat("User '{0}' could not be found -> user could not be added as member", member.UserName);
                        continue;
                    }

                    var membershipEntry = new MembershipEntry
                    {
                        GroupID = groupEntry.GroupID,
                        UserID = userEntry.UserID,
                        Position = counter
                    };
                    // The position increases only after a member is added.
                    counter++;

                    groupEntry.MembershipEntryCollection.Add(membershipEntry);
                }

                // The group is saved even if no member could be resolved.
                groupEntry.Update(true);
            }
        }

        /// <summary>
        /// Gets the group entry.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <returns></returns>
        private GroupEntry GetGroupEntry(T.IpPbxGroup source)
        {
            var entry = new GroupEntry();
            entry.SetDefaultValues();

            entry.Name = source.Name;
            entry.Comment = source.Description ?? string.Empty;
            entry.CallingTimeout = source.RingingTime;
            entry.AllowMemCalls = source.IsDeliveryToMemDevicesEnabled;
            // New groups are never created as the everyone group; SetEveryoneGroup sets that flag
            // later by name.
            entry.IsEveryoneGroup = false;

            // The four config types map to parallel, top-down, round-robin and randomised
            // round-robin search; other values keep the default.
            switch (source.Type)
            {
                case T.IpPbxBase.GroupType.Parallel:
                    entry.CallingType = GroupCallingType.ParallelSearch;
                    break;
                case T.IpPbxBase.GroupType.Sequential:
                    entry.CallingType = GroupCallingType.TopDownSearch;
                    break;
                case T.IpPbxBase.GroupType.Rotary:
                    entry.CallingType = GroupCallingType.RoundRobin;
                    break;
                case T.IpPbxBase.GroupType.Random:
                    entry.CallingType = GroupCallingType.RandomisedRoundRobin;
                    break;
            }

            return entry;
        }

        /// <summary>
        /// Adds the internal numbers.
        /// </summary>
        public void AddInternalNumbers()
        {
            log.Info("Adding internal and public numbers");

            // Phone and fax numbers of all users and phone numbers of all groups go into one list,
            // each carrying its parent name and model.
            var internalNumberList = new List<T.IpPbxInternalNumber>();
            // Users' phone numbers come first, then their fax numbers, then group numbers, so an
            // earlier number wins a duplicate check only if it exists on the server.
            this.IpPbxConfig.UserCollection.ForEach(user => internalNumberList.AddRange(user.InternalPhoneNumberCollection));
            this.IpPbxConfig.UserCollection.ForEach(user => internalNumberList.AddRange(user.InternalFaxNumberCollection));
            this.IpPbxConfig.GroupCollection.ForEach(group => internalNumberList.AddRange(group.InternalPhoneNumberCollection));

            try
            {
                // Loads the existing internal numbers so duplicates are found by number.
                this.internalNumberEnum.ExecuteFilter(new OrderByList());
                log.DebugFormat("Existing internal numbers: {0}", this.internalNumberEnum.PrimaryCollection.Count);

                UserDeviceSmallMap userDeviceMap;
                // Parent users and groups are looked up here, so they must already be saved on the
                // server.
                var users = this.adminFacade.GetUserAdminView1(false, out userDeviceMap).CreateSortableFilterCollection();
                log.DebugFormat("Existing users: {0}", users.Count);

                this.groupEnum.ExecuteNameFilter("%", new OrderByList());
                log.DebugFormat("Existing groups: {0}", this.groupEnum.PrimaryCollection.Count);

                foreach (var internalNumber in internalNumberList)
                {
                    // An existing number is skipped entirely, including its public numbers.
                    if (this.internalNumberEnum.PrimaryCollection.ContainsEntryInLocalCollectionByNumber(internalNumber.Number))
                    {
                        log.WarnFormat("Internal number '{0}' already exists -> skipping", internalNumber.Number);
                        continue;
                    }

                    // A number with no parent name is skipped because it cannot be linked to
                    // anyone.
                    if (string.IsNullOrWhiteSpace(internalNumber.ParentName))
                    {
                        log.ErrorFormat("Internal number '{0}' parent name is null or empty -> skipping", internalNumber.Number);
                        continue;
                    }

                    var internalNumberEntry = this.GetInternalNumberEntry(internalNumber);
                    // Only the User and Group models set a parent ID; a number with any other
                    // parent model is added without one.
                    if (internalNumber.ParentModel == T.IpPbxBase.ModelType.User)
                    {
                        var userEntry = users.FirstOrDefault(u => u.Name.Equals(internalNumber.ParentName));
                        if (userEntry == null)
                        {
                            log.ErrorFormat("Internal number parent user '{0}' could not be found -> skipping", internalNumber.ParentName);
                            continue;
                        }

                        log.InfoFormat("'{0}' -> User '{1}' ({2})", internalNumber.Number, userEntry.Name, userEntry.UserID);
                        internalNumberEntry.UserID = userEntry.UserID;
                    }
                    else if (internalNumber.ParentModel == T.IpPbxBase.ModelType.Group)
                    {
                        var groupEntry = this.groupEnum.PrimaryCollection.GetEntryFromLocalCollectionByName(internalNumber.ParentName);
                        if (groupEntry == null)
                        {
                            log.ErrorFormat("Internal number parent group '{0}' could not be found -> skipping", internalNumber.ParentName);
                            continue;
                        }

                        log.InfoFormat("'{0}' -> Group '{1}' ({2})", internalNumber.Number, groupEntry.Name, groupEntry.GroupID);
                        internalNumberEntry.GroupID = groupEntry.GroupID;
                    }

                    // Numbers are only added locally here and are saved by the Update after the
                    // loop.
                    this.internalNumberEnum.PrimaryCollection.Add(internalNumberEntry);
                }

                log.Info("Saving internal numbers");
                // All new internal numbers, with their public numbers, are saved in one batch.
                this.internalNumberEnum.Update();
            }
            catch (Exception ex)
            {
                log.Error("Process failed", ex);
                throw ex;
            }
        }

        /// <summary>
        /// Gets the internal number entry.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <returns></returns>
        private InternalNumberEntry GetInternalNumberEntry(T.IpPbxInternalNumber source)
        {
            var entry = new InternalNumberEntry();
            entry.SetDefaultValues();

            // The hidden flag of the internal number is also copied to each of its public numbers
            // below.
            entry.Hide = source.IsHidden;
            entry.IsFaxNumber = source.IsFaxNumber;
            entry.Number = source.Number;

            foreach (var publicNumber in source.PublicNumberCollection)
            {
                // A public number is kept only if it falls within a trunk's number range on the
                // server, so trunk groups must be saved before this runs.
                if (!this.adminFacade.IsPublicNumberConfiguredOnTrunk(publicNumber.Number))
                {
                    log.ErrorFormat("Public number '{0}' is invalid or not matching with a trunk number range", publicNumber.Number);
                    continue;
                }

                // Public numbers already used on the server are dropped with an error log instead
                // of failing the whole entry.
                if (this.adminFacade.IsPublicNumberInUse(publicNumber.Number))
                {
                    log.ErrorFormat("Public number '{0}' is already in use by another user or group", publicNumber.Number);
                    continue;
                }

                var publicNumberEntry = new PublicNumberEntry();
                publicNumberEntry.SetDefaultValues();
                publicNumberEntry.Number = publicNumber.Number;
                // The public number takes the hidden flag of its internal number, not its own.
                publicNumberEntry.Hide = source.IsHidden;

                entry.PublicNumberEntryCollection.Add(publicNumberEntry);
            }

            return entry;
        }
        #endregion

        #region Action Methods

        /// <summary>
        /// Generates the remote connector certificates.
        /// </summary>
        public void GenerateRemoteConnectorCertificates()
        {
            // Client certificates need the root certificate password, so without it the step is
            // skipped without an error.
            if (string.IsNullOrWhiteSpace(this.IpPbxConfig.Metadata.RootCertificatePassword))
            {
                log.Warn("Root certificate password was not provided -> skipping user certificate generation");
                return;
            }

            // Both the server and root certificates must exist; if either is missing, the step
            // logs an error and returns without throwing.
            if (!this.adminFacade.IsServerCertificateAvailable())
            {
                log.Error("Server certificate is not available -> skipping user certificate generation");
                return;
            }

            if (!this.adminFacade.IsRootCertificateAvailable())
            {
                log.Error("Root certificate is not available -> skipping user certificate generation");
                return;
            }

            log.Info("Generating user certificates");

            UserDeviceSmallMap userDeviceMap;
            // Users come from the admin view, which provides the Shortname used in the filter.
            var users = this.adminFacade.GetUserAdminView1(false, out userDeviceMap).CreateSortableFilterCollection();
            log.DebugFormat("Users found: {0}", users.Count);

            // only consider users which are not a system user
            var consideredUsers = users.Where(u => string.IsNullOrWhiteSpace(u.Shortname)).ToList();
            // Only users with a blank short name are kept, so unlike the everyone group step, the
            // operator account gets no certificate here.
            log.DebugFormat("Users after filtering: {0}", consideredUsers.Count);
            
            // The outer handler catches UserDbException and logs it as a warning, so the caller
            // sees no failure. It also stops the loop, so later users get no certificate.
            try
            {
                foreach (var user in consideredUsers)
                {
                    log.InfoFormat("{0} ({1})", user.Name, user.UserID);

                    // A timeout for one user is logged and skipped, and generation goes on with
                    // the next user.
                    try
                    {
                        this.adminFacade.CreateClientCertificate(user.UserID, this.IpPbxConfig.Metadata.RootCertificatePassword);
                    }
                    catch (STimeoutException)
                    {
                        // Only the user name is used by the format string; the extra UserID
                        // argument does not appear in the message.
                        log.WarnFormat("Certificate could not be generated for user '{0}' (TimeoutException)", user.Name, user.UserID);
                        // ignore
                    }
                }

                log.Info("User certificate generation completed");
            }
            catch (UserDbException ex)
            {
                // A UserDbException is reported as a wrong root certificate password, and the
                // method returns normally.
                log.Warn("User certificate generation skipped because the provided root certificate password seems to be wrong.");
                log.Warn("You can use the New-IpPbxClientCertificate commandlet to generate the user certificates afterwards.");
                log.DebugFormat("Exception: {0}", ex.Message);
            }
        }

        /// <summary>
        /// Sends welcome mails if it is enabled.
        /// </summary>
        public void SendWelcomeMails()
        {
            // Welcome mails are sent only when the config metadata asks for them.
            if (!this.IpPbxConfig.Metadata.SendWelcomeMailAfterConfig)
            {
                log.Warn("The option 'WelcomeMailAfterConfig' is disabled -> skipping this step");
                return;
            }

            // The mail configuration on the server is checked first, and an invalid setup skips
            // sending without throwing.
            if (!this.IsMailConfigValid())
            {
                log.Error("The mail configuration is invalid -> skipping this step");
                return;
            }

            log.Info("Sending Welcome Mails");

            UserDeviceSmallMap userDeviceMap;
            var users = this.adminFacade.GetUserAdminView1(false, out userDeviceMap).CreateSortableFilterCollection();
            log.DebugFormat("Users found: {0}", users.Count);

            // Users without an email address are removed before the ID list is built.
            users.RemoveAll(u => string.IsNullOrWhiteSpace(u.UserEmailAddress));
            log.DebugFormat("Users with email address: {0}", users.Count);

            // The remaining user IDs go into an SIntList, and all mails are sent with a single
            // SendWelcomeMail call.
            SIntList userIdList = new SIntList();
            users.ForEach(u => userIdList.Add(u.UserID));

            this.adminFacade.SendWelcomeMail(userIdList);

            log.Info("Welcome Mails sent");
        }

        /// <summary>
        /// Determines whether the mail configuration is valid.
        /// </summary>
        /// <returns>
        ///   <c>true</c> if the mail configuration is valid; otherwise, <c>false</c>.
        /// </returns>
        private bool IsMailConfigValid()
        {
            log.Info("Checking mail configuration");

            // This call gets its own global config enumerator, which the finally block frees on
            // every return path.
            var globalConfigEnum = this.libManager.GetGlobalConfigEnum();
            try
            {
                var globalConfigEntry = globalConfigEnum.GetCurrentObject();

                if (string.IsNullOrWhiteSpace(globalConfigEntry.MailServer))
                {
                    log.Error("Mail server address is null or empty");
                    return false;
                }

                if (string.IsNullOrWhiteSpace(globalConfigEntry.VoiceMailSenderAddress))
                {
                    log.Error("Sender adress is null or empty");
                    return false;
                }

                // The SMTP port must be in the TCP port range 1 to 65535; for example, 0 fails the
                // check.
                if (globalConfigEntry.SmtpPort < 1 || globalConfigEntry.SmtpPort > 65535)
                {
                    log.ErrorFormat("Smtp port is invalid: {0}", globalConfigEntry.SmtpPort);
                    return false;
                }

                // With SMTP authentication on, both user and password must be non-blank; with it
                // off, credentials are not checked.
                if (globalConfigEntry.UseSMTPAuthentication)
                {
                    if (string.IsNullOrWhiteSpace(globalConfigEntry.SMTPUser) || string.IsNullOrWhiteSpace(globalConfigEntry.SMTPPasswordDecrypted))
                    {
                        log.Error("Smtp authenticaton is enabled but the required credentials are missing or incomplete");
                        return false;
                    }
                }

                log.Info("Mail configuration is valid");
                return true;
            }
            finally
            {
                // Runs after each early return false as well as after true.
                globalConfigEnum.FreeForReuse();
                globalConfigEnum = null;
            }
        }

        /// <summary>
        /// Checks if the engine was already run once.
        /// </summary>
        /// <exception cref="System.NotSupportedException"></exception>
        public void CheckIfFirstEngineRun()
        {
            // When not connected, the check only logs and returns, so the caller carries on as if
            // this were the first run.
            if (!this.isConnected)
            {
                log.Error("Check cannot be done because CDS connection is not established");
                return;
            }

            var items = this.libManager.GetGlobalConfigItems();
            // Each item is read with a sentinel default (DateTime.MinValue for the dates, -1 for
            // the result) so that a missing item can be told apart from a stored one.
            var startDate = items.ReadGlobalConfigDateTimeItem("Setup", "ConfigEngine", "Start", DateTime.MinValue);
            var endDate = items.ReadGlobalConfigDateTimeItem("Setup", "ConfigEngine", "End", DateTime.MinValue);
            var result = items.ReadGlobalConfigIntItem("Setup", "ConfigEngine", "Result", -1);

            // check if any database entry exists
            if (startDate == DateTime.MinValue && endDate == DateTime.MinValue && result == -1)
            {
                // Only when all three items are missing is this a first run; any single stored
                // item counts as an earlier run.
                log.Debug("No global config item entries found -> this is the first run");
                return;
            }
            
            log.DebugFormat("Start:  {0} UTC", startDate);
            log.DebugFormat("End:    {0} UTC", endDate);
            log.DebugFormat("Result: {0}", result);

            // Only a result of 1 is reported as "Success"; 0 and the -1 sentinel both become
            // "Failure". A missing start date shows as 01.01.0001 00:00:00.
            var exceptionMessage = string.Format("The system was configured before on {0} UTC (Result: {1})", startDate.ToString("dd.MM.yyyy HH:mm:ss"), result == 1 ? "Success" : "Failure");
            // The NotSupportedException tells the caller to stop instead of configuring the system
            // again.
            throw new NotSupportedException(exceptionMessage);
        }

        /// <summary>
        /// Sets the configuration start date.
        /// </summary>
        public void SetConfigStartDate()
        {
            if (!this.isConnected)
            {
                log.Error("Start date cannot be set because CDS connection is not established");
                return;
            }

            // The start time is stored in UTC, which matches the "UTC" label CheckIfFirstEngineRun
            // puts on these values.
            DateTime startDate = DateTime.UtcNow;
            log.DebugFormat("StartDate: {0} UTC", startDate);

            var items = this.libManager.GetGlobalConfigItems();
            // Overwrites any earlier start date each time it is called.
            items.WriteGlobalConfigItem("Setup", "ConfigEngine", "Start", startDate);
        }

        /// <summary>
        /// Sets the end date and result of the configuration.
        /// </summary>
        /// <param name="succeeded">if set to <c>true</c> [succeeded].</param>
        public void SetConfigEndDateAndResult(bool succeeded)
        {
            if (!this.isConnected)
            {
                log.Error("End date and result cannot be set because CDS connection is not established");
                return;
            }

            var items = this.libManager.GetGlobalConfigItems();

            // The end date doubles as a marker that a run has been recorded. The MinValue default
            // means it is not set yet.
            DateTime currentEndDate = items.ReadGlobalConfigDateTimeItem("Setup", "ConfigEngine", "End", DateTime.MinValue);
            // Once an end date exists, later calls change nothing, so the first recorded result
            // stands.
            if (currentEndDate > DateTime.MinValue)
            {
                log.Debug("End date and result must not be set because they are already set");
                return;
            }

            var endDate = DateTime.UtcNow;

            log.DebugFormat("EndDate: {0} UTC", endDate);
            log.DebugFormat("Result:  {0}", succeeded ? "Success" : "Failure");

            items.WriteGlobalConfigItem("Setup", "ConfigEngine", "End", endDate);
            // Success is stored as 1 and failure as 0, the values CheckIfFirstEngineRun reads
            // back.
            items.WriteGlobalConfigItem("Setup", "ConfigEngine", "Result", succeeded ? 1 : 0);
        }
        #endregion
    }
}
