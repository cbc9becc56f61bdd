/*
 * Holds a certificate's type, validity window (NotBefore and NotAfter, both tagged with
 * DateTimeKind Utc), subject, issuer, thumbprint and creation time as plain settable properties
 * with no logic.
 */
using IpPbx.Cloud.Configuration.Model.DataAnnotations;
using System;
using System.ComponentModel.DataAnnotations;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    public class CertificateInfo
    {
        public CertificateType CertificateType { get; set; }

        [DateTimeKind(DateTimeKind.Utc)]
        public DateTime NotAfter { get; set; }

        [DateTimeKind(DateTimeKind.Utc)]    
        public DateTime NotBefore { get; set; }
        
        public string Subject { get; set; }
        
        public string Issuer { get; set; }
        
        public string Thumbprint { get; set; }

        public DateTimeOffset CreationDate { get; set; }
    }
}
