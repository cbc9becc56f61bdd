/*
 * Device session that re-sends its light every 3 seconds while dialing and sends ringer requests
 * to mic mute when a display is present.
 */
using System.Threading;
using Microsoft.Win32.SafeHandles;


internal sealed partial class ButtonOutputDevice : DeviceSession
{
    private Timer refreshTimer;
    public ButtonOutputDevice(string devicePath, string name)
        : base(devicePath, name)
    {
        // A dueTime of -1 creates the timer stopped, so no refresh runs until SetLight starts it.
        refreshTimer = new Timer(new TimerCallback(OnRefreshTick), null, -1, 3000);
        isVerified = true;
    }
    public override void SetRinger(bool value)
    {
        // With a display, the ringer request is sent as mic mute and the base ringer is never
        // called.
        if (HasDisplay())
        {
            SetMicMute(value);
        }
        else
        {
            base.SetRinger(value);
        }
    }
    public override void SetLight(bool on, bool flag)
    {
        if (IsDialing())
        {
            // When on, a dueTime of 0 fires the first refresh at once and then every 3000 ms; when
            // off, -1 stops it.
            refreshTimer.Change(on ? 0 : -1, 3000);
        }
        base.SetLight(on, flag);
    }
    internal override void UpdateInterrupted(bool first, bool second)
    {
        base.UpdateInterrupted(first, second);
        // isInterrupted is read after the base update, so lock and busy mirror the new value.
        SetLocked(isInterrupted);
        SetBusy(isInterrupted);
    }
    public override void Dispose()
    {
        refreshTimer.Dispose();
        base.Dispose();
    }
    private void OnRefreshTick(object state)
    {
        try
        {
            base.SetLight(true, false);
        }
        catch
        {
            // Any failure stops the refreshes until SetLight turns them on again.
            refreshTimer.Change(-1, 3000);
        }
    }
}
