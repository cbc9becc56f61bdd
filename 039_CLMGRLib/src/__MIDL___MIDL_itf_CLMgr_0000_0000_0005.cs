/*
 * Records one entry: its kind, an 8-byte embedded timestamp, an int reason and two BSTR strings.
 * In a 32-bit process with Pack=4 the offsets are 0, 4, 12, 16 and 20, giving 24 bytes.
 */
namespace CLMGRLib
{
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0000_0005
    {
        public CLMGRLib.__MIDL___MIDL_itf_CLMgr_0000_0000_0004 m_HistoryItemType;
        public CLMGRLib.__MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_Timestamp;
        public int m_DiscReason;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_PeersNumber;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_PeersName;
    }
}
