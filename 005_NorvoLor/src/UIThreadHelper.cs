using System;
using System.Threading;

namespace NorvoLor
{
    internal static class UIThreadHelper
    {
        public static TResult RunInUIThread<TResult>(Func<TResult> func)
        {
            TResult result = default(TResult);
            // Uses a fresh STA thread on every call. Join blocks the caller until func returns.
            var thread = new Thread(() => result = func());
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            thread.Join();

            return result;
        }
    }
}
