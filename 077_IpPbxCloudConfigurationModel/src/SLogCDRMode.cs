/*
 * Byte-sized CDR logging modes: off (0), text file (1) or database (2).
 */
namespace IpPbx.Cloud.Configuration.Model
{
    public enum SLogCDRMode : byte
    {
        LogCDRModeOff,
        LogCDRModeTextfile,
        LogCDRModeDatabase
    }
}
