/*
 * Runs a two-field GSE-parameter dialog, where dialog item 1 is toggled from the value text at
 * offset 156. dot is the shared refresh after init, after reset and in both change handlers.
 */
using ATL;

internal partial class Module1
{
	internal static unsafe void dot(CSetGSEParamDlg* pThis)
	{
		efo((CWnd*)((void*)pThis), 1);
		// Item 1 gets 0 when ebs reports true for the value string at offset 156, and 1 otherwise,
		// after efo(pThis, 1) has run.
		if (ebs((ca*)((byte*)pThis + 156L)))
		{
			efp(env((CWnd*)((void*)pThis), 1), 0);
		}
		else
		{
			efp(env((CWnd*)((void*)pThis), 1), 1);
		}
	}

	internal static unsafe void dol(CSetGSEParamDlg* pThis, CDataExchange* pDX)
	{
		DDX_Text(pDX, 7043, (br*)((byte*)pThis + 152L));
		DDX_Text(pDX, 7046, (br*)((byte*)pThis + 156L));
	}

	internal static unsafe AFX_MSGMAP* dom(CSetGSEParamDlg* pThis)
	{
		return don();
	}

	internal static unsafe void dop(CSetGSEParamDlg* pThis, br* rszValue)
	{
		ech(rszValue, (br*)((byte*)pThis + 156L));
	}

	internal static unsafe int doq(CSetGSEParamDlg* pThis)
	{
		efs((CDialog*)((void*)pThis));
		efo((CWnd*)((void*)pThis), 0);
		dot(pThis);
		return (int)((byte)(true ? 1u : 0u));
	}

	internal static unsafe void dor(CSetGSEParamDlg* pThis)
	{
		efo((CWnd*)((void*)pThis), 1);
		epp((CDialog*)((void*)pThis));
	}

	internal static unsafe void dos(CSetGSEParamDlg* pThis)
	{
		// Copies the string at offset 160 back into the value at 156, then runs efo(pThis, 0) and
		// dot, so item 1 follows the restored value.
		ech((br*)((byte*)pThis + 156L), (br*)((byte*)pThis + 160L));
		efo((CWnd*)((void*)pThis), 0);
		dot(pThis);
	}

	internal static unsafe void dou(CSetGSEParamDlg* pThis)
	{
		dot(pThis);
	}

	internal static unsafe void dov(CSetGSEParamDlg* pThis)
	{
		dot(pThis);
	}
}
