/*
 * Keeps one process-wide Configuration and saves it as JSON under the local application data
 * folder. The static constructor runs once, on the first use of ConfigMgr: it creates the folder,
 * writes the default configuration if no file exists, then loads the file. Save writes the current
 * object, and Load or Reload replace it with what the file holds.
 */
using Newtonsoft.Json;
using System;
using System.Diagnostics;
using System.IO;

namespace NorvoLor
{
    public static class ConfigMgr
    {
        /// <summary>
        /// Holds the defaults until Load succeeds, and keeps them when the folder or file cannot be
        /// created.
        /// </summary>
        public static Configuration Configuration { get; set; } = new Configuration();
        private static readonly string CONFIG_FILE_PATH;
        private static readonly string CONFIG_FOLDER = "Velvodex/VelvodexMeeting";
        private static readonly string CONFIG_FILE = "config.cfg";
        static ConfigMgr()
        {
            // For example: %LOCALAPPDATA%\Velvodex/VelvodexMeeting\config.cfg.
            CONFIG_FILE_PATH = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), Path.Combine(CONFIG_FOLDER, CONFIG_FILE));

            var folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), CONFIG_FOLDER);
            if (!Directory.Exists(folder))
            {
                try
                {
                    Directory.CreateDirectory(folder);
                    Trace.TraceInformation("Created folder for config file at " + folder);
                }
                catch (Exception e)
                {
                    Trace.TraceError("Could not create folder for config file at " + folder + ": " + e.Message);
                    // Returning here skips Load, so the defaults stay in use.
                    return;
                }
            }
            if (!File.Exists(CONFIG_FILE_PATH))
            {
                Trace.TraceInformation("Config file does not exist, creating new one...");
                if (Save())
                    Trace.TraceInformation("New file created at " + CONFIG_FILE_PATH);
                else
                {
                    Trace.TraceError("Could not create new config file.");
                    return;
                }
            }

            Load();
        }

        public static bool Save()
        {
            try
            {
                // Every public property of Configuration is written, so the file always holds all
                // four settings.
                string json = JsonConvert.SerializeObject(Configuration);
                File.WriteAllText(CONFIG_FILE_PATH, json);
                return true;
            }
            catch (Exception e)
            {
                Trace.TraceError("Could not write config file: " + e.Message);
                return false;
            }
        }

        private static void Load()
        {
            try
            {
                var content = File.ReadAllText(CONFIG_FILE_PATH);
                Trace.TraceInformation("Read config file: " + content);
                // An empty file deserializes to null, and the previous configuration is kept.
                var loaded = JsonConvert.DeserializeObject<Configuration>(content);
                if (loaded != null)
                    Configuration = loaded;
                else
                    Trace.TraceError("Config file is empty, keeping current configuration.");
            }
            catch (Exception e)
            {
                Trace.TraceError("Could not read config file: " + e.Message);
            }
        }

        /// <summary>
        /// Returns false without loading when the file is missing; a true result does not mean the
        /// file could be read.
        /// </summary>
        public static bool Reload()
        {
            if (!File.Exists(CONFIG_FILE_PATH))
                return false;
            Load();
            return true;
        }
    }
}
