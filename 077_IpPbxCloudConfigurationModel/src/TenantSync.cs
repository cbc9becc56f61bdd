using System;

namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    ///     Represents part of the tenant entity relevant to sync process
    /// </summary>
    public class TenantSync
    {
        /// <summary>
        ///     Gets or sets the Tenant ID
        /// </summary>
        public int TenantID { get; set; }

        /// <summary>
        ///     Gets or sets the last remote sync start time
        /// </summary>
        public DateTimeOffset DQLastSyncStart { get; set; }

        /// <summary>
        ///     Gets or sets the last remote sync finish time (whether successfully or not)
        /// </summary>
        public DateTimeOffset DQLastSyncDone { get; set; }

        /// <summary>
        ///     gets or sets the last remote sync token
        /// </summary>
        public string DQToken { get; set; }

        /// <summary>
        ///     Gets or sets the last remote sync status
        /// </summary>
        public string DQStatus { get; set; }
    }
}
