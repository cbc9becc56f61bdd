/*
 * Imported dual COM interface that starts, stops, suspends and resumes video on a session, with
 * outcomes reported through a separate event interface.
 */
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("F8E555EC-4C00-11D3-80BC-00105A653379")]
    public interface IVideoSession
    {
        /// <summary>
        /// DispIds start at 2 here, so late-bound callers must use these exact numbers.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
        void StartVideo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        void StopVideo();
        /// <summary>
        /// SuspendVideo and ResumeVideo are separate calls from StopVideo and StartVideo.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
        void SuspendVideo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        void ResumeVideo();
    }
}
