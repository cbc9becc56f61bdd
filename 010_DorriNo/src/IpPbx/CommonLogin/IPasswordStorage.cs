/*
 * A COM interface to the stored login credentials, used to look up the saved password for the
 * current server and user.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace IpPbx.CommonLogin
{
	[TypeIdentifier]
	[Guid("F8E55527-4C00-11D3-80BC-00105A653379")]
	[ComImport]
	public interface IPasswordStorage
	{
		/// <summary>
		/// The server and user names are passed by reference. A nonzero pbPasswordAvailable means
		/// that pbstrPassword holds the password. CdsRestApiAccess calls this with flags 0 and an
		/// empty caption and message.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1)]
		void QueryPassword([In] uint dwDialogFlags, [In][MarshalAs(UnmanagedType.BStr)] string bstrCaption, [In][MarshalAs(UnmanagedType.BStr)] string bstrMessage, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pbstrServerName, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pbstrUserName, out int pbPasswordAvailable, [MarshalAs(UnmanagedType.BStr)] out string pbstrPassword, out int pbSavePassword, out int piRetVal);
	}
}
