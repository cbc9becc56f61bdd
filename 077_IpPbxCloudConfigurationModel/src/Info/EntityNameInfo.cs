using System;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    /// Represents multiple entity ID to name mapping.
    /// </summary>
    public class EntityNameInfo
    {
        /// <summary>
        /// Entity type
        /// </summary>
        public EntityType EntityType { get; set; }
        
        /// <summary>
        /// Tenant ID
        /// </summary>
        public Int32 TenantId { get; set; }

        /// <summary>
        /// Entity ID
        /// </summary>
        public Int32 Id { get; set; }
        
        /// <summary>
        /// Entity name
        /// </summary>
        public string Name { get; set; }
    }
}
