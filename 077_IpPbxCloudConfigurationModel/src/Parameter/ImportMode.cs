/*
 * Bulk import modes; unlike MigrationMode, this enum has no ImportWithErrors option.
 */
namespace IpPbx.Cloud.Configuration.Model.Parameter
{
    public enum ImportMode
    {
        Validate,
        ImportWithNoErrors
    }
}
