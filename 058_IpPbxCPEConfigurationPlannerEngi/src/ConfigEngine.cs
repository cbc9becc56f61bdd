using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;

using IpPbx.CPE.ConfigurationPlanner.Shared;
using IpPbx.CPE.ConfigurationPlanner.Shared.Models;

using log4net;
using log4net.Appender;
using log4net.Config;
using log4net.Layout;

namespace IpPbx.CPE.ConfigurationPlanner.Engine
{
    public class ConfigEngine
    {
        public ConfigEngine()
            : this(false, null)
        {
        }

        /// <summary>
        /// The logger is created in the field initializer, so it already exists when the
        /// constructor calls InitLogger. Messages logged before configuration go to whatever
        /// repository setup existed at that point.
        /// </summary>
        private readonly ILog log = LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType);

        // The model version that config data must have to be imported
        private Version supportedModelVersion = new Version(11, 0, 0, 9);
        private CdsLib cdsLib;
        private ConfigHandler configHandler;

        /// <summary>
        /// Initializes a new instance of the <see cref="ConfigEngine"/> class.
        /// </summary>
        /// <param name="isDebugLoggingEnabled">if set to <c>true</c> then debug will be enabled regardless of any settings in the IpPbx.CPE.ConfigurationPlanner.Engine.config file - should only be used for debug purposes</param>
        /// <param name="configFilePath">The configuration file path. Can be null or empty</param>
        public ConfigEngine(bool isDebugLoggingEnabled, string configFilePath)
        {
            InitLogger(configFilePath, isDebugLoggingEnabled);
            cdsLib = new CdsLib();
            configHandler = new ConfigHandler();

            log.Debug("ConfigEngine initialized");
        }

        #region config logging

        private void InitLogger(string configFilePath, bool isDebugLoggingEnabled)
        {
            // Shutting down an already configured repository lets each new ConfigEngine apply its
            // own logging setup instead of stacking onto the previous one.
            if (LogManager.GetRepository().Configured)
                LogManager.GetRepository().Shutdown();

            //try loading the config file
            try
            {
                // Paths are tried in order: the explicit path, the assembly folder, the relative
                // search path, then the base directory. The first folder containing the config
                // file wins.
                List<string> searchPaths = new List<string>();

                if (!string.IsNullOrWhiteSpace(configFilePath))
                    searchPaths.Add(configFilePath);

                if (Assembly.GetExecutingAssembly() != null && !string.IsNullOrWhiteSpace(Assembly.GetExecutingAssembly().Location))
                    searchPaths.Add(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location));

                if (!string.IsNullOrWhiteSpace(AppDomain.CurrentDomain.RelativeSearchPath))
                    searchPaths.Add(AppDomain.CurrentDomain.RelativeSearchPath);

                if (!string.IsNullOrWhiteSpace(AppDomain.CurrentDomain.BaseDirectory))
                    searchPaths.Add(AppDomain.CurrentDomain.BaseDirectory);

                foreach (string searchPath in searchPaths)
                {
                    string file = Path.Combine(searchPath, "IpPbx.CPE.ConfigurationPlanner.Engine.config");
                    if (File.Exists(file))
                    {
                        // Return right after configuring so the console defaults below are applied
                        // only when no file was found.
                        XmlConfigurator.Configure(new FileInfo(file));
                        log.InfoFormat("Config file loaded from '{0}'", file);
                        return;
                    }
                }
            }
            catch (Exception)
            {
            }

