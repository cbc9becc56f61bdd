/*
 * Links a tenant to a feature profile, with optional minimum and maximum user counts and a flag
 * for the tenant's default profile.
 */
namespace IpPbx.Cloud.Configuration.Model
{
    public class FeatureProfileAssignment
    {
        public int Id { get; set; }
        public int TenantID { get; set; }
        public int FeatureProfileID { get; set; }
        public int? MaxUsers { get; set; }
        public int? MinUsers { get; set; }
        public bool IsTenantDefaultProfile { get; set; }
    }
}
