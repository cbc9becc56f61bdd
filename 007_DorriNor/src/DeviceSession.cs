/*
 * Keeps the state flags and identity strings of one USB telephony device session, and turns state
 * changes into callbacks for subscribed handlers. Three delegate fields collect subscribers
 * through a lock-free add and remove helper. The Set and Update trigger methods store a flag and
 * then invoke the matching delegate with a StateChangeArgs or a DeviceChangeArgs. Calls that send
 * to the device use deviceInfo.DeviceID and either skip or throw when deviceInfo is null.
 * ThrowForReturnCode turns interface return codes into fault exceptions, and Dispose releases the
 * access semaphore under syncRoot before the signal event and the device interface.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;

internal partial class DeviceSession : IHidTelephonyHost, IDisposable
{
    #region Generel Data
    /// <summary>
    /// Getters read these flags under other names: isReady backs IsPresent, isScanning backs
    /// CanHold, isLocked backs IsHeadsetConnected, isBusy backs IsOffHook, isSecured backs
    /// HasError, isUpdating backs IsTransferring and isSemaphoreHeld backs IsDialing.
    /// </summary>
    private bool isReady;
    private bool isScanning;
    private bool isLocked;
    private bool isBusy;
    private bool isSecured;
    private bool isUpdating;
    /// <summary>
    /// Dispose gives back one semaphore count only while this is true, and clears it afterwards so
    /// IsDialing then reports false.
    /// </summary>
    private bool isSemaphoreHeld;
    /// <summary>
    /// isReadOnly backs IsStopped, isEnabled backs IsStarted and is compared in
    /// RaiseEnabledChanged, isInterrupted backs CanTransfer and is written by UpdateInterrupted,
    /// and isAvailable backs IsBusy.
    /// </summary>
    protected bool isReadOnly;
    protected bool isEnabled;
    protected bool isInterrupted;
    protected bool isVerified;
    protected bool isPending;
    protected bool isAvailable;
    /// <summary>
    /// Device properties reported by the USB interface
    /// </summary>
    protected GN_USB_DeviceInfo deviceInfo;
    /// <summary>
    /// The device interface used to pass actions to the device
    /// </summary>
    protected GNDeviceInterface deviceInterface;
    /// <summary>
    /// Synchronization object
    /// </summary>
    protected object syncRoot;
    #endregion

    /// <summary>
    /// These read-only flags are also exposed through getters with other names, for example
    /// isSupported through IsMuted, isOnline through IsAnswered and canRead through HasDisplay.
    /// </summary>
    private readonly object pendingLock;
    private readonly string portName;
    private readonly ushort vendorId;
    private readonly ushort productId;
    private readonly bool useLegacyProtocol;
    private readonly bool canWrite;
    private readonly bool canRead;
    private readonly bool hasError;
    private readonly bool hasTimeout;
    private readonly bool isSupported;
    private readonly bool isFirmwareUpdated;
    private readonly bool isAuthorized;
    private readonly bool isSecureMode;
    private readonly bool isRetryEnabled;
    private readonly bool isTracking;
    private readonly bool isRecovering;
    private readonly bool isDetached;
    private readonly bool isOnline;
    private readonly bool isInitialized;
    private readonly bool isLoggingEnabled;

    /// <summary>
    /// Dispose releases, closes and nulls this semaphore while holding syncRoot.
    /// </summary>
    private System.Threading.Semaphore accessSemaphore;
    private System.Threading.AutoResetEvent signalEvent;
    /// <summary>
    /// The three subscriber lists change only through ExchangeHandler, so concurrent add and remove
    /// calls don't overwrite each other.
    /// </summary>
    private EventHandler stateChanged;
    /// <summary>
    /// Receives DeviceChangeArgs from UpdateInterrupted, RaiseEnabledChanged and RaiseDeviceState.
    /// </summary>
    private EventHandler<DeviceChangeArgs> deviceStateChanged;
    /// <summary>
    /// Receives StateChangeArgs from the Set and Update triggers, each tagged with its own
    /// NotificationKind.
    /// </summary>
    private EventHandler<StateChangeArgs> deviceNotification;

    private int errorCode;
    private string serialNumber;
    private string manufacturer;
    private string productName;
    private string firmwareVersion;
    private string deviceKey;
    private Version protocolVersion;
    /// <summary>
    /// isAutoReconnect is written by SetEnabled. isConnected backs IsDeviceReady, isReconnecting
    /// backs IsCallActive and isDeviceChanging backs IsFlashing.
    /// </summary>
    private bool isAutoReconnect;
    private bool isConnected;
    private bool isReconnecting;
    private bool isDeviceChanging;

    #region Event Handlers
    /// <summary>
    /// The overload is picked by the handler's delegate type, and each Add and Remove pair targets
    /// one delegate field.
    /// </summary>
    public void AddEventHandler(EventHandler handler)
    {
        ExchangeHandler(ref this.stateChanged, handler, true);
    }

    public void RemoveEventHandler(EventHandler handler)
    {
        ExchangeHandler(ref this.stateChanged, handler, false);
    }

    public void AddEventHandler(EventHandler<DeviceChangeArgs> handler)
    {
        ExchangeHandler(ref this.deviceStateChanged, handler, true);
    }

    public void RemoveEventHandler(EventHandler<DeviceChangeArgs> handler)
    {
        ExchangeHandler(ref this.deviceStateChanged, handler, false);
    }

    public void AddEventHandler(EventHandler<StateChangeArgs> handler)
    {
        ExchangeHandler(ref this.deviceNotification, handler, true);
    }

    public void RemoveEventHandler(EventHandler<StateChangeArgs> handler)
    {
        ExchangeHandler(ref this.deviceNotification, handler, false);
    }

    /// <summary>
    /// Builds a combined or reduced delegate from the last value seen, and stores it only if the
    /// field still holds that value. If another thread changed the field in between, the loop
    /// retries from the newer value. For example, two threads that add A and B to a null field both
    /// build a one-handler delegate. One of them wins, and the other sees current differ from
    /// previous and recombines, giving A+B. Removing the last handler leaves the field null.
    /// </summary>
    private static void ExchangeHandler<T>(ref T field, T handler, bool add) where T : class
    {
        T current = field;
        T previous;
        do
        {
            previous = current;
            Delegate changed = add
                ? Delegate.Combine(previous as Delegate, handler as Delegate)
                : Delegate.Remove(previous as Delegate, handler as Delegate);
            // CompareExchange returns the value the field held before the call, so current equals
            // previous only when the swap took place.
            current = System.Threading.Interlocked.CompareExchange(ref field, changed as T, previous);
        }
        while (current != previous);
    }
    #endregion

    #region Properties
    /// <summary>
    /// These getters and private setters take no lock. Of the members here, only IsLyncCompliant
    /// reads device state under syncRoot.
    /// </summary>
    public int ErrorCode()
    {
        return this.errorCode;
    }

    private void SetErrorCode(int value)
    {
        this.errorCode = value;
    }

    public string SerialNumber()
    {
        return this.serialNumber;
    }

    private void SetSerialNumber(string value)
    {
        this.serialNumber = value;
    }

    public string Manufacturer()
    {
        return this.manufacturer;
    }

    private void SetManufacturer(string value)
    {
        this.manufacturer = value;
    }

    public string ProductName()
    {
        return this.productName;
    }

    private void SetProductName(string value)
    {
        this.productName = value;
    }

    public string FirmwareVersion()
    {
        return this.firmwareVersion;
    }

    private void SetFirmwareVersion(string value)
    {
        this.firmwareVersion = value;
    }

    public string DeviceKey()
    {
        return this.deviceKey;
    }

    private void SetDeviceKey(string value)
    {
        this.deviceKey = value;
    }

    public Version ProtocolVersion()
    {
        return this.protocolVersion;
    }

    private void SetProtocolVersion(Version value)
    {
        this.protocolVersion = value;
    }

    public bool IsVerified()
    {
        return this.isVerified;
    }

    public bool IsAuthorized()
    {
        return this.isAuthorized;
    }

    public bool IsPending()
    {
        return this.isPending;
    }

    public bool UsesLegacyProtocol()
    {
        return this.useLegacyProtocol;
    }

    /// <summary>
    /// Returns true when either hasError or hasTimeout is set.
    /// </summary>
    public bool IsKeyLocked()
    {
        return this.hasError || this.hasTimeout;
    }

    public bool IsMuted()
    {
        return this.isSupported;
    }

    public bool IsSupported()
    {
        return this.isFirmwareUpdated;
    }

    public bool IsAnswered()
    {
        return this.isOnline;
    }

    public bool IsEnabled()
    {
        return this.isInitialized;
    }

    public bool IsConnected()
    {
        return this.isRecovering;
    }

    public bool IsLocked()
    {
        return this.isDetached;
    }

    public bool IsBusy()
    {
        return this.isAvailable;
    }

    public bool HasDisplay()
    {
        return this.canRead;
    }

    public bool IsRegistered()
    {
        return this.canWrite;
    }

    public bool IsRinging()
    {
        return this.isTracking;
    }

    public bool IsAutoReconnect()
    {
        return this.isAutoReconnect;
    }

    /// <summary>
    /// Writes isAutoReconnect, the flag that IsAutoReconnect returns. It does not change isEnabled,
    /// which is what IsStarted reports.
    /// </summary>
    public void SetEnabled(bool value)
    {
        this.isAutoReconnect = value;
    }

    public bool IsStarted()
    {
        return this.isEnabled;
    }

    public bool IsStopped()
    {
        return this.isReadOnly;
    }

    public bool CanTransfer()
    {
        return this.isInterrupted;
    }

    public bool CanHold()
    {
        return this.isScanning;
    }

    public bool IsOffHook()
    {
        return this.isBusy;
    }

    public bool HasError()
    {
        return this.isSecured;
    }

    public bool IsTransferring()
    {
        return this.isUpdating;
    }

    /// <summary>
    /// UpdateDeviceReady compares against this value so that it raises no event when the state is
    /// repeated.
    /// </summary>
    public bool IsDeviceReady()
    {
        return this.isConnected;
    }

    private void SetConnected(bool value)
    {
        this.isConnected = value;
    }

    public bool IsCallActive()
    {
        return this.isReconnecting;
    }

    private void SetReconnecting(bool value)
    {
        this.isReconnecting = value;
    }

    public bool IsFlashing()
    {
        return this.isDeviceChanging;
    }

    private void SetDeviceChanging(bool value)
    {
        this.isDeviceChanging = value;
    }

    public bool IsHeadsetConnected()
    {
        return this.isLocked;
    }

    public bool IsPresent()
    {
        return this.isReady;
    }

    /// <summary>
    /// KeepAliveDevice checks this before it starts or stops blinking the light.
    /// </summary>
    public bool IsDialing()
    {
        return this.isSemaphoreHeld;
    }

    /// <summary>
    /// Determines whether the connected device is Lync compliant.
    /// </summary>
    /// <returns><c>true</c> if the device is Lync compliant; otherwise, <c>false</c>.</returns>
    public bool IsLyncCompliant()
    {
        bool retVal = false;

        // The null check and the DeviceID read run inside one syncRoot section. Code that changes
        // deviceInfo under the same lock cannot come between them.
        lock (this.syncRoot)
        {
            // A null deviceInfo throws RemovedFault instead of returning false, so callers have to
            // handle the exception.
            if (this.deviceInfo == null)
            {
                throw new RemovedFault(ResourceStrings.GetString(-1914572058));
            }
            else
            {
                retVal = this.deviceInterface.GN_USB_IsLyncCompliant(this.deviceInfo.DeviceID);
            }
        }

        return retVal;
    }
    #endregion

    #region Event Triggers
    /// <summary>
    /// Calls the state change handlers for a lock state change.
    /// </summary>
    /// <param name="newState">The new state.</param>
    internal virtual void SetLocked(bool newState)
    {
        // The flag is stored before handlers run, so a handler that calls IsHeadsetConnected sees
        // the new value. Handlers run on the caller's thread, and an exception from one of them
        // leaves this method. The event is raised even when the value has not changed.
        this.isLocked = newState;

        if (this.deviceNotification != null)
        {
            EventHandler<StateChangeArgs> m = this.deviceNotification;
            DeviceSession s = this;
            StateChangeArgs e = new StateChangeArgs();
            // Subscribers tell the events apart by the NotificationKind, because every trigger
            // posts to the same delegate.
            e.SetState(NotificationKind.TrusLight);
            e.SetIsActive(newState);
            m(s, e);
        }
    }

    /// <summary>
    /// Calls the state change handlers for offhook state changes.
    /// </summary>
    /// <param name="newState">The new offhook state.</param>
    internal virtual void SetBusy(bool newState)
    {
        // Stores the value that IsOffHook reads, and raises an Offhook notification without
        // checking for a change.
        this.isBusy = newState;

        if (this.deviceNotification != null)
        {
            EventHandler<StateChangeArgs> m = this.deviceNotification;
            DeviceSession s = this;
            StateChangeArgs e = new StateChangeArgs();
            e.SetState(NotificationKind.Offhook);
            e.SetIsActive(newState);
            m(s, e);
        }
    }

    /// <summary>
    /// Calls the state change handlers for mute state changes.
    /// </summary>
    /// <param name="newState">The new mute state.</param>
    internal virtual void SetSecured(bool newState)
    {
        // The stored flag is what HasError returns, while the notification kind is Mute.
        this.isSecured = newState;

        if (this.deviceNotification != null)
        {
            EventHandler<StateChangeArgs> m = this.deviceNotification;
            DeviceSession s = this;
            StateChangeArgs e = new StateChangeArgs();
            e.SetState(NotificationKind.Mute);
            e.SetIsActive(newState);
            m(s, e);
        }
    }

    /// <summary>
    /// Calls the state change handlers for line busy state changes.
    /// </summary>
    /// <param name="newState">The new line busy state.</param>
    internal virtual void SetUpdating(bool newState)
    {
        // The stored flag is what IsTransferring returns, and the notification kind is LineBusy.
        this.isUpdating = newState;

        if (this.deviceNotification != null)
        {
            EventHandler<StateChangeArgs> m = this.deviceNotification;
            DeviceSession s = this;
            StateChangeArgs e = new StateChangeArgs();
            e.SetState(NotificationKind.LineBusy);
            e.SetIsActive(newState);
            m(s, e);
        }
    }

    /// <summary>
    /// Calls the state change handlers for headset wearing state changes.
    /// </summary>
    /// <param name="newState">The new headset wearing state.</param>
    internal virtual void UpdateDeviceReady(bool newState)
    {
        // Unlike the Set triggers, this method compares first. Passing true while IsDeviceReady
        // already returns true stores nothing and raises nothing.
        if (this.IsDeviceReady() != newState)
        {
            this.SetConnected(newState);
            if (this.deviceNotification != null)
            {
                EventHandler<StateChangeArgs> m = this.deviceNotification;
                DeviceSession s = this;
                StateChangeArgs e = new StateChangeArgs();
                e.SetState(NotificationKind.HeadsetWearing);
                e.SetIsActive(newState);
                m(s, e);
            }
        }
    }

    /// <summary>
    /// Calls the state change handlers for train conversation state changes.
    /// </summary>
    /// <param name="newState">The new train conversation state.</param>
    internal virtual void UpdateReconnecting(bool newState)
    {
        // Raises a TrainConversationMode event on every call, even when the value is repeated.
        // IsCallActive reads the stored value.
        this.SetReconnecting(newState);
        if (this.deviceNotification != null)
        {
            EventHandler<StateChangeArgs> m = this.deviceNotification;
            DeviceSession s = this;
            StateChangeArgs e = new StateChangeArgs();
            e.SetState(NotificationKind.TrainConversationMode);
            e.SetIsActive(newState);
            m(s, e);
        }
    }

    /// <summary>
    /// Calls the state change handlers for stereo / headset mode changes.
    /// </summary>
    /// <param name="newState">The new stereo / headset mode state.</param>
    internal virtual void UpdateDeviceChanging(bool newState)
    {
        // Raises a StereoHeadsetMode event on every call, and IsFlashing reads the stored value.
        this.SetDeviceChanging(newState);
        if (this.deviceNotification != null)
        {
            EventHandler<StateChangeArgs> m = this.deviceNotification;
            DeviceSession s = this;
            StateChangeArgs e = new StateChangeArgs();
            e.SetState(NotificationKind.StereoHeadsetMode);
            e.SetIsActive(newState);
            m(s, e);
        }
    }

    /// <summary>
    /// Calls the device change handlers for driver installed state changes.
    /// </summary>
    /// <param name="driverInstalled">The driver installed state.</param>
    /// <param name="updateDeviceLevel">if set to <c>true</c> [update device level].</param>
    internal virtual void UpdateInterrupted(bool driverInstalled, bool updateDeviceLevel)
    {
        // When updateDeviceLevel is false, the argument is replaced by a value derived from
        // current state: true when isInterrupted is false or isReadOnly is true. For example,
        // isInterrupted true with isReadOnly false gives !true || false, which is false, and
        // isInterrupted false gives true whatever isReadOnly holds.
        if (!updateDeviceLevel)
        {
            driverInstalled = !(this.CanTransfer()) || (this.IsStopped() == true);
        }

        // The event carries this stored value, so it matches what CanTransfer returns afterwards.
        this.isInterrupted = driverInstalled;

        if (this.deviceStateChanged != null)
        {
            EventHandler<DeviceChangeArgs> m = this.deviceStateChanged;
            DeviceSession s = this;
            DeviceChangeArgs e = new DeviceChangeArgs();
            e.SetDevice(ControlId.DriverInstalled);
            e.SetConnected(new Nullable<bool>(this.isInterrupted));
            m(s, e);
        }
    }

    /// <summary>
    /// Calls the state change handlers for busylight changes.
    /// </summary>
    /// <param name="busylighton">if set to <c>true</c> [busylighton].</param>
    internal virtual void SetReady(bool busylighton)
    {
        // Stores the value that IsPresent reads. The Busylight event carries that stored field.
        this.isReady = busylighton;

        if (this.deviceNotification != null)
        {
            EventHandler<StateChangeArgs> m = this.deviceNotification;
            DeviceSession s = this;
            StateChangeArgs e = new StateChangeArgs();
            e.SetState(NotificationKind.Busylight);
            e.SetIsActive(this.isReady);
            m(s, e);
        }
    }

    /// <summary>
    /// Calls the device change handlers for softphone state changes.
    /// </summary>
    /// <param name="softphonestate">The softphone state.</param>
    /// <param name="updateDeviceLevel">if set to <c>true</c> [update device level].</param>
    internal virtual void RaiseEnabledChanged(bool softphonestate, bool updateDeviceLevel)
    {
        // Neither branch writes isEnabled, and without a handler nothing happens. When
        // updateDeviceLevel is true, an event is raised only if softphonestate differs from
        // isEnabled. For example, isEnabled false with true raises Softphone/true, and isEnabled
        // true with true raises nothing. When updateDeviceLevel is false, an event with no value
        // is raised on every call.
        if (this.deviceStateChanged != null)
        {
            if (updateDeviceLevel)
            {
                if (this.isEnabled != softphonestate)
                {
                    EventHandler<DeviceChangeArgs> m = this.deviceStateChanged;
                    DeviceSession s = this;
                    DeviceChangeArgs e = new DeviceChangeArgs();
                    e.SetDevice(ControlId.Softphone);
                    e.SetConnected(new Nullable<bool>(softphonestate));
                    m(s, e);
                }
            }
            else
            {
                EventHandler<DeviceChangeArgs> m = this.deviceStateChanged;
                DeviceSession s = this;
                DeviceChangeArgs e = new DeviceChangeArgs();
                e.SetDevice(ControlId.Softphone);
                // The empty Nullable<bool> means handlers see HasValue as false instead of an on
                // or off state.
                e.SetConnected(new Nullable<bool>());
                m(s, e);
            }
        }
    }

    /// <summary>
    /// Calls the device change handlers for the given control.
    /// </summary>
    /// <param name="color">The control.</param>
    /// <param name="updateDeviceLevel">The update device level.</param>
    internal virtual void RaiseDeviceState(ControlId color, bool? updateDeviceLevel)
    {
        // Forwards the ControlId and the nullable state to handlers unchanged, and stores no flag.
        // Handlers can receive a null state.
        if (this.deviceStateChanged != null)
        {
            EventHandler<DeviceChangeArgs> m = this.deviceStateChanged;
            DeviceSession s = this;
            DeviceChangeArgs e = new DeviceChangeArgs();
            e.SetDevice(color);
            e.SetConnected(updateDeviceLevel);
            m(s, e);
        }
    }

    private void SendDataBlock(ushort vendorID, ushort productID, ushort fwVersionMajor, ushort fwVersionMinor, byte[] serialNumber)
    {
    }

    private void SendDataWord(ushort vendorID, ushort productID, ushort fwVersionMajor, ushort fwVersionMinor, uint serialNumber)
    {
    }

    /// <summary>
    /// Only OPERATION_COMPLETED and NOT_OUR_MESSAGE return normally, and every other value throws.
    /// TIMEOUT and OPERATION_WOULD_BLOCK share one case, and both become InvalidFault.
    /// </summary>
    protected void ThrowForReturnCode(GN_USB_RetCode r)
    {
        switch (r)
        {
            case GN_USB_RetCode.GN_USB_OPERATION_NOT_SUPPORTED: throw new AccessDeniedFault(ResourceStrings.GetString(-1914570412));
            case GN_USB_RetCode.GN_USB_ERROR: throw new BusyFault(ResourceStrings.GetString(-1914570439));
            case GN_USB_RetCode.GN_USB_INSUFFICIENT_DATA: throw new TimeoutFault(ResourceStrings.GetString(-1914570492));
            case GN_USB_RetCode.GN_USB_TIMEOUT:
            case GN_USB_RetCode.GN_USB_OPERATION_WOULD_BLOCK: throw new InvalidFault(ResourceStrings.GetString(-1914570001));
            case GN_USB_RetCode.GN_USB_INVALID_PARAM: throw new RemovedFault(ResourceStrings.GetString(-1914569990));
            case GN_USB_RetCode.GN_USB_OPERATION_NOT_FOUND: throw new TransferFault(ResourceStrings.GetString(-1914570043));
            // The default label stands before the last two cases, but C# matches case labels by
            // value rather than position. Those two codes therefore still reach break.
            default: throw new TransferFault(ResourceStrings.GetString(-1914570043));
            case GN_USB_RetCode.GN_USB_OPERATION_COMPLETED:
            case GN_USB_RetCode.GN_USB_NOT_OUR_MESSAGE:
                break;
        }
    }

    /// <summary>
    /// With no deviceInfo the list is skipped and nothing is reported. Otherwise each path is
    /// passed to the interface in array order, and a null array then throws.
    /// </summary>
    internal void ScanForDevices(string[] devicePaths)
    {
        if (this.deviceInfo != null)
        {
            foreach (string devicePath in devicePaths)
            {
                this.deviceInterface.GN_USB_ScanForDevice(devicePath);
            }
        }
    }
    #endregion Event Triggers

    /// <summary>
    /// Sets the state of the light without persisting it.
    /// </summary>
    /// <param name="ledstate">The new light state.</param>
    public void SetLight(bool ledstate)
    {
        // Passes persist as false to the two-argument overload. On a KeepAliveDevice the call goes
        // through that class's override, including its blink handling.
        this.SetLight(ledstate, false);
    }

    /// <summary>
    /// Sets the state of the light without persisting it and sends the given text.
    /// </summary>
    /// <param name="ledstate">The new light state.</param>
    /// <param name="persist">The text to send.</param>
    public void ShowMessage(bool ledstate, string persist)
    {
        // The light is set first and the text is sent second, so an exception from SetLight means
        // no text is sent.
        this.SetLight(ledstate, false);
        this.SendText(persist);
    }

    /// <summary>
    /// Gets the name for the given device info.
    /// </summary>
    /// <param name="led">The device info.</param>
    /// <returns>Always null</returns>
    public string GetDeviceName(DeviceInfo led)
    {
        string retVal = null;

        return retVal;
    }

    /// <summary>
    /// Sends an 8 byte protocol command starting with the given request type.
    /// </summary>
    private void SendCommand(byte requestType)
    {
        // Nothing is written when deviceInfo is null. A new 8-byte frame is built on each call,
        // and only its first byte is replaced by requestType, so concurrent callers never share a
        // buffer.
        if (this.deviceInfo != null)
        {
            byte[] newprotdata = { 0, 0x00, 0x00, 8, 0x0D, 1, 05, 0x00 };
            newprotdata[0] = requestType;

            this.deviceInterface.GN_USB_WriteProtocolData(this.deviceInfo.DeviceID, newprotdata);
        }
    }

    #region IDisposable Implement

    /// <summary>
    /// Releases the semaphore, the signal event and the device interface.
    /// </summary>
    public virtual void Dispose()
    {
        // An exception at any step stops the remaining steps and is swallowed, so Dispose returns
        // normally.
        try
        {
            var lockTaken = false;
            try
            {
                // lockTaken records whether Enter actually acquired syncRoot, so the finally block
                // calls Exit only in that case.
                System.Threading.Monitor.Enter(this.syncRoot, ref lockTaken);
                if (this.accessSemaphore != null)
                {
                    // A count this session holds is given back before the handle is closed.
                    if (this.isSemaphoreHeld)
                    {
                        this.accessSemaphore.Release();
                        this.isSemaphoreHeld = false;
                    }

                    // Nulling the field makes a second Dispose skip this block.
                    this.accessSemaphore.Close();
                    this.accessSemaphore.Dispose();
                    this.accessSemaphore = null;
                }
            }
            finally
            {
                if (lockTaken)
                {
                    System.Threading.Monitor.Exit(this.syncRoot);
                }
            }

            // The signal event and the device interface are released outside syncRoot. Each field
            // is nulled, so repeated calls skip objects that are already disposed.
            if (this.signalEvent != null)
            {
                this.signalEvent.Close();
                this.signalEvent.Dispose();
                this.signalEvent = null;
            }

            if (this.deviceInterface != null)
            {
                this.deviceInterface.Dispose();
                this.deviceInterface = null;
            }
        }
        catch (Exception)
        {
        }
    }
    #endregion

    /// <summary>
    /// Returns whatever SerialNumber holds, including null.
    /// </summary>
    public override string ToString()
    {
        return this.SerialNumber();
    }

    /// <summary>
    /// Two sessions are equal when they have the same runtime type and equal Manufacturer strings,
    /// and all other fields are ignored. A null Manufacturer on the argument throws
    /// NullReferenceException, while a null on this instance only gives false.
    /// </summary>
    public override bool Equals(object obj)
    {
        return ((obj != null)
                && (this.GetType() == obj.GetType())
                && (((DeviceSession)obj).Manufacturer().Equals(this.Manufacturer())));
    }

    /// <summary>
    /// Hashes the same field that Equals compares, so equal sessions hash alike. A null
    /// Manufacturer throws here.
    /// </summary>
    public override int GetHashCode()
    {
        return this.Manufacturer().GetHashCode();
    }
}

/// <summary>
/// Holds the two collections that StateSerializer writes and reads: an ordered list of device id
/// strings, and a map from Guid to ClientInfo. Neither collection is created here, so both stay
/// null until set, and the getters return the stored instances themselves.
/// </summary>
internal sealed class DeviceRegistry
{
    private System.Collections.Generic.List<string> paths;
    private System.Collections.Generic.Dictionary<System.Guid, ClientInfo> data;

    /// <summary>
    /// Gets or sets the device ids.
    /// </summary>
    /// <value>The device ids.</value>
    public System.Collections.Generic.List<string> GetDeviceIds()
        { return this.paths; }
    public void SetDeviceIds(System.Collections.Generic.List<string> value)
        {this.paths = value; }

    public System.Collections.Generic.Dictionary<System.Guid, ClientInfo> GetDeviceRecords()
        { return this.data; }
    public void SetDeviceRecords(System.Collections.Generic.Dictionary<System.Guid, ClientInfo> value)
        {this.data = value; }

}
