namespace IpPbx.CLMgrLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Parameterless delegate for the event releasing an incoming video session.
    /// </summary>
    [ComVisible(false)]
    public delegate void IVideoLinkEvents_OnReleaseIncomingVideoSessionEventHandler();
}
