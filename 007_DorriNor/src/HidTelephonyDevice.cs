/*
 * Wraps one IHidTelephonyHost and presents it as an IHidTelephonyDevice. Property reads go
 * straight to the host. The Set methods, GetPhoneNumber and SelectProprietaryHidTelephonyInterface
 * each wrap their host call in the same try block, which turns seven internal fault types into the
 * public DorriNor exceptions. Each of the three public events keeps its own subscriber list and
 * registers a bridge handler on the host for every subscription. Identity comes from the USB
 * device path, and Dispose passes through to the host, which the wrapper therefore owns.
 */
using System;
using DorriNor;

internal sealed partial class HidTelephonyDevice : IDisposable, IHidTelephonyDevice
{
    /// <summary>
    /// Every query and command goes to this object, and Dispose disposes it. It is stored without a
    /// null check, so a null host only shows up on first use.
    /// </summary>
    private readonly IHidTelephonyHost device;
    /// <summary>
    /// Public subscriber lists, one per event. Each add or remove on an event also registers or
    /// unregisters the matching OnNative handler on the host.
    /// </summary>
    private EventHandler deviceRemovedEvent;
    private EventHandler<ButtonInputEventArgs> buttonInputEvent;
    private EventHandler<StateChangeEventArgs> stateChangedEvent;

    internal HidTelephonyDevice(IHidTelephonyHost device)
    {
        this.device = device;
    }

    public event EventHandler DeviceRemoved
    {
        add
        {
            // The subscriber is stored before the bridge is registered on the host, so a host
            // event that fires right after registration already has a subscriber to reach.
            deviceRemovedEvent += value;
            // Each add builds a fresh delegate. Delegates to the same instance method compare
            // equal, so the remove accessor can name the same bridge with another new delegate.
            device.AddEventHandler(new EventHandler(OnNativeDeviceRemovedEvent));
        }
        remove
        {
            // Removal runs in the reverse order of add: the host bridge is detached first, and
            // only then is the subscriber dropped.
            device.RemoveEventHandler(new EventHandler(OnNativeDeviceRemovedEvent));
            deviceRemovedEvent -= value;
        }
    }

    public event EventHandler<ButtonInputEventArgs> ButtonInput
    {
        add
        {
            buttonInputEvent += value;
            // The host side of this event uses DeviceChangeArgs, while subscribers are typed for
            // ButtonInputEventArgs. The two argument types differ, and OnNativeButtonInputEvent is
            // the handler placed on the host.
            device.AddEventHandler(new EventHandler<DeviceChangeArgs>(OnNativeButtonInputEvent));
        }
        remove
        {
            device.RemoveEventHandler(new EventHandler<DeviceChangeArgs>(OnNativeButtonInputEvent));
            buttonInputEvent -= value;
        }
    }

    public event EventHandler<StateChangeEventArgs> StateChanged
    {
        add
        {
            stateChangedEvent += value;
            // The host side uses the internal StateChangeArgs, which carries a NotificationKind
            // and an active flag, while subscribers are typed for StateChangeEventArgs.
            device.AddEventHandler(new EventHandler<StateChangeArgs>(OnNativeStateChangedEvent));
        }
        remove
        {
            device.RemoveEventHandler(new EventHandler<StateChangeArgs>(OnNativeStateChangedEvent));
            stateChangedEvent -= value;
        }
    }

    /// <summary>
    /// Every property in this class reads the host on each access and caches nothing, so two reads
    /// in a row can differ if the device changes in between.
    /// </summary>
    public Int32 ProductId
    {
        get
        {
            return device.ProductId;
        }
    }

    public String Name
    {
        get
        {
            return device.Name;
        }
    }

    public String AudioDeviceName
    {
        get
        {
            return device.AudioDeviceName;
        }
    }

    public Version FirmwareVersion
    {
        get
        {
            return device.FirmwareVersion;
        }
    }

    public String UsbDevicePath
    {
        get
        {
            return device.UsbDevicePath;
        }
    }

    public String DeviceInstanceId
    {
        get
        {
            return device.DeviceInstanceId;
        }
    }

    public String SerialNumber
    {
        get
        {
            return device.SerialNumber;
        }
    }

    public Boolean HasProprietaryHidTelephonyInterface
    {
        get
        {
            return device.HasProprietaryHidTelephonyInterface;
        }
    }

    public Boolean IsLyncCompliant
    {
        get
        {
            return device.IsLyncCompliant;
        }
    }

