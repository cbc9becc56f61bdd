/*
 * SoundFile pairs a display name with the FileListEntry it describes, and IsGlobal classifies the
 * entry by its Scope bits. The single-category LoadSoundFiles delegates to the overload that takes
 * an array of categories.
 */
using System.Collections.Generic;
using SWConfigDataClientLib;
using SWConfigDataClientLib.Proxies.Files;

namespace IpPbxScriptHandling
{
    public partial class SoundFile
    {
        public FileListEntry fileListEntry;
        public string displayName;

        /// <summary>
        /// Private, so outside code builds instances through CreateSound.
        /// </summary>
        private SoundFile(string name, FileListEntry entry)
        {
            this.fileListEntry = entry;
            this.displayName = name;
        }

        public static SoundFile CreateSound(string name, FileListEntry entry)
        {
            return new SoundFile(name, entry);
        }

        public bool IsGlobal
        {
            get
            {
                FileListEntry h = fileListEntry;
                if (h != null)
                {
                    // True when Scope shares at least one bit with the mask 194. An entry without
                    // a FileListEntry counts as not global.
                    return ((int)h.Scope & 194) > 0;
                }
                return false;
            }
        }

        public static List<SoundFile> LoadSoundFiles(LibManager libManager, int tenantId, int userId, PreDefinedFileCategory category)
        {
            // Wraps the category in a one-element array so the array overload handles the load.
            PreDefinedFileCategory[] h = new PreDefinedFileCategory[1];
            h[0] = category;
            return LoadSoundFiles(libManager, tenantId, userId, h);
        }
    }
} // !namespace IpPbxScriptHandling
