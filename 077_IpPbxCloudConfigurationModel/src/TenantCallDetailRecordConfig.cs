namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    ///     This class is used to get and set CDR confinguration values
    /// </summary>
    public class TenantCallDetailRecordConfig
    {
        public int TenantID { get; set; }
        /// <summary>
        /// Stored as a byte, so the digit count is limited to 0–255.
        /// </summary>
        public byte HiddenCDRNumberDigits {get; set;}
        public SLogCDRMode LogCDRMode { get; set; }
    }
}
