/*
 * Migration modes; ImportWithErrors carries on past errors, and Validate is the default.
 */
namespace IpPbx.Cloud.Configuration.Model.Parameter
{
    public enum MigrationMode
    {
        Validate,
        ImportWithNoErrors,
        ImportWithErrors,
    }
}
