using System.ComponentModel.DataAnnotations;


namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    /// Base type for tenant-name tables.
    /// </summary>
    public class TenantName
    {
        /// <summary>
        /// Gets or sets the ID of tenant.
        /// </summary>
        [Required]
        public int TenantId { get; set; }

        /// <summary>
        /// Gets or sets the ID of reseller owning this tenant.
        /// </summary>
        [Required]
        public int ResellerId { get; set; }

        /// <summary>
        /// Gets or sets the name of the tenant.
        /// </summary>
        [Required]
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the tenant domain name, e.g. partner.example. 
        /// </summary>
        [Required]
        public string DomainName { get; set; }

        /// <summary>
        /// Gets or sets the tenant Enabled state as <c>bool</c>. 
        /// </summary>
        [Required]
        public bool Enabled { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether a tenant is a system tenant. 
        /// </summary>
        [Required]
        public bool SystemTenant { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether a tenant is a reseller tenant. 
        /// </summary>
        [Required]
        public bool ResellerTenant { get; set; }
    }
}
