using System;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    /// Represents information about a user device.
    /// </summary>
    public class UserDeviceInfo
    {
        /// <summary>
        /// The name of the user
        /// </summary>
        public string UserName { get; set; }
        
        /// <summary>
        /// ID of the tenant
        /// </summary>
        
        public int TenantId { get; set; }
        /// <summary>
        /// ID of the user
        /// </summary>
        public int UserId { get; set; }
        /// <summary>
        /// IP address of the client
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
        /// MAC address (none for Web)
        /// </summary>
        public string MacAddress { get; set; }
        /// <summary>
        /// Controls if client is serving as CTI master
        /// </summary>
        public bool IsCtiMaster { get; set; }
        /// <summary>
        /// Optional, e.g. the private network interface in desktop
        /// </summary>
        public string PrivateIpAddress { get; set; }
        
        /// <summary>
        /// LCID string, e.g. de-DE for German/Germany
        /// </summary>
        public string Language { get; set; }

        /// <summary>
        /// Optional, OS platform and name
        /// </summary>
        public string OS { get; set; }
        /// <summary>
        /// Optional, OS version details
        /// </summary>
        public string OSVersion { get; set; }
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
