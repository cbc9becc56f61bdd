/*
 * Flag bits for port bundle kinds, one bit each, so SIP|ISDN equals 0x06.
 */
using System;
namespace IpPbx.Cloud.Configuration.Model.Info
{
    [Flags]
    public enum PortBundleType
    {
        Analog = 0x00000001,
        ISDN = 0x00000002,
        SIP = 0x00000004,
        ENUM = 0x00000008,
        SWLink = 0x00000010,
        SIP_GW = 0x00000020
    }
}
