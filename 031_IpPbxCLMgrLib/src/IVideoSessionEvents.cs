/*
 * Dispatch-only COM event interface for video session results, delivering a VIDEORESULT for each
 * start acknowledgement, stop acknowledgement or stop notice.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible), Guid("F8E555ED-4C00-11D3-80BC-00105A653379"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IVideoSessionEvents
    {
        /// <summary>
        /// The ComAliasName keeps the type library's VIDEORESULT name for the enum argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        void OnStartVideoAck([In, ComAliasName("IpPbx.CLMgrLib.VIDEORESULT")] VIDEORESULT videores);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        void OnStopVideoAck([In, ComAliasName("IpPbx.CLMgrLib.VIDEORESULT")] VIDEORESULT videores);
        /// <summary>
        /// Has its own DispId, separate from OnStopVideoAck.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
        void OnStoppedVideo([In, ComAliasName("IpPbx.CLMgrLib.VIDEORESULT")] VIDEORESULT videores);
    }
}
