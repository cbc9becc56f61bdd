namespace IpPbxOutlookAddin
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>Holds an Outlook object for a using block and releases it at the end when it is a COM object.</summary>
    public sealed class DisposableCom<T> : IDisposable where T : class
    {
        public DisposableCom(T inner)
        {
            Inner = inner;
        }

        public T Inner { get; private set; }

        public bool Unassigned => Inner == null;

        public void Dispose()
        {
            if (Inner != null && Marshal.IsComObject(Inner)) Marshal.ReleaseComObject(Inner);
            Inner = null;
        }
    }
}
