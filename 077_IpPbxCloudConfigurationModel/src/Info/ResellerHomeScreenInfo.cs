/*
 * Holds a reseller's name, e-mail and counts of trunks, tenants and users; the derived provider
 * type adds a reseller count.
 */
namespace IpPbx.Cloud.Configuration.Model.Info
{
    public class ResellerHomeScreenInfo
    {
        public string Name { get; set; }
        public string EMail { get; set; }
        public int TrunksCount { get; set; }
        public int TenantsCount { get; set; }
        public int UsersCount { get; set; }
    }

    public class ProviderHomeScreenInfo : ResellerHomeScreenInfo
    {
        public int ResellerCount { get; set; }
    }
}
