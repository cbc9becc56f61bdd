sealed partial class ButtonOutputDevice : DeviceSession
{
    /// <summary>
    /// Group and button IDs for GN_USB_SetButtonOutput: SetMicMute picks one of the two hook IDs
    /// and SetLedEnabled uses the mute ID.
    /// </summary>
    private const ushort GN_BTN_GROUP_PHONE = 8;
    private const ushort GN_BTN_ID_OffHook = 42;
    private const ushort GN_BTN_ID_OnHook = 43;
    private const ushort GN_BTN_ID_Mute = 33;

    /// <summary>
    /// Sends the off-hook ID when enabled and the on-hook ID otherwise. isInterrupted, SetLocked
    /// and SetBusy take the same flag only after the device reports success.
    /// </summary>
    public override void SetMicMute (bool enabled)
    {
        if (!IsDialing ())
            throw new NotLockedFault ("Device is not open");
        if (deviceInfo == null)
            throw new RemovedFault ("Device is 'null'");

        System.Diagnostics.Trace.WriteLine (string.Format ("{0}: Turn {1} hook state", ProtocolVersion (), enabled));

        GN_USB_RetCode retCode;
        // Protocol major version 1 or lower gets fixed true and false as the last two arguments.
        // Later versions get the flag and true, so version 2.0 with enabled false sends the
        // on-hook ID with false and true.
        if (ProtocolVersion ().Major <= 1)
            retCode = GnUsbApi.GN_USB_SetButtonOutput (deviceInfo.DeviceID, GN_BTN_GROUP_PHONE, enabled ? GN_BTN_ID_OffHook : GN_BTN_ID_OnHook, true, false);
        else
            retCode = GnUsbApi.GN_USB_SetButtonOutput (deviceInfo.DeviceID, GN_BTN_GROUP_PHONE, enabled ? GN_BTN_ID_OffHook : GN_BTN_ID_OnHook, enabled, true);

        if (retCode != GN_USB_RetCode.GN_USB_Success)
        {
            System.Diagnostics.Trace.WriteLine (string.Format ("{0}: Failed to turn {1} hook state", ProtocolVersion (), enabled));
            ThrowForReturnCode (retCode);
            return;
        }

        isInterrupted = enabled;
        SetLocked (enabled);
        SetBusy (enabled);
    }

    public override void SetLedEnabled (bool enabled)
    {
        if (!this.IsDialing ())
            throw new NotLockedFault ("Device is not open");
        if (deviceInfo == null)
            throw new RemovedFault ("Device is 'null'");

        System.Diagnostics.Trace.WriteLine (string.Format ("{0}: Turn {1} mute state", ProtocolVersion (), enabled));

        GN_USB_RetCode returnValue = GnUsbApi.GN_USB_SetButtonOutput (deviceInfo.DeviceID, GN_BTN_GROUP_PHONE, GN_BTN_ID_Mute, enabled, true);

        if (returnValue != GN_USB_RetCode.GN_USB_Success)
        {
            System.Diagnostics.Trace.WriteLine (string.Format ("{0}: Failed to turn {1} mute state", ProtocolVersion (), enabled));
            ThrowForReturnCode (returnValue);
            return;
        }

        // Set only on success, so a failed call leaves isEnabled at its previous value.
        isEnabled = enabled;
    }
}
