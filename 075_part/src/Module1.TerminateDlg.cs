/*
 * Binds four controls of a terminate dialog and stores the global data and the action. drb sets
 * one control from the combo selection, and drc and drd pass 2 and 1 to eqc.
 */
using ATL;
using IpPbx.Script.Model.Components;
using System.Runtime.CompilerServices;

internal partial class Module1
{
	internal static unsafe void dqw(CTerminateDlg* pThis, CDataExchange* pDX)
	{
		DDX_Control(pDX, 1333, (CWnd*)((byte*)pThis + 172L));
		DDX_Control(pDX, 1331, (CWnd*)((byte*)pThis + 288L));
		DDX_Control(pDX, 1332, (CWnd*)((byte*)pThis + 404L));
		DDX_Control(pDX, 1330, (CWnd*)((byte*)pThis + 520L));
	}

	internal static unsafe AFX_MSGMAP* dqx(CTerminateDlg* pThis)
	{
		return dqy();
	}

	internal static unsafe void dra(CTerminateDlg* pThis, ActionInvocation action, GlobalDataCtx* pGlobalData)
	{
		*(int*)((byte*)pThis + 152L) = (int)pGlobalData;
		dfo((jr*)((byte*)pThis + 168L), action);
	}

	internal static unsafe void drb(CTerminateDlg* pThis)
	{
		// Message 327 is CB_GETCURSEL. It is sent to the handle 32 bytes into the combo at offset
		// 172, the same +32 handle offset that dtv reads. A result of -1 means no selection, so
		// the control at 288 gets 0.
		if (SendMessageW(*(int*)((byte*)pThis + 204L), 327u, 0u, 0) == -1)
		{
			efp((CWnd*)((byte*)pThis + 288L), 0);
		}
		else
		{
			efp((CWnd*)((byte*)pThis + 288L), 1);
		}
		efo((CWnd*)((void*)pThis), 0);
	}

	internal static unsafe void drc(CTerminateDlg* pThis)
	{
		eqc((CDialog*)((void*)pThis), 2);
	}

	internal static unsafe void drd(CTerminateDlg* pThis)
	{
		eqc((CDialog*)((void*)pThis), 1);
	}
}
