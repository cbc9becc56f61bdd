/*
 * Runs a native window on its own long-running thread inside a WinForms message loop, registers
 * that window for device notifications, and relays its arrival and removal callbacks to
 * subscribers added through the Add and Remove methods. StartMessageLoop must run, and its thread
 * must reach Application.Run, before Dispose is called. Dispose uses the window, the notification
 * handle and the synchronization context that RunMessageLoop creates. Subscribers are called on
 * the loop thread.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.Win32.SafeHandles;


internal sealed partial class DeviceChangeNotifier : IDisposable
{
    private DeviceChangeWindow messageWindow;
    private IntPtr windowHandle;
    private IntPtr notificationHandle;
    private EventHandler arrivedHandlers;
    private EventHandler removedHandlers;
    /// <summary>
    /// Static, so one continuation delegate is built once and shared by every instance.
    /// </summary>
    private static Action<Task> faultLogger;
    private WindowsFormsSynchronizationContext loopContext;

    public DeviceChangeNotifier()
    {
    }
    public void AddDeviceArrived(EventHandler handler)
    {
        // Lock-free update: the combined list is built from a snapshot and stored only if the
        // field still holds that snapshot. If another thread changed it, the loop retries with the
        // value CompareExchange returned. Removing a handler that was never added leaves the list
        // unchanged.
        EventHandler eventHandler = arrivedHandlers;
        EventHandler value;
        do {
            value = eventHandler;
            EventHandler value2 = (EventHandler)Delegate.Combine(value, handler);
            eventHandler = Interlocked.CompareExchange<EventHandler>(ref arrivedHandlers, value2, value);
        } while (eventHandler != value);
    }
    public void RemoveDeviceArrived(EventHandler handler)
    {
        EventHandler eventHandler = arrivedHandlers;
        EventHandler value;
        do {
            value = eventHandler;
            EventHandler value2 = (EventHandler)Delegate.Remove(value, handler);
            eventHandler = Interlocked.CompareExchange<EventHandler>(ref arrivedHandlers, value2, value);
        } while (eventHandler != value);
    }
    public void AddDeviceRemoved(EventHandler handler)
    {
        EventHandler eventHandler = removedHandlers;
        EventHandler value;
        do {
            value = eventHandler;
            EventHandler value2 = (EventHandler)Delegate.Combine(value, handler);
            eventHandler = Interlocked.CompareExchange<EventHandler>(ref removedHandlers, value2, value);
        } while (eventHandler != value);
    }
    public void RemoveDeviceRemoved(EventHandler handler)
    {
        EventHandler eventHandler = removedHandlers;
        EventHandler value;
        do {
            value = eventHandler;
            EventHandler value2 = (EventHandler)Delegate.Remove(value, handler);
            eventHandler = Interlocked.CompareExchange<EventHandler>(ref removedHandlers, value2, value);
        } while (eventHandler != value);
    }
    public void StartMessageLoop()
    {
        var task = Task.Factory.StartNew(new Action(RunMessageLoop), TaskCreationOptions.LongRunning);
        if (faultLogger == null)
        {
            faultLogger = new Action<Task>(LogTaskFault);
        }
        // OnlyOnFaulted means the continuation runs only when RunMessageLoop throws, and it passes
        // the faulted task to LogTaskFault.
        task.ContinueWith(faultLogger, TaskContinuationOptions.OnlyOnFaulted);
    }
    public void Dispose()
    {
        NativeMethods.UnregisterDeviceNotification(notificationHandle);
        messageWindow.DestroyHandle();
        // ExitThread has to run on the loop thread, so it is posted through the context captured
        // there. Application.Run then returns and the thread ends.
        loopContext.Post(_ => Application.ExitThread(), null);
    }
    public void OnDeviceArrived(object sender, EventArgs e)
    {
        if (arrivedHandlers != null)
        {
            // Arrival subscribers receive a new EventArgs, while removal subscribers receive the
            // original e.
            arrivedHandlers(sender, new EventArgs());
        }
    }
    public void OnDeviceRemoved(object sender, EventArgs e)
    {
        if (removedHandlers != null)
        {
            removedHandlers(sender, e);
        }
    }
    private void RunMessageLoop()
    {
        // The window is created on this thread so that the Application.Run below pumps its
        // messages.
        messageWindow = new DeviceChangeWindow();
        windowHandle = messageWindow.Handle;
        messageWindow.AddArrivedHandler(OnDeviceArrived);
        messageWindow.AddRemovedHandler(OnDeviceRemoved);
        notificationHandle = NativeMethods.RegisterHandleNotification(windowHandle);
        // Created on the loop thread, this context later lets Dispose post work back onto that
        // thread.
        loopContext = new WindowsFormsSynchronizationContext();
        // Blocks until Dispose posts ExitThread.
        Application.Run();
    }
    private sealed partial class DeviceChangeWindow : NativeWindow
    {
        private EventHandler arrivedHandler;
        private EventHandler removedHandler;
        public DeviceChangeWindow()
        {
            // The window's position, size and style are fixed values, and its caption comes from a
            // resource string.
            var createParams = new CreateParams {
                Caption = ResourceStrings.GetString(-1914569137),
                X = 200,
                Y = 50,
                Width = 100,
                Height = 100,
                Style = 12845056
            };
            CreateParams cp = createParams;
            CreateHandle(cp);
        }
    }
}
