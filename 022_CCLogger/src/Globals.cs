/*
 * Reads and writes logger settings under one local-machine registry key, and holds the latest
 * header text for each server type, which Logger writes at the top of every new log file after
 * rotation. Each accessor takes the shared lock, opens the key, reads or writes one value and
 * closes it. On any failure it writes the exception to the event log, and the getters return their
 * default.
 */
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;

namespace CCLogger
{
    [StandardModule]
    internal sealed class Globals
    {
        /// <summary>
        /// Keyed by server type; ReceiveMessage replaces the entry for each type whose name appears
        /// in a header message, and TrimFolder writes every entry into a freshly rotated log file.
        /// </summary>
        public static ConcurrentDictionary<wellevex.ServerType, string> FileHead = new ConcurrentDictionary<wellevex.ServerType, string>();

        // Mono's registry is not safe for keys opened and closed on several threads at once (a value then reads as
        // null), and each Logger's writer thread and its archive task read these values.
        private static readonly object RegistryLock = new object();

        /// <summary>
        /// Returns the archive size limit in megabytes, or 2000 when the value is absent; if the
        /// key itself is missing, OpenSubKey returns null, GetValue throws, and the catch leaves
        /// 2000.
        /// </summary>
        public static int LogFileMemoryUsage()
        {
            int result = 2000;

            lock (RegistryLock)
            try
            {
                using (RegistryKey registryKey = Registry.LocalMachine.OpenSubKey("Software\\wellevex Limited\\myContactCenter\\Logger\\Current\\Options"))
                {
                    result = Conversions.ToInteger(registryKey.GetValue("LogFileMemoryUsage", result));
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                VellaTo.EventLogWriter.WriteEventLog(ex.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
                ProjectData.ClearProjectError();
            }

            return result;
        }

        /// <summary>
        /// Stores the log folder; a missing key or lack of write access is logged here and not
        /// rethrown.
        /// </summary>
        public static void SetPath(string Path)
        {
            lock (RegistryLock)
            try
            {
                using (RegistryKey registryKey = Registry.LocalMachine.OpenSubKey("Software\\wellevex Limited\\myContactCenter\\Logger\\Current\\Options", writable: true))
                {
                    registryKey.SetValue("Path", Path);
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                VellaTo.EventLogWriter.WriteEventLog(ex.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Returns the log folder, defaulting to the executable's startup folder; Logger calls this
        /// for every path it builds, so a changed value applies on its next write pass.
        /// </summary>
        public static string Path()
        {
            string result = System.Windows.Forms.Application.StartupPath;

            lock (RegistryLock)
            try
            {
                using (RegistryKey registryKey = Registry.LocalMachine.OpenSubKey("Software\\wellevex Limited\\myContactCenter\\Logger\\Current\\Options"))
                {
                    result = Conversions.ToString(registryKey.GetValue("Path", result));
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                VellaTo.EventLogWriter.WriteEventLog(ex.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
                ProjectData.ClearProjectError();
            }

            return result;
        }
    }
}
