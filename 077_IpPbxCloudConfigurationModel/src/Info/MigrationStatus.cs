/*
 * Progress of a migration, from Started through Running to Ended.
 */
namespace IpPbx.Cloud.Configuration.Model.Info
{
    public enum MigrationStatus
    {
        Started,
        Running,
        Ended
    }
}
