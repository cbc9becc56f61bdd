/*
 * Holds one user's ID and name with maximum and current byte usage for fax documents and voice
 * messages.
 */
using System;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    public class UserQuotaInfo
    {
        public Int32 UserId { get; set; }
        public string Name { get; set; }

        public Int64 MaxBytesFaxDocuments { get; set; }
        public Int64 CurrentBytesFaxDocuments { get; set; }
        public Int64 MaxBytesVoiceMessages { get; set; }
        public Int64 CurrentBytesVoiceMessages { get; set; }
    }
}
