/*
 * Outcomes of a migration run, covering the validation and import phases, with Failed as the
 * default.
 */
namespace IpPbx.Cloud.Configuration.Model.Info
{
    public enum MigrationResult
    {
        Failed,
        ValidationSucceeded,
        ValidationFailed,
        ImportSucceddedWithoutErrors,
        ImportSucceedWithErrors,
        ImportFailed
    }
}
