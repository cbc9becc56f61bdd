/*
 * Holds one blacklisted certificate thumbprint for a tenant, with a creation time that
 * DateTimeKind marks as UTC.
 */
namespace IpPbx.Cloud.Configuration.Model
{
    using System;

    public class CertificateBlackListEntry
    {
        public int TenantID { get; set; }
        public string Thumbprint { get; set; }

        [DataAnnotations.DateTimeKind(DateTimeKind.Utc)]
        public DateTime CreatedAt { get; set; }
    }
}
