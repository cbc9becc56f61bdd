using System;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    /// Used when affecting pbx instance level of the cloud.
    /// </summary>
    public class PbxInstanceInfo
    {
        /// <summary>
        /// Both are null while no value is known.
        /// </summary>
        public DateTimeOffset? StartedAt { get; set; }
        public DateTimeOffset? LastKeepAlive { get; set; }
        public bool IsOffline { get; set; }
    }
}
