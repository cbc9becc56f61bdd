/*
 * Tells whether active call info is put or deleted; Put is the default.
 */
namespace IpPbx.Cloud.Configuration.Model.Info
{
    public enum ActiveCallInfoActionType
    {
        Put,
        Delete
    }
}
