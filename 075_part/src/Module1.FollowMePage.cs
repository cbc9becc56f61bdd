/*
 * Creates a follow-me property page, binds its controls, text fields and check fields to fixed
 * offsets inside the page object, and turns the eight check values into named boolean parameters.
 * dsn is the data-exchange map. dsu reads the check fields that dsn binds, writes each one through
 * the object at offset 220 on Book.Current, and passes the same 1 or 0 to the controls tied to
 * that option. dtk and dtl both run dsu, while dto, dtq and dts all run dst. dtv stops a pending
 * timer before calling enp.
 */
using ATL;
using IpPbxScriptHandling;
using IpPbx.Script.Model.Validation;

internal partial class Module1
{
	/// <summary>
	/// Allocates 2460 bytes, which end right after the last check field at offset 2456, and runs
	/// dsk on them. flag turns true on both branches once the try body finishes, so the finally
	/// block reaches ___CxxCallUnwindDelDtor, with brp and the half-built block, only when dsk
	/// throws. A null allocation returns null.
	/// </summary>
	internal static unsafe CObject* dsh()
	{
		CFollowMePage* pPage = (CFollowMePage*)@new(2460u);
		bool flag = false;
		CFollowMePage* result;
		try
		{
			if (pPage != null)
			{
				result = dsk(pPage);
				flag = true;
			}
			else
			{
				result = null;
				flag = true;
			}
		}
		finally
		{
			if (!flag)
			{
				___CxxCallUnwindDelDtor((delegate*<void*, void>)(&brp), (void*)pPage);
			}
		}
		return (CObject*)result;
	}

	internal static unsafe CRuntimeClass* dsi()
	{
		return efx();
	}

	internal static unsafe void dsn(CFollowMePage* pThis, CDataExchange* pDX)
	{
		// Control members sit 116 bytes apart, from 224 to 1268 and from 1500 to 2312. The four
		// text fields at 188–200 and the eight int check fields at 2428–2456 take 4 bytes each.
		DDX_Control(pDX, 1952, (CWnd*)((byte*)pThis + 224L));
		DDX_Control(pDX, 1942, (CWnd*)((byte*)pThis + 340L));
		DDX_Control(pDX, 1953, (CWnd*)((byte*)pThis + 456L));
		DDX_Control(pDX, 1943, (CWnd*)((byte*)pThis + 572L));
		DDX_Control(pDX, 1951, (CWnd*)((byte*)pThis + 688L));
		DDX_Control(pDX, 1941, (CWnd*)((byte*)pThis + 804L));
		DDX_Control(pDX, 1954, (CWnd*)((byte*)pThis + 920L));
		DDX_Control(pDX, 1944, (CWnd*)((byte*)pThis + 1036L));
		DDX_Control(pDX, 1950, (CWnd*)((byte*)pThis + 1152L));
		DDX_Control(pDX, 1940, (CWnd*)((byte*)pThis + 1268L));
		DDX_Control(pDX, 1620, (CWnd*)((byte*)pThis + 1500L));
		DDX_Control(pDX, 1619, (CWnd*)((byte*)pThis + 1616L));
		DDX_Control(pDX, 1618, (CWnd*)((byte*)pThis + 1732L));
		DDX_Control(pDX, 1617, (CWnd*)((byte*)pThis + 1848L));
		DDX_Control(pDX, 1616, (CWnd*)((byte*)pThis + 1964L));
		DDX_Control(pDX, 1627, (CWnd*)((byte*)pThis + 2080L));
		DDX_Control(pDX, 1626, (CWnd*)((byte*)pThis + 2196L));
		DDX_Control(pDX, 1625, (CWnd*)((byte*)pThis + 2312L));
		DDX_Text(pDX, 1612, (br*)((byte*)pThis + 188L));
		DDX_Text(pDX, 1613, (br*)((byte*)pThis + 192L));
		DDX_Text(pDX, 1614, (br*)((byte*)pThis + 196L));
		DDX_Text(pDX, 1615, (br*)((byte*)pThis + 200L));
		DDX_Check(pDX, 1605, (int*)((byte*)pThis + 2428L));
		DDX_Check(pDX, 1606, (int*)((byte*)pThis + 2432L));
		DDX_Check(pDX, 1607, (int*)((byte*)pThis + 2436L));
		DDX_Check(pDX, 1608, (int*)((byte*)pThis + 2440L));
		DDX_Check(pDX, 1609, (int*)((byte*)pThis + 2444L));
		DDX_Check(pDX, 1610, (int*)((byte*)pThis + 2448L));
		DDX_Check(pDX, 1611, (int*)((byte*)pThis + 2452L));
		DDX_Check(pDX, 1621, (int*)((byte*)pThis + 2456L));
	}

	internal static unsafe AFX_MSGMAP* dso(CFollowMePage* pThis)
	{
		return dsp();
	}

