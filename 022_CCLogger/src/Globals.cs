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
        public static ConcurrentDictionary<wellevex.ServerType, string> FileHead = new ConcurrentDictionary<wellevex.ServerType, string>();

        public static int LogFileMemoryUsage()
        {
            int result = 2000;

            try
            {
                RegistryKey registryKey = Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Logger").OpenSubKey("Current")
                    .OpenSubKey("Options");
                result = Conversions.ToInteger(registryKey.GetValue("LogFileMemoryUsage"));
                registryKey.Close();
                registryKey = null;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                VellaTo.EventLogWriter.WriteEventLog(ex2.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
                ProjectData.ClearProjectError();
            }

            return result;
        }

        public static void SetPath(string Path)
        {
            try
            {
                RegistryKey registryKey = Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Logger").OpenSubKey("Current")
                    .OpenSubKey("Options", writable: true);
                registryKey.SetValue("Path", Path);
                registryKey.Close();
                registryKey = null;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                VellaTo.EventLogWriter.WriteEventLog(ex2.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
                ProjectData.ClearProjectError();
            }
        }

        public static string Path()
        {
            string result = System.Windows.Forms.Application.StartupPath;

            try
            {
                RegistryKey registryKey = Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Logger").OpenSubKey("Current")
                    .OpenSubKey("Options");
                result = Conversions.ToString(registryKey.GetValue("Path"));
                registryKey.Close();
                registryKey = null;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                VellaTo.EventLogWriter.WriteEventLog(ex2.ToString(), VellaTo.EventLogWriter.LogSources.Logger, VellaTo.AlarmSystem.EventLogType.Error);
                ProjectData.ClearProjectError();
            }

            return result;
        }
    }
}
