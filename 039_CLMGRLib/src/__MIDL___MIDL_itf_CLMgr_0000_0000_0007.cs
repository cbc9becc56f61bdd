/*
 * Repeats the call fields of __MIDL___MIDL_itf_CLMgr_0000_0000_0006 in the same order, then adds a
 * call id, three int counts and a raw pointer to history items. Because the prefix matches field
 * for field, the first 96 bytes in a 32-bit process have the same offsets as that struct. The
 * added fields bring the size to 96 + 16 + 4 = 116 bytes.
 */
namespace CLMGRLib
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComConversionLoss marks that a field's native type could not be expressed exactly in managed
    /// code, which is why the history pointer is a bare IntPtr.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4), ComConversionLoss]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0000_0007
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sAcknowledgedDialstring;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sPeerNumber;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sPeerName;
        public uint m_dwPeerIpAddress;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sCalledExtension;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sCalledName;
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
        public CLMGRLib.__MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_ConnectionStartTime;
        public CLMGRLib.__MIDL___MIDL_itf_CLMgr_0000_0000_0003 m_ConnectionFinishedTime;
        public uint m_CallId;
        /// <summary>
        /// These counts are plain ints. Nothing in this struct ties them to the memory behind
        /// m_CallHistoryItems, so a reader checks them before walking that memory.
        /// </summary>
        public int m_HistoryItemsArraySize;
        public int m_NumHistoryItems;
        public int m_NumHistoryItemsAvailable;
        /// <summary>
        /// Marshaling copies only the address. Reading the entries needs manual marshaling such as
        /// Marshal.PtrToStructure, and this struct never frees the memory.
        /// </summary>
        [ComConversionLoss]
        public IntPtr m_CallHistoryItems;
    }
}
