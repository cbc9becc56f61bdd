/*
 * Summarises a user's device for listing: its identity, pin, deployed and recommended firmware,
 * pending action, the owner's name and number, and optional key modules.
 */
using IpPbx.Cloud.Configuration.Model.DataAnnotations;

namespace IpPbx.Cloud.Configuration.Model
{
    // View   [dls].[DlsDeviceInfo]
    // Function returning this entity :[dls].[UFN_GetUserDeviceInfoByTenantID]
    public class DlsDeviceInfo
    {
        public string MacAddress { get; set; }
        public int UserID { get; set; }
        public int TenantID { get; set; }
        public string TerminalId { get; set; }
        public string SecureModePin { get; set; }
        public string PhoneID { get; set; }
        /// <summary>
        /// The deployed and recommended firmware versions are held side by side on this row.
        /// </summary>
        public string DeployedFirmwareVersion { get; set; }
        public string PhoneName { get; set; }
        public string RecommendedFirmwareVersion { get; set; }
        public bool FirmwareUpdateEnabled { get; set; }
        public DlsDeviceAction ActionOnNextConnect { get; set; }
        
        public string Name { get; set; }
        public string Number { get; set; }
        
        /// <summary>
        /// The key modules are nullable here, so a missing module is null rather than the enum
        /// default.
        /// </summary>
        public DlsKeyModule? KeyModule1 { get; set; }
        public DlsKeyModule? KeyModule2 { get; set; }
    }
}
