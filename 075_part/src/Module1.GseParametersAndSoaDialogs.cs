/*
 * Holds the data-exchange maps and handlers of three dialogs, plus GCHandle holders that let
 * native structs keep a managed Params object or a List<ScriptVariableDeclaration>. In the
 * GSE-parameters dialog, a plain notify, a notify carrying the Enter key, Enter pressed while the
 * control at offset 200 has focus, and dpl all lead to dph. The SOA-addition dialog hands eqc one
 * of three codes. The in-use dialog stores a resource ID and a string-array pointer.
 */
using ATL;
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.Components.Parameters;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Security;

internal partial class Module1
{
	internal static unsafe void doz(CSetGSEParametersDlg* pThis, CDataExchange* pDX)
	{
		DDX_Control(pDX, 7043, (CWnd*)((byte*)pThis + 200L));
	}

	internal static unsafe AFX_MSGMAP* dpa(CSetGSEParametersDlg* pThis)
	{
		return dpb();
	}

	internal static unsafe void dpg(CSetGSEParametersDlg* pThis, tagNMHDR* pNMHDR, int* pResult)
	{
		dph(pThis);
		*pResult = 0;
	}

	internal static unsafe void dpi(CSetGSEParametersDlg* pThis, tagNMHDR* pNMHDR, int* pResult)
	{
		// The ushort read here sits after the three 4-byte header fields. 13 is VK_RETURN, so only
		// Enter reaches dph, and pResult is 0 either way.
		if (*(ushort*)((byte*)pNMHDR + 12L) == 13)
		{
			dph(pThis);
		}
		*pResult = 0;
	}

	internal static unsafe int dpj(CSetGSEParametersDlg* pThis, tagMSG* pMsg)
	{
		// In tagMSG, offset 4 is the message and offset 8 is wParam; 256 is WM_KEYDOWN and 13 is
		// VK_RETURN. Returning 1 swallows Enter while the control at offset 200 has focus, and
		// every other message goes to eph.
		if (*(int*)((byte*)pMsg + 4L) == 256 && *(int*)((byte*)pMsg + 8L) == 13 && (long)ens(GetFocus()) == (long)((byte*)pThis + 200L))
		{
			dph(pThis);
			return 1;
		}
		return eph((CDialog*)((void*)pThis), pMsg);
	}

	internal static unsafe void dpl(CSetGSEParametersDlg* pThis)
	{
		dph(pThis);
	}

	internal static unsafe int dpm(CSetGSEParametersDlg* pThis, uint wParam, int lParam)
	{
		eqz((CWnd*)((void*)pThis), (CCmdTarget*)((void*)pThis), 0);
		return 0;
	}

	[SecuritySafeCritical]
	[DebuggerStepThrough]
	internal static unsafe jz* dpp(jz* pThis)
	{
		// The handle starts with a null target, and its value is stored as an int in the first
		// four bytes. dpr then sets the target, dps reads it back and dpq frees it.
		IntPtr intPtr = (IntPtr)GCHandle.Alloc(null);
		*(int*)pThis = (int)intPtr.ToPointer();
		return pThis;
	}

	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe void dpq(jz* pThis)
	{
		// dpq zeroes the slot after freeing the handle, so it pairs with exactly one dpp. Casting
		// a zero IntPtr to GCHandle throws InvalidOperationException.
		IntPtr intPtr = new IntPtr(*(int*)pThis);
		GCHandle gCHandle = (GCHandle)intPtr;
		gCHandle.Free();
		*(int*)pThis = 0;
	}

	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe jz* dpr(jz* pThis, Params t)
	{
		IntPtr intPtr = new IntPtr(*(int*)pThis);
		GCHandle gCHandle = (GCHandle)intPtr;
		gCHandle.Target = t;
		return pThis;
	}

	[SecuritySafeCritical]
	internal static unsafe Params dps(jz* pThis)
	{
		IntPtr intPtr = new IntPtr(*(int*)pThis);
		GCHandle gCHandle = (GCHandle)intPtr;
		return (Params)gCHandle.Target;
	}

	[SecuritySafeCritical]
	[DebuggerStepThrough]
	internal static unsafe ka* dpt(ka* pThis)
	{
		// dpt–dpw use the same handle scheme as dpp–dps, but hold a
		// List<ScriptVariableDeclaration>.
		IntPtr intPtr = (IntPtr)GCHandle.Alloc(null);
		*(int*)pThis = (int)intPtr.ToPointer();
		return pThis;
	}

	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe void dpu(ka* pThis)
	{
		IntPtr intPtr = new IntPtr(*(int*)pThis);
		GCHandle gCHandle = (GCHandle)intPtr;
		gCHandle.Free();
		*(int*)pThis = 0;
	}

	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe ka* dpv(ka* pThis, List<ScriptVariableDeclaration> t)
	{
		IntPtr intPtr = new IntPtr(*(int*)pThis);
		GCHandle gCHandle = (GCHandle)intPtr;
		gCHandle.Target = t;
		return pThis;
	}

	[SecuritySafeCritical]
	internal static unsafe List<ScriptVariableDeclaration> dpw(ka* pThis)
	{
		IntPtr intPtr = new IntPtr(*(int*)pThis);
		GCHandle gCHandle = (GCHandle)intPtr;
		return (List<ScriptVariableDeclaration>)gCHandle.Target;
	}

	internal static unsafe void dpz(CSOAAdditionDlg* pThis, CDataExchange* pDX)
	{
		DDX_Control(pDX, 1016, (CWnd*)((byte*)pThis + 152L));
		DDX_Control(pDX, 1014, (CWnd*)((byte*)pThis + 268L));
		DDX_Control(pDX, 1015, (CWnd*)((byte*)pThis + 384L));
	}

	internal static unsafe AFX_MSGMAP* dqa(CSOAAdditionDlg* pThis)
	{
		return dqb();
	}

	internal static unsafe void dqc(CSOAAdditionDlg* pThis)
	{
		// dqc, dqd and dqf each give eqc a different code: 100, 101 and 102.
		eqc((CDialog*)((void*)pThis), 100);
	}

	internal static unsafe void dqd(CSOAAdditionDlg* pThis)
	{
		eqc((CDialog*)((void*)pThis), 101);
	}

	internal static unsafe int dqe(CSOAAdditionDlg* pThis)
	{
		efs((CDialog*)((void*)pThis));
		// Always returns 1 after efs.
		return (int)((byte)(true ? 1u : 0u));
	}

	internal static unsafe void dqf(CSOAAdditionDlg* pThis)
	{
		eqc((CDialog*)((void*)pThis), 102);
	}

	internal static unsafe void dqj(CSOAInUseDlg* pThis, CDataExchange* pDX)
	{
		DDX_Control(pDX, 1039, (CWnd*)((byte*)pThis + 160L));
		DDX_Text(pDX, 7001, (br*)((byte*)pThis + 276L));
	}

	internal static unsafe AFX_MSGMAP* dqk(CSOAInUseDlg* pThis)
	{
		return dql();
	}

	/// <summary>
	/// Both values are stored as ints. The array is kept by pointer, so the caller's CStringArray
	/// must stay alive for as long as the dialog reads it.
	/// </summary>
	internal static unsafe void dqm(CSOAInUseDlg* pThis, uint uiResourceID, CStringArray* pszaList)
	{
		*(int*)((byte*)pThis + 152L) = (int)uiResourceID;
		*(int*)((byte*)pThis + 156L) = (int)pszaList;
	}
}
