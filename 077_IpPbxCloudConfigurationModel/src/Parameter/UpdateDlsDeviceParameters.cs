/*
 * Device settings to update: a firmware update switch and two optional key modules, where null
 * means no value was given.
 */
namespace IpPbx.Cloud.Configuration.Model.Parameter
{
    public class UpdateDlsDeviceParameters
    {
        public bool FirmwareUpdateEnabled { get; set; }

        public DlsKeyModule? KeyModule1 { get; set; }

        public DlsKeyModule? KeyModule2 { get; set; }
    }
}