    public Boolean IsInBandRingerSupported
    {
        get
        {
            return device.IsInBandRingerSupported;
        }
    }

    public Boolean IsOutBandRingerSupported
    {
        get
        {
            return device.IsOutBandRingerSupported;
        }
    }

    /// <summary>
    /// This is the only property with a setter, and the setter writes straight through to the host.
    /// </summary>
    public Boolean UseInBandRinger
    {
        get
        {
            return device.UseInBandRinger;
        }
        set
        {
            device.UseInBandRinger = value;
        }
    }

    public Boolean IsHookStateSupported
    {
        get
        {
            return device.IsHookStateSupported();
        }
    }

    public Boolean IsMicrophoneMuteSupported
    {
        get
        {
            return device.IsKeyLocked();
        }
    }

    public Boolean IsCallOnHoldSupported
    {
        get
        {
            return device.IsMuted();
        }
    }

    public Boolean IsCallerIdSupported
    {
        get
        {
            return device.IsRinging();
        }
    }

    public Boolean IsLineBusySupported
    {
        get
        {
            return device.IsConnected();
        }
    }

    public Boolean IsOutOfRangeSupported
    {
        get
        {
            return device.IsLocked();
        }
    }

    public Boolean IsSetBusylightSupported
    {
        get
        {
            return device.IsBusy();
        }
    }

    public Boolean IsMessageWaitingSupported
    {
        get
        {
            return device.IsSupported();
        }
    }

    public Boolean IsQDConnectionStateSupported
    {
        get
        {
            return device.IsAnswered();
        }
    }

    public Boolean IsJackConnectionStateSupported
    {
        get
        {
            return device.IsEnabled();
        }
    }

    public Boolean IsAudioLinkSupported
    {
        get
        {
            return device.HasDisplay();
        }
    }

    public Boolean IsAudioLinkOpen
    {
        get
        {
            return device.IsHeadsetConnected();
        }
    }

    public Boolean IsCommunicationLinkSupported
    {
        get
        {
            return device.IsRegistered();
        }
    }

    public Boolean IsCommunicationLinkOpen
    {
        get
        {
            return device.IsPresent();
        }
    }

    public Boolean IsMicrophoneMuted
    {
        get
        {
            return device.IsStarted();
        }
    }

    public Boolean IsRinging
    {
        get
        {
            return device.IsStopped();
        }
    }

    public Boolean IsOffHook
    {
        get
        {
            return device.CanTransfer();
        }
    }

    public Boolean IsOnHold
    {
        get
        {
            return device.CanHold();
        }
    }

    public Boolean IsLineBusy
    {
        get
        {
            return device.IsLineBusy();
        }
    }

    public Boolean IsOutOfRange
    {
        get
        {
            return device.HasError();
        }
    }

    public Boolean IsBusylightOn
    {
        get
        {
            return device.IsTransferring();
        }
    }

    public Boolean IsHeadsetDocked
    {
        get
        {
            return device.IsDeviceReady();
        }
    }

    public Boolean IsHeadsetQDConnected
    {
        get
        {
            return device.IsCallActive();
        }
    }

    public Boolean IsHeadsetJackConnected
    {
        get
        {
            return device.IsFlashing();
        }
    }

    public Boolean IsLocked
    {
        get
        {
            return device.IsDialing();
        }
    }

    public Boolean Lock()
    {
        return device.IsAttached();
    }

    public void Unlock()
    {
        device.Unlock();
    }

