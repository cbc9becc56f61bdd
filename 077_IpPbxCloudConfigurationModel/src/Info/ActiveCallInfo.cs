using System;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    /// Represents information about an active call
    /// </summary>
    public class ActiveCallInfo
    {
        /// <summary>
        /// Tenant ID
        /// </summary>
        public int TenantId { get; set; }

        /// <summary>
        /// Tenant-unique call ID
        /// </summary>
        public UInt32 CallId { get; set; }

        /// <summary>
        /// Originating peer
        /// </summary>
        public ActiveCallPeerInfo OriginatationPeer { get; set; }

        /// <summary>
        /// Destination peer
        /// </summary>
        public ActiveCallPeerInfo DestinationPeer { get; set; }

        /// <summary>
        /// Called party
        /// </summary>
        public ActiveCallPeerInfo CalledPeer { get; set; }

        /// <summary>
        /// Current status of the call
        /// </summary>
        public ActiveCallState CallStatus { get; set; }
        
        /// <summary>
        /// Call start time in UTC
        /// </summary>
        public DateTime Start
        {
            get
            {
                // StartFileTimeUtc is read as a Windows FILETIME. Zero maps to 1601-01-01 UTC, and
                // a negative value throws ArgumentOutOfRangeException. The kind is forced to Utc.
                return new DateTime(DateTime.FromFileTimeUtc(StartFileTimeUtc).Ticks, DateTimeKind.Utc);
            }
        }

        /// <summary>
        /// Call duration
        /// </summary>
        public TimeSpan Duration
        {
            get
            {
                // Measured against the current clock, so each read returns a larger value. A start
                // time in the future gives a negative span.
                TimeSpan baseDuration = DateTime.UtcNow.Subtract(this.Start);
                // Fractions of a second are dropped. For example, 90.7 seconds becomes 00:01:30.
                return new TimeSpan(baseDuration.Days, baseDuration.Hours, baseDuration.Minutes, baseDuration.Seconds);
            }
        }

        /// <summary>
        /// FILETIME call start time in UTC
        /// </summary>
        public Int64 StartFileTimeUtc { get; set; }

        /// <summary>
        /// Total duration in milliseconds
        /// </summary>
        public Int64 DurationTotalMilliseconds
        {
            get
            {
                // Because Duration is whole seconds, this is always a multiple of 1000, for
                // example 90000 for 90.7 seconds.
                return (Int64)this.Duration.TotalMilliseconds;
            }
        }
    }
}
