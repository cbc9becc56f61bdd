/*
 * Creates a busy-redirection property page and binds two controls, a check box and a radio group.
 * duy stores the global-data pointer at offset 172, dvf calls efq only after dve succeeds, and dvh
 * hands the combo at offset 180 to dvg.
 */
using ATL;

internal partial class Module1
{
	internal static unsafe CObject* dup()
	{
		// The 420 bytes end right after the radio index at offset 416. A throw in dus sends pPage
		// to ___CxxCallUnwindDelDtor, and a null allocation returns null.
		CStdBusyRedirectionPage* pPage = (CStdBusyRedirectionPage*)@new(420u);
		bool flag = false;
		CStdBusyRedirectionPage* result;
		try
		{
			if (pPage != null)
			{
				result = dus(pPage);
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

	internal static unsafe CRuntimeClass* duq()
	{
		return efx();
	}

	internal static unsafe void duv(CStdBusyRedirectionPage* pThis, CDataExchange* pDX)
	{
		DDX_Control(pDX, 6010, (CWnd*)((byte*)pThis + 180L));
		DDX_Control(pDX, 6011, (CWnd*)((byte*)pThis + 296L));
		DDX_Check(pDX, 6007, (int*)((byte*)pThis + 412L));
		DDX_Radio(pDX, 6008, (int*)((byte*)pThis + 416L));
	}

	internal static unsafe AFX_MSGMAP* duw(CStdBusyRedirectionPage* pThis)
	{
		return dux();
	}

	internal static unsafe void duy(CStdBusyRedirectionPage* pThis, GlobalDataCtx* pGlobalData)
	{
		*(int*)((byte*)pThis + 172L) = (int)pGlobalData;
	}

	internal static unsafe int dvf(CStdBusyRedirectionPage* pThis)
	{
		// A zero from dve stops here with 0, so efq is never reached.
		if (dve(pThis) == 0)
		{
			return 0;
		}
		return efq((CPropertyPage*)((void*)pThis));
	}

	internal static unsafe void dvh(CStdBusyRedirectionPage* pThis)
	{
		dvg(pThis, (CComboBox*)((byte*)pThis + 180L));
	}
}
