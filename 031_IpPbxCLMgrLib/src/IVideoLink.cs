/*
 * Imported dual COM interface that tears down outgoing or incoming video sessions passed to it as
 * IDispatch objects.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("F8E555EF-4C00-11D3-80BC-00105A653379"), ComImport]
    public interface IVideoLink
    {
        /// <summary>
        /// pVal is the outgoing session object, passed as IDispatch.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
        void DestroyOutgoingVideoSession([In, MarshalAs(UnmanagedType.IDispatch)] object pVal);
        /// <summary>
        /// Incoming counterpart of DestroyOutgoingVideoSession.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        void DestroyIncomingVideoSession([MarshalAs(UnmanagedType.IDispatch), In] object pVal);
    }
}
