/*
 * Request to start a migration, giving the tenant id, the MigrationMode and the Guid of the
 * migration file.
 */
using System;
namespace IpPbx.Cloud.Configuration.Model.Parameter
{
    public class StartMigrationParameters
    {
        public int TenantId { get; set; }
        public MigrationMode MigrationMode { get; set; }
        public Guid MigrationFileId { get; set; }
    }
}
