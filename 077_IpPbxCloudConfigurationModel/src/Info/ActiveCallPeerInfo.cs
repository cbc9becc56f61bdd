using System;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    /// Represents a peer (origination, destination or called party).
    /// </summary>
    public class ActiveCallPeerInfo
    {
        /// <summary>
        /// Number of the peer
        /// </summary>
        public string Number { get; set; }
        /// <summary>
        /// Determines if the property Number is empty or null.
        /// </summary>
        public Boolean IsNumberNullOrEmpty()
        {
            // Whitespace-only counts as present; only null and "" return true. The three sibling
            // checks below follow the same rule.
            return String.IsNullOrEmpty(this.Number);
        }
        
        /// <summary>
        /// Display name of the peer.
        /// </summary>
        public string Name { get; set; }
        /// <summary>
        /// Determines if the property Name is empty or null.
        /// </summary>
        public Boolean IsNameNullOrEmpty()
        {
            return String.IsNullOrEmpty(this.Name);
        }

        /// <summary>
        /// Name of the device (user or trunk).
        /// </summary>
        public string DeviceName { get; set; }
        /// <summary>
        /// Determines if the property DeviceName is empty or null.
        /// </summary>
        public Boolean IsDeviceNameNullOrEmpty()
        {
            return String.IsNullOrEmpty(this.DeviceName);
        }

        /// <summary>
        /// IP address of the device
        /// </summary>
        public string DeviceIpAddress { get; set; }
        /// <summary>
        /// Determines if the property DeviceIpAddress is empty or null.
        /// </summary>
        public Boolean IsDeviceIpAddressNullOrEmpty()
        {
            return String.IsNullOrEmpty(this.DeviceIpAddress);
        }
    }
}
