using System;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    /// Represents a syncronization action regarding an active call
    /// </summary>
    public class ActiveCallInfoAction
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
        /// Sync action type
        /// </summary>
        public ActiveCallInfoActionType Type { get; set; }

        /// <summary>
        /// Call info (only applicable to POST (creation) and PUT (update) actions)
        /// </summary>
        public ActiveCallInfo Info { get; set; }
    }
}
