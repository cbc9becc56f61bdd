using System;
using IpPbx.Cloud.Configuration.Model.DataAnnotations;

namespace IpPbx.Cloud.Configuration.Model
{
    public class DlsFirmwareFile
    {
        public int EntryID { get; set; }
        public string PhoneID { get; set; }
        public FirmwareFileType FileType { get; set; }
        /// <summary>
        /// The version is compared as text, so "10" sorts before "9".
        /// </summary>
        public string Version { get; set; } // string as opposed to firmware entity (int)
        public bool Enabled { get; set; }
        public Guid FileID { get; set; }
        public string Filename { get; set; }
        [DateTimeKind(DateTimeKind.Utc)]
        public DateTime? FileModificationDate { get; set; }

        public bool IsNullOrEmpty_PhoneID() { return string.IsNullOrEmpty(this.PhoneID); }
        public bool IsNullOrEmpty_Version() { return string.IsNullOrEmpty(this.Version); }
        public bool IsNullOrEmpty_Filename() { return string.IsNullOrEmpty(this.Filename); }

        /// <summary>
        /// Returns 0 when there is no date. A date of Unspecified Kind is treated as local time.
        /// </summary>
        public long GetModificationFileTime()
        {
            if (FileModificationDate != null)
            {
                return this.FileModificationDate.Value.ToFileTimeUtc();
            }

            return 0;
        }

        /// <summary>
        /// Returns an Url encoded filename string
        /// </summary>
        /// <returns>The url encoded filename or string.empty if the filename is empty.</returns>
        public string GetFilenameUrlEncoded()
        {
            if (string.IsNullOrEmpty(this.Filename)){ return string.Empty; }
            // EscapeDataString also escapes reserved characters such as '#', '?' and '&'.
            return Uri.EscapeDataString(this.Filename);
        }
    }
}
