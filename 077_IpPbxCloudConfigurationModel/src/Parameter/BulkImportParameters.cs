/*
 * Request for a bulk import, giving the tenant id, the ImportMode and the Guid of the import file.
 */
using System;
namespace IpPbx.Cloud.Configuration.Model.Parameter
{
    public class BulkImportParameters
    {
        public int TenantId { get; set; }
        public ImportMode ImportMode { get; set; }
        public Guid ImportFileId { get; set; }
    }
}
