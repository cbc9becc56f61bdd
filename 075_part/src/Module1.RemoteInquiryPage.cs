/*
 * Creates and binds a remote-inquiry property page with two controls, a radio group that starts at
 * ID 2009 and a check box. duf stores the global-data and history-list pointers and the action,
 * and dun passes its flags to the radio items.
 */
using ATL;
using IpPbx.Script.Model.Components;

internal partial class Module1
{
	internal static unsafe CObject* dtw()
	{
		// Uses the same allocate-then-construct pattern as dsh, with 432 bytes and dtz. A throw in
		// dtz sends pPage to ___CxxCallUnwindDelDtor.
		CRemoteInquiryPage* pPage = (CRemoteInquiryPage*)@new(432u);
		bool flag = false;
		CRemoteInquiryPage* result;
		try
		{
			if (pPage != null)
			{
				result = dtz(pPage);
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

	internal static unsafe CRuntimeClass* dtx()
	{
		return efx();
	}

	internal static unsafe void duc(CRemoteInquiryPage* pThis, CDataExchange* pDX)
	{
		DDX_Control(pDX, 7011, (CWnd*)((byte*)pThis + 188L));
		DDX_Control(pDX, 7010, (CWnd*)((byte*)pThis + 304L));
		DDX_Radio(pDX, 2009, (int*)((byte*)pThis + 420L));
		DDX_Check(pDX, 7036, (int*)((byte*)pThis + 424L));
	}

	internal static unsafe AFX_MSGMAP* dud(CRemoteInquiryPage* pThis)
	{
		return due();
	}

	internal static unsafe void duf(CRemoteInquiryPage* pThis, ActionInvocation action, GlobalDataCtx* pGlobalData, CHistoryList* pHL)
	{
		*(int*)((byte*)pThis + 172L) = (int)pGlobalData;
		*(int*)((byte*)pThis + 176L) = (int)pHL;
		dfo((jr*)((byte*)pThis + 184L), action);
	}

	internal static unsafe int dui(CRemoteInquiryPage* pThis)
	{
		// efq runs only when duo returns nonzero; otherwise the method returns 0.
		if (duo(pThis) != 0)
		{
			return efq((CPropertyPage*)((void*)pThis));
		}
		return 0;
	}

	internal static unsafe int dul(CRemoteInquiryPage* pThis)
	{
		duj(pThis);
		return enq((CPropertyPage*)((void*)pThis));
	}

	internal static unsafe void dun(CRemoteInquiryPage* pThis, int bEnableStdRI, int bEnableRINoPIN, int bEnableCustomRI)
	{
		// Item 2009 is the first radio of the group whose index dsn-style DDX_Radio binds at
		// offset 420.
		efp(env((CWnd*)((void*)pThis), 2009), bEnableStdRI);
		efp(env((CWnd*)((void*)pThis), 2010), bEnableCustomRI);
	}
}
