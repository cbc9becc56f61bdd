namespace IpPbx.CLMgrLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Delegate for the start-video acknowledgement, carrying a VIDEORESULT.
    /// </summary>
    [ComVisible(false)]
    public delegate void IVideoSessionEvents_OnStartVideoAckEventHandler([In, ComAliasName("IpPbx.CLMgrLib.VIDEORESULT")] VIDEORESULT videores);
}
