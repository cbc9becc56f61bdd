/*
 * States of an active call; the default value is Connecting, not Unknown.
 */
namespace IpPbx.Cloud.Configuration.Model.Info
{
    public enum ActiveCallState
    {
        Connecting,
        Connected,
        OnHold,
        Transferred,
        Unknown
    }
}
