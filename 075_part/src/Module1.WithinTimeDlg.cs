/*
 * Edits a date and time range with four date-time pickers, two ignore checks and three controls.
 * dro copies the four strings and both flags back to the caller, and drv passes 0 to the pickers
 * of any part that is ignored. drn runs after each picker notify, on OK and at the end of drv. drw
 * and drx compare two COleDateTime values by status and day count.
 */
using ATL;
using System;
using System.Runtime.InteropServices;

internal partial class Module1
{
	internal static unsafe void dri(CWithinTimeDlg* pThis, CDataExchange* pDX)
	{
		DDX_Control(pDX, 1031, (CWnd*)((byte*)pThis + 168L));
		DDX_Control(pDX, 1029, (CWnd*)((byte*)pThis + 284L));
		DDX_Control(pDX, 1030, (CWnd*)((byte*)pThis + 400L));
		DDX_DateTimeCtrl(pDX, 1038, (COleDateTime*)((byte*)pThis + 516L));
		DDX_DateTimeCtrl(pDX, 1039, (COleDateTime*)((byte*)pThis + 528L));
		DDX_DateTimeCtrl(pDX, 1040, (COleDateTime*)((byte*)pThis + 540L));
		DDX_DateTimeCtrl(pDX, 1037, (COleDateTime*)((byte*)pThis + 552L));
		DDX_Check(pDX, 1047, (int*)((byte*)pThis + 564L));
		DDX_Check(pDX, 1048, (int*)((byte*)pThis + 568L));
	}

	internal static unsafe AFX_MSGMAP* drj(CWithinTimeDlg* pThis)
	{
		return drk();
	}

	internal static unsafe void dro(CWithinTimeDlg* pThis, br* szDateFrom, br* szDateTo, br* szTimeFrom, br* szTimeTo, int* bIgnoreDate, int* bIgnoreTime)
	{
		ech(szDateFrom, (br*)((byte*)pThis + 152L));
		ech(szDateTo, (br*)((byte*)pThis + 156L));
		ech(szTimeFrom, (br*)((byte*)pThis + 160L));
		ech(szTimeTo, (br*)((byte*)pThis + 164L));
		*(int*)bIgnoreDate = *(int*)((byte*)pThis + 564L);
		*(int*)bIgnoreTime = *(int*)((byte*)pThis + 568L);
	}

	internal static unsafe void drp(CWithinTimeDlg* pThis)
	{
		drn(pThis);
		// eqc gets 1 only when eoi returns nonzero for the control at offset 168.
		if ((int)eoi((CWnd*)((byte*)pThis + 168L)) != 0)
		{
			eqc((CDialog*)((void*)pThis), 1);
		}
	}

	internal static unsafe void drq(CWithinTimeDlg* pThis)
	{
		eqc((CDialog*)((void*)pThis), 2);
	}

	internal static unsafe void drr(CWithinTimeDlg* pThis, tagNMHDR* pNMHDR, int* pResult)
	{
		drn(pThis);
		*(int*)pResult = 0;
	}

	internal static unsafe void drt(CWithinTimeDlg* pThis, tagNMHDR* pNMHDR, int* pResult)
	{
		drn(pThis);
		*(int*)pResult = 0;
	}

	internal static unsafe void dru(CWithinTimeDlg* pThis, tagNMHDR* pNMHDR, int* pResult)
	{
		drn(pThis);
		*(int*)pResult = 0;
	}

	internal static unsafe void drv(CWithinTimeDlg* pThis)
	{
		efo((CWnd*)((void*)pThis), 1);
		// The ignore-date flag (ID 1047) governs items 1037 and 1039, which are bound at offsets
		// 552 and 528. The ignore-time flag (ID 1048) governs items 1038 and 1040, at offsets 516
		// and 540.
		if (*(int*)((byte*)pThis + 564L) != 0)
		{
			efp(env((CWnd*)((void*)pThis), 1037), 0);
			efp(env((CWnd*)((void*)pThis), 1039), 0);
		}
		else
		{
			efp(env((CWnd*)((void*)pThis), 1037), 1);
			efp(env((CWnd*)((void*)pThis), 1039), 1);
		}
		if (*(int*)((byte*)pThis + 568L) != 0)
		{
			efp(env((CWnd*)((void*)pThis), 1038), 0);
			efp(env((CWnd*)((void*)pThis), 1040), 0);
		}
		else
		{
			efp(env((CWnd*)((void*)pThis), 1038), 1);
			efp(env((CWnd*)((void*)pThis), 1040), 1);
		}
		drn(pThis);
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static unsafe bool drw(COleDateTime* pThis, COleDateTime* date)
	{
		// Offset 8 holds the status, and values can be equal only when their statuses match. For
		// status 0 (valid), the day counts must differ by less than 5.787037037037037E-06 days,
		// which is 0.5/86400, or half a second. Status 2 (null) on both sides counts as equal, and
		// any other shared status does not.
		int num = *(int*)((byte*)pThis + 8L);
		if (num == *(int*)((byte*)date + 8L))
		{
			if (num == 0)
			{
				double num2 = *(double*)pThis;
				double num3 = *(double*)date;
				if (num2 + 5.787037037037037E-06 > num3 && num2 - 5.787037037037037E-06 < num3)
				{
					return true;
				}
				return false;
			}
			return (byte)((num == 2) ? 1 : 0) != 0;
		}
		return false;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static unsafe bool drx(COleDateTime* pThis, COleDateTime* date)
	{
		if (*(int*)((byte*)pThis + 8L) == 0 && 0 == *(int*)((byte*)date + 8L))
		{
			double num = *(double*)pThis;
			double x;
			// A negative value keeps its day part negative but its time part positive, so it is
			// first mapped onto a plain number line. For example, -1.25 has ceiling -1 and becomes
			// -1 - (-0.25) = -0.75. Values above minus half a second pass through unchanged. Only
			// two valid values can compare greater.
			if (num > -5.787037037037037E-06)
			{
				x = num;
			}
			else
			{
				double x2 = Math.Ceiling(num);
				x = x2 - (num - x2);
			}
			double num2 = *(double*)date;
			double x3;
			if (num2 > -5.787037037037037E-06)
			{
				x3 = num2;
			}
			else
			{
				double x4 = Math.Ceiling(num2);
				x3 = x4 - (num2 - x4);
			}
			int num3 = (x > x3) ? 1 : 0;
			return (byte)num3 != 0;
		}
		return false;
	}
}
