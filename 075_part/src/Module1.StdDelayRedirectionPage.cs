/*
 * Creates a delay-redirection page by allocating 536 bytes and running dvq on them. If dvq throws,
 * the block goes to ___CxxCallUnwindDelDtor, and a null allocation yields null. dvo returns efx().
 */
using ATL;

internal partial class Module1
{
	internal static unsafe CObject* dvn()
	{
		CStdDelayRedirectionPage* pPage = (CStdDelayRedirectionPage*)@new(536u);
		bool flag = false;
		CStdDelayRedirectionPage* result;
		try
		{
			if (pPage != null)
			{
				result = dvq(pPage);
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

	internal static unsafe CRuntimeClass* dvo()
	{
		return efx();
	}
}
