/*
 * Stores a timestamp as a ushort year followed by five byte fields. With Pack=2 the seven bytes
 * are padded to a size of 8.
 */
namespace CLMGRLib
{
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential, Pack=2)]
    public struct __MIDL___MIDL_itf_CLMgr_0000_0000_0003
    {
        public ushort year;
        public byte month;
        public byte day;
        public byte hour;
        public byte minute;
        public byte second;
    }
}
