/*
 * Carries the details of one call: BSTR strings, int flags, a uint address, two int counts and two
 * embedded timestamps. With sequential layout and Pack=4, a 32-bit process has 3 strings (12), the
 * address (16), 2 strings (24), six flags (48), 2 strings (56), one flag (60), 3 strings (72) and
 * two ints (80). The timestamps then sit at offsets 80 and 88, for 96 bytes in all.
 */
namespace CLMGRLib
{
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0000_0006
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sAcknowledgedDialstring;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sPeerNumber;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sPeerName;
        /// <summary>
        /// A raw uint, so the marshaler does not change its byte order.
        /// </summary>
        public uint m_dwPeerIpAddress;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sCalledExtension;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sCalledName;
        /// <summary>
        /// These six flags are ints of four bytes each, so they take offsets 24 to 47 in a 32-bit
        /// process.
        /// </summary>
        public int m_bIsDirectCall;
        public int m_bCallWasRedirected;
        public int m_bIsGroupCall;
        public int m_bIsRecording;
        public int m_bIsOutgoing;
        public int m_bIsInternalCall;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sRedirectedFromNumber;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sRedirectedFromName;
        public int m_bIsBlindCallTransferDestination;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sBlindCallTransferSourceNumber;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sBlindCallTransferSourceName;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sChargingDetails;
        public int m_iNuberOfConferenceParticipants;
        public int m_DiscReason;
        /// <summary>
        /// Each timestamp is embedded by value, not by pointer, and adds 8 bytes with 2-byte
        /// alignment.
        /// </summary>
        public CLMGRLib.__MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_ConnectionStartTime;
        public CLMGRLib.__MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_ConnectionFinishedTime;
    }
}
