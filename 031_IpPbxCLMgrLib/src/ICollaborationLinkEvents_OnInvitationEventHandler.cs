/*
 * Delegate for an invitation event that receives three COM BSTR strings: a tool name, a version
 * and the invitation.
 */
namespace IpPbx.CLMgrLib
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ICollaborationLinkEvents_OnInvitationEventHandler([In, MarshalAs(UnmanagedType.BStr)] string bstrTool, [In, MarshalAs(UnmanagedType.BStr)] string bstrVersion, [In, MarshalAs(UnmanagedType.BStr)] string bstrInvitation);
}
