namespace IpPbx.CLMgrLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Delegate for the video-stopped event, carrying a VIDEORESULT.
    /// </summary>
    [ComVisible(false)]
    public delegate void IVideoSessionEvents_OnStoppedVideoEventHandler([In, ComAliasName("IpPbx.CLMgrLib.VIDEORESULT")] VIDEORESULT videores);
}
