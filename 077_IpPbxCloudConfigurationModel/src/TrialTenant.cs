/*
 * Holds a tenant's ID, owning reseller, name and domain together with its reseller-tenant,
 * system-tenant and trial flags, with no validation logic.
 */
using System.ComponentModel.DataAnnotations;

namespace IpPbx.Cloud.Configuration.Model
{
    public class TrialTenant
    {
        public int TenantID { get; set; }

        public int ResellerID { get; set; }

        public string Name { get; set; }

        public string DomainName { get; set; }

        public bool ResellerTenant { get; set; }

        public bool SystemTenant { get; set; }

        public bool IsTrialTenant { get; set; }
    }
}
