/*
 * Key module fitted to a DLS device, where None is the default value.
 */
namespace IpPbx.Cloud.Configuration.Model
{
    public enum DlsKeyModule
    {
        None,
        Slk,
        Km15
    }
}
