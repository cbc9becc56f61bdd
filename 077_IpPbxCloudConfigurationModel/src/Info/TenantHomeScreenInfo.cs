/*
 * Holds a tenant's name with its counts of trunks, conferences and users.
 */
namespace IpPbx.Cloud.Configuration.Model.Info
{
    public class TenantHomeScreenInfo
    {
        public string Name { get; set; }

        public int TrunksCount { get; set; }

        public int ConferenceCount { get; set; }

        public int UsersCount { get; set; }
    }
}
