/*
 * Holds a trunk's ID, its trunk group, owning tenant and location, its name and its port bundle
 * type.
 */
namespace IpPbx.Cloud.Configuration.Model.Info
{
    public class TrunkInfo
    {
        public int TrunkGroupId { get; set; }
        public int TrunkId { get; set; }
        public int TenantId { get; set; }
        public int LocationId { get; set; }
        public string Name { get; set; }
        public PortBundleType TrunkType { get; set; }
    }
}
