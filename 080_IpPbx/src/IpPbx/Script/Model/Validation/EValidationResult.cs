/*
 * Validation outcomes numbered from 0 to 3 in rising severity, so a larger value means a worse
 * result.
 */
namespace IpPbx.Script.Model.Validation
{
    public enum EValidationResult
    {
        Succeeded = 0,
        Warning = 1,
        Error = 2,
        Fatal = 3
    }
}
