namespace IpPbx.CLMgrLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Delegate for the stop-video acknowledgement, carrying a VIDEORESULT.
    /// </summary>
    [ComVisible(false)]
    public delegate void IVideoSessionEvents_OnStopVideoAckEventHandler([In, ComAliasName("IpPbx.CLMgrLib.VIDEORESULT")] VIDEORESULT videores);
}
