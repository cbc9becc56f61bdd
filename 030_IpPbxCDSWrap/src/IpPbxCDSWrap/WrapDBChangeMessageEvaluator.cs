/*
 * Implements the standard dispose pattern: the public Dispose calls Dispose(true), which runs a
 * managed cleanup step that currently does nothing.
 */
using System;
using System.Runtime.InteropServices;
namespace IpPbxCDSWrap
{
    internal class WrapDBChangeMessageEvaluator : IDisposable
    {
        private void DisposeManaged()
        {
        }

        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            // A false argument skips all cleanup.
            if (disposing)
            {
                this.DisposeManaged();
                return;
            }
        }

        public void Dispose()
        {
            this.Dispose(true);
            // Tells the garbage collector not to finalize this object once it has been disposed
            // explicitly.
            GC.SuppressFinalize(this);
            return;
        }
    }
}
