/*
 * Turns Windows device-change messages into arrival and removal callbacks and logs faulted
 * background tasks. A NativeWindow subclass watches WM_DEVICECHANGE and raises arrivedHandler for
 * DBT_DEVICEARRIVAL and removedHandler for DBT_DEVICEREMOVECOMPLETE, with every message still
 * passed on to default processing.
 */
using System;
using System.Diagnostics;
using System.Threading.Tasks;
using System.Windows.Forms;

internal sealed partial class DeviceChangeNotifier : IDisposable
{
    /// <summary>
    /// Logs only tasks that faulted, using the message of the first inner exception wrapped in the
    /// task's aggregate exception.
    /// </summary>
    private static void LogTaskFault(Task task)
    {
        if (task.Exception != null)
        {
            Trace.WriteLine(ResourceStrings.GetString(-1914568887) + task.Exception.InnerException.Message);
        }
    }

    private sealed partial class DeviceChangeWindow : NativeWindow
    {
        private const int WM_DEVICECHANGE = 0x0219;
        private const int DBT_DEVICEARRIVAL = 0x8000;
        private const int DBT_DEVICEREMOVECOMPLETE = 0x8004;

        protected override void WndProc(ref Message m)
        {
            // Handler exceptions are caught and traced so base.WndProc below still runs and the
            // window keeps processing messages.
            try
            {
                if (m.Msg == WM_DEVICECHANGE)
                {
                    switch (m.WParam.ToInt32())
                    {
                        case DBT_DEVICEARRIVAL:
                            Trace.WriteLine(ResourceStrings.GetString(-1914569169));
                            if (arrivedHandler != null)
                                arrivedHandler(this, new EventArgs());
                            break;
                        case DBT_DEVICEREMOVECOMPLETE:
                            Trace.WriteLine(ResourceStrings.GetString(-1914568736));
                            if (removedHandler != null)
                                removedHandler(this, new EventArgs());
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                Trace.WriteLine(string.Format(ResourceStrings.GetString(-1914568822), ex.Message));
            }

            base.WndProc(ref m);
        }
    }
}