	internal static unsafe void dsu(CFollowMePage* pThis)
	{
		// dsz and efo(pThis, 1) both run before any check field is read.
		dsz(pThis);
		efo((CWnd*)((void*)pThis), 1);
		// b, 220 bytes into the page, is the object that every SetParamValue call below goes
		// through.
		CFollowMePage* b = (CFollowMePage*)((byte*)pThis + 220L);
		// A check field counts as set only when it equals exactly 1, so 0, or 2 from a three-state
		// box, takes the else branch.
		if (*(int*)((byte*)pThis + 2428L) == 1)
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bAccept", true);
			// The six controls that follow bAccept are the ones dsn binds to IDs 1616, 1941, 1942,
			// 1944, 1943 and 1940.
			efp((CWnd*)((byte*)pThis + 1964L), 1);
			efp((CWnd*)((byte*)pThis + 804L), 1);
			efp((CWnd*)((byte*)pThis + 340L), 1);
			efp((CWnd*)((byte*)pThis + 1036L), 1);
			efp((CWnd*)((byte*)pThis + 572L), 1);
			efp((CWnd*)((byte*)pThis + 1268L), 1);
		}
		else
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bAccept", false);
			efp((CWnd*)((byte*)pThis + 1964L), 0);
			efp((CWnd*)((byte*)pThis + 804L), 0);
			efp((CWnd*)((byte*)pThis + 340L), 0);
			efp((CWnd*)((byte*)pThis + 1036L), 0);
			efp((CWnd*)((byte*)pThis + 572L), 0);
			efp((CWnd*)((byte*)pThis + 1268L), 0);
		}
		if (*(int*)((byte*)pThis + 2432L) == 1)
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bDeliver", true);
			// env is given item ID 1612, the ID that dsn binds to the text field at offset 188;
			// the three forward options below pair IDs 1613–1615 the same way.
			efp(env((CWnd*)((void*)pThis), 1612), 1);
		}
		else
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bDeliver", false);
			efp(env((CWnd*)((void*)pThis), 1612), 0);
		}
		if (*(int*)((byte*)pThis + 2436L) == 1)
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bCallFwd1", true);
			efp((CWnd*)((byte*)pThis + 1848L), 1);
			efp(env((CWnd*)((void*)pThis), 1613), 1);
		}
		else
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bCallFwd1", false);
			efp((CWnd*)((byte*)pThis + 1848L), 0);
			efp(env((CWnd*)((void*)pThis), 1613), 0);
		}
		if (*(int*)((byte*)pThis + 2440L) == 1)
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bCallFwd2", true);
			efp((CWnd*)((byte*)pThis + 1732L), 1);
			efp(env((CWnd*)((void*)pThis), 1614), 1);
		}
		else
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bCallFwd2", false);
			efp((CWnd*)((byte*)pThis + 1732L), 0);
			efp(env((CWnd*)((void*)pThis), 1614), 0);
		}
		if (*(int*)((byte*)pThis + 2444L) == 1)
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bCallFwd3", true);
			efp((CWnd*)((byte*)pThis + 1616L), 1);
			efp(env((CWnd*)((void*)pThis), 1615), 1);
		}
		else
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bCallFwd3", false);
			efp((CWnd*)((byte*)pThis + 1616L), 0);
			efp(env((CWnd*)((void*)pThis), 1615), 0);
		}
		if (*(int*)((byte*)pThis + 2448L) == 1)
		{
			// bCallFwdVoice and bActivate only set a parameter, and no control follows them.
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bCallFwdVoice", true);
		}
		else
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bCallFwdVoice", false);
		}
		if (*(int*)((byte*)pThis + 2452L) == 1)
		{
			// bPreFwd drives the six controls bound to IDs 1620, 1951, 1952, 1954, 1953 and 1950.
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bPreFwd", true);
			efp((CWnd*)((byte*)pThis + 1500L), 1);
			efp((CWnd*)((byte*)pThis + 688L), 1);
			efp((CWnd*)((byte*)pThis + 224L), 1);
			efp((CWnd*)((byte*)pThis + 920L), 1);
			efp((CWnd*)((byte*)pThis + 456L), 1);
			efp((CWnd*)((byte*)pThis + 1152L), 1);
		}
		else
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bPreFwd", false);
			efp((CWnd*)((byte*)pThis + 1500L), 0);
			efp((CWnd*)((byte*)pThis + 688L), 0);
			efp((CWnd*)((byte*)pThis + 224L), 0);
			efp((CWnd*)((byte*)pThis + 920L), 0);
			efp((CWnd*)((byte*)pThis + 456L), 0);
			efp((CWnd*)((byte*)pThis + 1152L), 0);
		}
		if (*(int*)((byte*)pThis + 2456L) == 1)
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bActivate", true);
		}
		else
		{
			dfp((jr*)b).ParamList.SetParamValue(Book.Current, "bActivate", false);
		}
		// dss runs only after all eight parameters have been written.
		dss(pThis);
	}

	internal static unsafe void dtk(CFollowMePage* pThis)
	{
		dsu(pThis);
	}

	internal static unsafe void dtl(CFollowMePage* pThis)
	{
		dsu(pThis);
	}

	internal static unsafe int dtn(CFollowMePage* pThis)
	{
		return efq((CPropertyPage*)((void*)pThis));
	}

	internal static unsafe void dto(CFollowMePage* pThis)
	{
		dst(pThis);
	}

	internal static unsafe void dtq(CFollowMePage* pThis)
	{
		dst(pThis);
	}

	internal static unsafe void dts(CFollowMePage* pThis)
	{
		dst(pThis);
	}

	internal static unsafe void dtv(CFollowMePage* pThis)
	{
		// Offset 204 holds a timer ID, and zero means there is nothing to kill. KillTimer gets the
		// int at offset 32 as the window handle. The ID is zeroed afterwards, so a repeat call
		// skips KillTimer and goes straight to enp.
		uint num = unchecked((uint)(*(int*)((byte*)pThis + 204L)));
		if (num != 0u)
		{
			KillTimer(*(int*)((byte*)pThis + 32L), num);
			*(int*)((byte*)pThis + 204L) = 0;
		}
		enp((CWnd*)((void*)pThis));
	}
}
