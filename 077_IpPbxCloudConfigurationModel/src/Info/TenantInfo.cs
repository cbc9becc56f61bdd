using System;
using System.ComponentModel.DataAnnotations;
using System.Linq;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    /// Base type for tenant override
    /// </summary>
    public class TenantInfo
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
        /// Gets or sets the client ID 
        /// </summary>
        [Required]
        public string ClientID { get; set; }

        /// <summary>
        /// Gets or sets the tenant domain name, e.g. partner.example. 
        /// </summary>
        [Required]
        public string TenantDomain { get; set; }

        /// <summary>
        /// Gets or sets the App Uri ID. 
        /// </summary>
        [Required]
        public string AppUriId { get; set; }

        /// <summary>
        /// A flag indicating whether this tenant is Waad user or not.
        /// </summary>
        [Required]
        public bool IsWaadUser { get; set; }
        
        /// <summary>
        /// Gets or sets the value indicating the OEM this telco comes from (for O365/Azure)
        /// </summary>
        [Required]
        public string OemId { get; set; }
        
        /// <summary>
        /// Gets or sets the value indicating the edition of the plan sold to this user
        /// </summary>
        [Required]
        public string Edition { get; set; }
    }
}
