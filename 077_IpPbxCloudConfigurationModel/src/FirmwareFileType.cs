/*
 * Kinds of firmware file, with Unify_Sip_Firmware as the default value (0).
 */
namespace IpPbx.Cloud.Configuration.Model
{
    public enum FirmwareFileType
    {
        Unify_Sip_Firmware,
        Unify_Logo,
        CloudConnectorBox_Firmware
    }
}
