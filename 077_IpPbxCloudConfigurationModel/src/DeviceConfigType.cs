/*
 * Chooses how a device is configured: Generic or UnifyDls, with Generic as the default.
 */
namespace IpPbx.Cloud.Configuration.Model
{
    public enum DeviceConfigType
    {
        Generic,
        UnifyDls
    }
}