            //could not find config file => use some defaults (console logging)
            {
                var logAppender = new ConsoleAppender();
                if (isDebugLoggingEnabled)
                    logAppender.Layout = new PatternLayout("%date{HH:mm:ss.fff} %-5level %type{1}.%method - %message%newline");
                else
                    logAppender.Layout = new PatternLayout("%-5level %message%newline");

                //using debug level if debug logging is enabled, info otherwise
                logAppender.Threshold = isDebugLoggingEnabled ? log4net.Core.Level.Debug : log4net.Core.Level.Info;
                // ActivateOptions must run after Layout and Threshold are set, because log4net
                // applies appender options only on activation.
                logAppender.ActivateOptions();

                BasicConfigurator.Configure(logAppender);
                log.Debug("IpPbx.CPE.ConfigurationPlanner.Engine.config could not be found -> Using defaults");
            }
        }

        #endregion

        /// <summary>
        /// Imports the configuration.
        /// </summary>
        /// <param name="ipPbxConfig">The config data.</param>
        /// <param name="libManager">The library manager.</param>
        /// <param name="skipExistingData">if set to <c>true</c> then existing objects will not be modified</param>
        /// <param name="skipVersionCheck">Skips all version checks. This can cause invalid configurations as the Engine will no longer try to ignore the new ConfigModel version (... even if the version is supported)</param>
        public void ImportConfig(IpPbxConfig ipPbxConfig, SWConfigDataClientLib.LibManager libManager, bool skipExistingData = false, bool skipVersionCheck = false)
        {
            log.Debug("LibManager provided");

            // skipExistingData is accepted but never passed on, so it has no effect on the import.
            DoWork(ipPbxConfig, null, null, null, libManager, skipVersionCheck);
        }

        /// <summary>
        /// Imports the configuration.
        /// </summary>
        /// <param name="ipPbxConfig">The existing IP PBX config.</param>
        /// <param name="serverAddress">The server address.</param>
        /// <param name="userName">Name of the user.</param>
        /// <param name="userPassword">The user password.</param>
        /// <param name="skipVersionCheck">Skips all version checks. This can cause invalid configurations as the Engine will no longer try to ignore the new ConfigModel version (... even if the version is supported)</param>
        public void ImportConfigEx(IpPbxConfig ipPbxConfig, string serverAddress, string userName, string userPassword, bool skipVersionCheck = false)
        {
            DoWork(ipPbxConfig, serverAddress, userName, userPassword, null, skipVersionCheck);
        }

        /// <summary>
        /// Does the work
        /// </summary>
        /// <param name="ipPbxConfig">The existing IP PBX config.</param>
        /// <param name="serverAddress">The server address. May be null if <paramref name="libManager"/> is provided</param>
        /// <param name="userName">Name of the user. May be null if <paramref name="libManager"/> is provided</param>
        /// <param name="userPassword">The user password. May be null if <paramref name="libManager"/> is provided</param>
        /// <param name="libManager">The <see cref="SWConfigDataClientLib.LibManager"/> instance to use for communication with the CDS. May be null</param>
        /// <param name="skipVersionCheck">Skips all version checks. This can cause invalid configurations as the Engine will no longer try to ignore an older new ConfigModel version (... even if the version is <see cref="supportedModelVersion">supported</see>)</param>
        /// <exception cref="System.ArgumentException">Provided config data object is null - ipPbxConfig</exception>
        private void DoWork(IpPbxConfig ipPbxConfig, string serverAddress, string userName, string userPassword, SWConfigDataClientLib.LibManager libManager = null, bool skipVersionCheck = false)
        {
            try
            {
                log.DebugFormat("ServerAddress: {0}", serverAddress);
                log.DebugFormat("UserName: {0}", userName);
                log.DebugFormat("LibManager: {0}", (libManager != null));
                log.DebugFormat("SkipVersionCheck: {0}", skipVersionCheck);

                if (ipPbxConfig == null)
                    throw new ArgumentException("Provided config data object is null");

                // Metadata is dereferenced without a null check, so config data with no Metadata
                // fails here with a NullReferenceException rather than an ArgumentException. The
                // catch below still records a failed result.
                if (!ipPbxConfig.Metadata.IsConfigValid)
                    throw new ArgumentException("Provided config data is invalid and cannot be imported");

                if (ipPbxConfig.Metadata.ModelVersion < supportedModelVersion && !skipVersionCheck)
                    throw new ArgumentException("The provided config data is based on an old model version and cannot be imported");

                if (ipPbxConfig.Metadata.ModelVersion > supportedModelVersion && !skipVersionCheck)
                    throw new ArgumentException("The provided config data is based on a newer model version and cannot be imported");
                
                // A supplied LibManager takes precedence over any address or credentials.
                // Credentials are used only when both user name and password are non-blank;
                // otherwise only the server address is passed.
                if (libManager != null)
                    cdsLib.Connect(libManager);
                else if (!string.IsNullOrWhiteSpace(userName) && !string.IsNullOrWhiteSpace(userPassword))
                    cdsLib.Connect(serverAddress, userName, userPassword);
                else
                    cdsLib.Connect(serverAddress);
                log.Info("Server connection established");

                // This and the start date are recorded before IpPbxConfig is assigned, so they
                // cannot depend on the data being imported.
                cdsLib.CheckIfFirstEngineRun();
                cdsLib.SetConfigStartDate();

                // IpPbxConfig must be assigned before any of the Add or Configure steps, which
                // read from it. The step order then follows dependency: locations and trunk groups
                // exist before users, and users before groups and internal numbers.
                cdsLib.IpPbxConfig = ipPbxConfig;
                cdsLib.ConfigureServerProperties();
                cdsLib.AddLocations();
                cdsLib.AddTrunkGroups();
                cdsLib.AddUsers();
                cdsLib.AddGroups();
                cdsLib.AddInternalNumbers();
                cdsLib.GenerateRemoteConnectorCertificates();

                cdsLib.SendWelcomeMails(); //should be last, as it uses the data created above

                // This is reached only after every step above returned without throwing, so a true
                // result means the whole sequence completed.
                cdsLib.SetConfigEndDateAndResult(true);
            }
            catch (Exception e)
            {
                // This runs even when the failure came before the connection was opened (null,
                // invalid or version-mismatched data), so recording the failed end date and result
                // depends on how CdsLib behaves without a connection. The original exception is
                // rethrown unchanged.
                cdsLib.SetConfigEndDateAndResult(false);

                log.Error("Configuration import failed", e);
                throw;
            }
        }
    }
}
