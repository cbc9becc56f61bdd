/*
 * Describes one firmware file entry per phone id, with a file type, a version string, an enabled
 * flag and the Guid of the stored file.
 */
using System;

namespace IpPbx.Cloud.Configuration.Model
{
    public class Firmware
    {
        public int EntryID { get; set; }
        public string PhoneID { get; set; }
        public FirmwareFileType FileType { get; set; }
        public string Version { get; set; }
        public bool Enabled { get; set; }
        public Guid FileID { get; set; }
    }
}
