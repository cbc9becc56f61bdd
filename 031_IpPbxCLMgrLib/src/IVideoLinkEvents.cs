/*
 * Dispatch-only COM event interface for video link notifications, whose methods the COM source
 * calls through IDispatch::Invoke using DispIds 1 to 3.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// InterfaceIsIDispatch means that only DispIds matter to the caller, not the order of these
    /// methods.
    /// </summary>
    [ComImport, Guid("F8E555F0-4C00-11D3-80BC-00105A653379"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible)]
    public interface IVideoLinkEvents
    {
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
        void OnIncomingVideo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        void OnReleaseIncomingVideoSession();
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
        void OnReleaseOutgoingVideoSession();
    }
}
