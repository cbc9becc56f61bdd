/*
 * A dialog with an empty data-exchange map; dqr returns dqs's message map.
 */
using ATL;

internal partial class Module1
{
	internal static unsafe void dqq(CStartRecordingWavDialog* pThis, CDataExchange* pDX)
	{
	}

	internal static unsafe AFX_MSGMAP* dqr(CStartRecordingWavDialog* pThis)
	{
		return dqs();
	}
}
