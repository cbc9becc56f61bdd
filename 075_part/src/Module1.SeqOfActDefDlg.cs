/*
 * Helpers for an action-sequence dialog. They include a GCHandle holder that keeps a
 * WizardActionSequence reachable from native memory, a Delete-key hook on one list box, and the
 * lookup of the selection list behind an "=name" reference. Further switches pass one flag to
 * groups of controls or pick one of three numbers for an action.
 */
using ATL;
using IpPbxScriptHandling;
using IpPbx.Script.Model.Components;
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Security;

internal partial class Module1
{
	[SecuritySafeCritical]
	[DebuggerStepThrough]
	internal static unsafe jw* dod(jw* pThis)
	{
		// dod stores a fresh handle with a null target in the first four bytes, and dof sets the
		// target. dog and doh both read the target back, and doe frees the handle and zeroes the
		// slot.
		IntPtr intPtr = (IntPtr)GCHandle.Alloc(null);
		*(int*)pThis = (int)intPtr.ToPointer();
		return pThis;
	}

	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe void doe(jw* pThis)
	{
		IntPtr intPtr = new IntPtr(*(int*)pThis);
		GCHandle gCHandle = (GCHandle)intPtr;
		gCHandle.Free();
		*(int*)pThis = 0;
	}

	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe jw* dof(jw* pThis, WizardActionSequence t)
	{
		IntPtr intPtr = new IntPtr(*(int*)pThis);
		GCHandle gCHandle = (GCHandle)intPtr;
		gCHandle.Target = t;
		return pThis;
	}

	[SecuritySafeCritical]
	internal static unsafe WizardActionSequence dog(jw* pThis)
	{
		IntPtr intPtr = new IntPtr(*(int*)pThis);
		GCHandle gCHandle = (GCHandle)intPtr;
		return (WizardActionSequence)gCHandle.Target;
	}

	[SecuritySafeCritical]
	internal static unsafe WizardActionSequence doh(jw* pThis)
	{
		IntPtr intPtr = new IntPtr(*(int*)pThis);
		GCHandle gCHandle = (GCHandle)intPtr;
		return (WizardActionSequence)gCHandle.Target;
	}

	internal static unsafe int dnh(CSeqOfActDefDlg* pThis, uint nKey, CListBox* pListBox, uint nIndex)
	{
		// Key code 46 is VK_DELETE. dmr runs only for the list box at offset 536, and eqw is
		// called in every case.
		if ((long)pListBox == unchecked((long)((CSeqOfActDefDlg*)((long)pThis + 536L))) && nKey == unchecked(46u))
		{
			dmr(pThis);
		}
		return eqw((CWnd*)((void*)pThis), nKey, pListBox, nIndex);
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static unsafe bool dnj(CSeqOfActDefDlg* pThis, string name, ref string value)
	{
		value = string.Empty;
		// For "=Foo", the method looks up the function "Foo" and, on a hit, returns true with that
		// function's SelectionListName. A null name, a name without the "=", or an unknown
		// function leaves value empty and returns false.
		if (name != null && name.StartsWith("="))
		{
			FunctionDeclaration functionDeclaration = Book.Current.Functions.FindByName(name.Substring(1));
			if (functionDeclaration != null)
			{
				value = functionDeclaration.SelectionListName;
				return true;
			}
		}
		return false;
	}

	internal static unsafe void dny(CSeqOfActDefDlg* pThis, uint uiState)
	{
		// State 0 passes 1 to both controls at 664 and 780. States 1 and 2 each pass 0 to one of
		// them and leave the other as it was. State 3 passes 0 to both, and any other value
		// changes nothing.
		switch (uiState)
		{
		case 0u:
			efp((CWnd*)((byte*)pThis + 664L), 1);
			efp((CWnd*)((byte*)pThis + 780L), 1);
			break;
		case 1u:
			efp((CWnd*)((byte*)pThis + 664L), 0);
			break;
		case 2u:
			efp((CWnd*)((byte*)pThis + 780L), 0);
			break;
		case 3u:
			efp((CWnd*)((byte*)pThis + 664L), 0);
			efp((CWnd*)((byte*)pThis + 780L), 0);
			break;
		}
	}

	internal static unsafe void dob(CSeqOfActDefDlg* pThis, int bEnable)
	{
		efp((CWnd*)((byte*)pThis + 896L), bEnable);
		efp((CWnd*)((byte*)pThis + 1824L), bEnable);
		efp((CWnd*)((byte*)pThis + 1708L), bEnable);
	}

	internal static unsafe int doc(CSeqOfActDefDlg* pThis, ActionInvocation action)
	{
		int result;
		// The system test comes first, so an action that also passes IsWizardAction still yields
		// 149.
		if (action.IsSystemAction())
		{
			result = 149;
		}
		else
		{
			result = (action.IsWizardAction() ? 147 : 148);
		}
		return result;
	}
}
