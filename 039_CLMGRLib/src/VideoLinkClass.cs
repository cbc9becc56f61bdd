/*
 * Exposes a native video link object with two methods that take a session object through IDispatch
 * and an event source for IVideoLinkEvents.
 */
namespace CLMGRLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComSourceInterfaces lets managed code attach handlers through IVideoLinkEvents_Event. The
    /// runtime connects to the native event source when the first handler is added.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("CLMGRLib.IVideoLinkEvents\0\0"), Guid("F8E555F1-4C00-11D3-80BC-00105A653379"), ComImport]
    public class VideoLinkClass : IVideoLink, VideoLink, IVideoLinkEvents_Event
    {
        /// <summary>
        /// pVal is marshaled as IDispatch, so any COM-visible object can be passed. DispIds 3 and 4
        /// fix the ids that late-bound callers use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        public virtual extern void DestroyOutgoingVideoSession([In, MarshalAs(UnmanagedType.IDispatch)] object pVal);
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void DestroyIncomingVideoSession([In, MarshalAs(UnmanagedType.IDispatch)] object pVal);
    }
}
