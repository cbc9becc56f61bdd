sealed partial class BusylightDevice : DeviceSession
{
    /// <summary>
    /// Sends the enabled flag to GN_USB_SetBusylightState under syncRoot. It returns silently when
    /// isAvailable is false, ErrorCode() is false or HasError() is true, and throws when
    /// IsDialing() is false or deviceInfo is null.
    /// </summary>
    public override void SetRingingState (bool enabled)
    {
        if (isAvailable == false || !this.ErrorCode () || this.HasError ())
            return;

        if (!this.IsDialing ())
            throw new NotLockedFault ("Device is not open");

        bool lockTaken = false;
        object state = null;

        try
        {
            // Keeping the locked object in state lets finally release that same object even if
            // syncRoot is later reassigned.
            System.Threading.Monitor.Enter (state = syncRoot, ref lockTaken);

            if (deviceInfo == null)
                throw new RemovedFault ("Device is 'null'");

            System.Diagnostics.Trace.WriteLine (string.Format ("{0}: Turn {1} busy light", this.ErrorCode (), enabled));

            GN_USB_RetCode returnValue = GnUsbApi.GN_USB_SetBusylightState (deviceInfo.DeviceID, lightState, enabled);

            // A code other than the enum default is only traced, and the caller sees no error.
            if (returnValue != default (GN_USB_RetCode))
            {
                System.Diagnostics.Trace.WriteLine (string.Format ("{0}: Failed to turn {1} busy light, return value: {2}", this.ErrorCode (), enabled, returnValue));
            }
        }
        finally
        {
            if (lockTaken)
                System.Threading.Monitor.Exit (state);
        }
    }
}