    /// <summary>
    /// Sends the state to the host and translates host faults one to one, copying only the message
    /// into the public exception. The original fault is not attached as an inner exception, and any
    /// other exception passes through unchanged. Every command method below repeats this same set
    /// of catch clauses.
    /// </summary>
    public void SetHookState(Boolean state)
    {
        try
        {
            device.SetHookState(state);
        }
        catch (NotLockedFault ex)
        {
            // The translations are NotLockedFault to DeviceNotLockedException, RemovedFault to
            // DeviceRemovedException, AccessDeniedFault to DeviceAccessDeniedException, BusyFault
            // to DeviceBusyException, InvalidFault to DeviceInvalidException, TimeoutFault to
            // DorriNor.TimeoutException and TransferFault to TransferErrorException.
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            // The name is fully qualified because System and DorriNor are both imported and System
            // also has a TimeoutException, so the bare name would be ambiguous.
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    /// <summary>
    /// Uses the same fault translation as SetHookState, and the flag reaches the host unchanged.
    /// </summary>
    public void SetAudioLinkState(Boolean state)
    {
        try
        {
            device.SetMicMute(state);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    public void SetCommunicationLinkState(Boolean state)
    {
        try
        {
            device.SetRingerEnabled(state);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    public void SetMicrophoneMuted(Boolean state)
    {
        try
        {
            device.SetLedEnabled(state);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    /// <summary>
    /// There are three SetRinger overloads, told apart by their second parameter. SetRinger(true)
    /// calls this one, SetRinger(true, "x") the String one and SetRinger(true, false) the Boolean
    /// one. SetRinger(true, null) also resolves to the String overload, because null cannot convert
    /// to Boolean.
    /// </summary>
    public void SetRinger(Boolean ring)
    {
        try
        {
            device.SetRinger(ring);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    /// <summary>
    /// The melody name goes to the host as given; this method does not check it for null or empty.
    /// </summary>
    public void SetRinger(Boolean ring, String melodyName)
    {
        try
        {
            device.ShowMessage(ring, melodyName);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    /// <summary>
    /// Both flags are passed to the host in the same order they arrive.
    /// </summary>
    public void SetRinger(Boolean ring, Boolean saveNewDefaultOnHost)
    {
        try
        {
            device.SetLight(ring, saveNewDefaultOnHost);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    /// <summary>
    /// The caller id text is passed as given, with no length, null or empty check here, so any
    /// limits are up to the host.
    /// </summary>
    public void SetCallerId(String value)
    {
        try
        {
            device.SendText(value);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    public void SetCallOnHold(Boolean state)
    {
        try
        {
            device.SetKeyLock(state);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    public void SetMessageWaiting(Boolean state)
    {
        try
        {
            device.SetMutedState(state);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    public void SetBusylightState(Boolean state)
    {
        try
        {
            device.SetRingingState(state);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    /// <summary>
    /// This is the only translated command that returns a value. The host's string is returned
    /// unchanged, and on any of the seven faults it throws instead of returning null or empty.
    /// </summary>
    public String GetPhoneNumber(PhoneNumberId id)
    {
        try
        {
            // The id is converted to the host's DeviceInfo type by an explicit cast before the
            // lookup.
            return device.GetDeviceName((DeviceInfo)id);
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    /// <summary>
    /// This call takes no arguments but uses the same translation, so selecting the interface can
    /// fail with any of the seven public exceptions.
    /// </summary>
    public void SelectProprietaryHidTelephonyInterface()
    {
        try
        {
            device.SelectProprietaryHidTelephonyInterface();
        }
        catch (NotLockedFault ex)
        {
            throw new DeviceNotLockedException(ex.Message);
        }
        catch (RemovedFault ex)
        {
            throw new DeviceRemovedException(ex.Message);
        }
        catch (AccessDeniedFault ex)
        {
            throw new DeviceAccessDeniedException(ex.Message);
        }
        catch (BusyFault ex)
        {
            throw new DeviceBusyException(ex.Message);
        }
        catch (InvalidFault ex)
        {
            throw new DeviceInvalidException(ex.Message);
        }
        catch (TimeoutFault ex)
        {
            throw new DorriNor.TimeoutException(ex.Message);
        }
        catch (TransferFault ex)
        {
            throw new TransferErrorException(ex.Message);
        }
    }

    /// <summary>
    /// The text is whatever the host's ToString returns, so two wrappers over hosts with the same
    /// text print alike.
    /// </summary>
    public override String ToString()
    {
        return device.ToString();
    }

    /// <summary>
    /// The class is sealed, so the type check only rules out null and objects of other classes. Two
    /// wrappers around different host objects are equal when their paths match as ordinal strings.
    /// </summary>
    public override Boolean Equals(Object obj)
    {
        if (obj == null || GetType() != obj.GetType())
        {
            return false;
        }

        HidTelephonyDevice other = (HidTelephonyDevice)obj;
        // Equals is called on the other wrapper's path, so that path has to be non-null. A null
        // path on this side simply compares false.
        return other.UsbDevicePath.Equals(device.UsbDevicePath);
    }

    /// <summary>
    /// Hashes the USB path, so two equal wrappers over different host objects hash alike.
    /// </summary>
    public override Int32 GetHashCode()
    {
        String path = device.UsbDevicePath;
        // A null path hashes to 0 rather than throwing.
        return path == null ? 0 : path.GetHashCode();
    }

    public void Dispose()
    {
        // Only the host is disposed here. Bridges registered through the event add accessors are
        // not detached, so subscribers are expected to remove their handlers before disposing.
        device.Dispose();
    }
}
