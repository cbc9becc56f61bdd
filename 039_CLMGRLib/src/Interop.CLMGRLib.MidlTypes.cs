/*
 * Declares interop types for a three-state callback status enum and a packed date-time struct
 * whose year is 16-bit and whose other parts are single bytes.
 */
namespace CLMGRLib {
    
    
    public enum __MIDL___MIDL_itf_CLMgr_0002_0180_0002 : int {
        
        SPCBSNoCallback = 0,
        
        SPCBSCallbackRequested = 1,
        
        SPCBSCallbackCompleted = 2,
    }
    
    /// <summary>
    /// Pack=2 with a ushort and five bytes gives seven bytes of fields, padded to a size of eight.
    /// </summary>
    [System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential, Pack=2)]
    public struct __MIDL___MIDL_itf_CLMgr_0002_0180_0012 {
        
        public ushort year;
        
        public byte month;
        
        public byte day;
        
        public byte hour;
        
        public byte minute;
        
        public byte second;
    }
}
