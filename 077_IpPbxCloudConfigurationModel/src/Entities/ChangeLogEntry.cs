using System;
using IpPbx.Cloud.Configuration.Model.DataAnnotations;

namespace IpPbx.Cloud.Configuration.Model.Entities
{
    /// <summary>
    /// Exposes a DTO for ChangeLog Odata output
    /// This should only be used for ODATA export and changelog webservice and never
    /// modified.
    /// Note: Changed from original sqlquery by moving OwnerName and AttributeName Column before ItemName
    /// to use the CSV stored procedure and out the same select result - Oct.23.2018
    /// </summary>
    public class ChangeLogEntry
    {
        /// <summary>
        /// Stored as UTC, and Apply only marks the Kind without converting the value.
        /// </summary>
        [DateTimeKind(DateTimeKind.Utc)]
        public DateTime Date { get; set; }

        public bool BillingRelevant { get; set; }

        public string User { get; set; }

        public short Kind { get; set; }

        public string ItemName { get; set; }

        public string OriginalValue { get; set; }

        public string ModifiedValue { get; set; }

        public string OwnerName { get; set; }

        public string AttributeName { get; set; }
        
        /// <summary>
        /// The property order follows the column order of the source query.
        /// </summary>
        public long ChangeLogId { get; set; }
        
        public string HostName { get; set; }
        
        public int TenantId { get; set; }

        public int ResellerId { get; set; }

        public string Tenant { get; set; }

        public string Reseller { get; set; }
    }
}
