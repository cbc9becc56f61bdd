/*
 * Wraps a native video session with four control calls and an event source. The calls take no
 * arguments and return nothing, so each one reports only success or an exception.
 */
namespace CLMGRLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Handlers attach through IVideoSessionEvents_Event, and the runtime hooks up the native
    /// IVideoSessionEvents source when the first handler is added.
    /// </summary>
    [Guid("F8E555EE-4C00-11D3-80BC-00105A653379"), ComImport, ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("CLMGRLib.IVideoSessionEvents\0\0")]
    public class VideoSessionClass : IVideoSession, VideoSession, IVideoSessionEvents_Event
    {
        /// <summary>
        /// DispIds 2 to 5 are fixed for late binding. The class keeps no state, so any rule about
        /// which call may follow which is enforced by the native object, if anywhere.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        public virtual extern void StartVideo();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        public virtual extern void StopVideo();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
        public virtual extern void SuspendVideo();
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ResumeVideo();
    }
}
