/*
 * Holds six BSTR strings and one int flag in a sequential layout with 4-byte packing. In a 32-bit
 * process the native size is 6 × 4 + 4 = 28 bytes.
 */
namespace CLMGRLib
{
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0000_0001
    {
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sPeerNumber;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sPeerName;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sCalledExtension;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sCalledName;
        /// <summary>
        /// Declared as an int rather than a bool, so the native side sees exactly four bytes in
        /// this slot.
        /// </summary>
        public int m_bCallWasRedirected;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sRedirectedFromNumber;
        [MarshalAs(UnmanagedType.BStr)]
        public string m_sRedirectedFromName;
    }
}
