/*
 * A COM interface for the client line manager that exposes read-only getters for the current
 * server, the current user and the authentication mode. CdsRestApiAccess casts an object created
 * from a ProgID to this interface, reads the three values and then releases the object. An
 * authentication mode of 1 selects password login, and any other mode uses default Windows
 * credentials.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace IpPbx.CLMgrLib
{
	[TypeIdentifier]
	[Guid("F8E5536B-4C00-11D3-80BC-00105A653379")]
	[ComImport]
	public interface IClientLineMgrDisp
	{
		[DispId(46)]
		string DispGetCurrentServer
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(46)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(47)]
		string DispGetCurrentUser
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(47)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(181)]
		int DispGetCurrentAuthMode
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(181)]
			get;
		}
	}
}
