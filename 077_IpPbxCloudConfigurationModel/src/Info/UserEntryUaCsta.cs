/*
 * Carries a user's tenant, id, principal name, name, lock flag, login Guid and assigned feature
 * profile id.
 */
using System;

namespace IpPbx.Cloud.Configuration.Model.Info
{
    public class UserEntryUaCsta
    {
        public int TenantID { get; set; }
        public int UserID { get; set; }
        public string UniquePrincipalName { get; set; }
        public string Name { get; set; }
        public bool Locked { get; set; }
        public Guid LoginId { get; set; }
        public int FeatureProfileID { get; set; }

    }
}
