using System;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    /// Represents information about a trunk.
    /// </summary>
    public class TrunkDeviceInfo
    {
        /// <summary>
        /// Name of the trunk
        /// </summary>
        public string TrunkName { get; set; }
        /// <summary>
        /// ID of the tenant
        /// </summary>
        public int TenantId { get; set; }
        /// <summary>
        /// ID of the trunk
        /// </summary>
        public int TrunkId { get; set; }
        /// <summary>
        /// IP address of the trunk
        /// </summary>
        public string IpAddress { get; set; }
        /// <summary>
        /// Client software version
        /// </summary>
        public string Version { get; set; }
        /// <summary>
        /// Login time in local time
        /// </summary>
        public DateTime LoginTime { get; set; }
        /// <summary>
        /// Internal client type identifier (16 bit)
        /// </summary>
        public Int32 InternalDeviceType { get; set; }
        /// <summary>
        /// Broadsoft device name
        /// </summary>
        public string DeviceName { get; set; }
        /// <summary>
        /// The Sip session id.
        /// </summary>
        public string SipSessionId { get; set; }
    }
}
