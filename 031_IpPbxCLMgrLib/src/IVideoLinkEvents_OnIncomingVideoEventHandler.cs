namespace IpPbx.CLMgrLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Parameterless delegate for the incoming-video event of a video link.
    /// </summary>
    [ComVisible(false)]
    public delegate void IVideoLinkEvents_OnIncomingVideoEventHandler();
}
