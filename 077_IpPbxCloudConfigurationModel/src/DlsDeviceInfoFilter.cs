/*
 * Selects which field a DLS device info search matches: Name, Number or MacAddress.
 */
namespace IpPbx.Cloud.Configuration.Model
{
    public enum DlsDeviceInfoFilter
    {
        Name,
        Number,
        MacAddress
    }
}
