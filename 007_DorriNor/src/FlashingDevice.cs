/*
 * Session that blinks its ringer and LED from a 300 ms timer while dialing. SetLight only arms or
 * disarms the blink flags. Each tick flips a phase and writes it to whichever outputs are armed,
 * giving 300 ms on and 300 ms off. flashLock keeps the flags and the writes in step between
 * callers and the timer thread.
 */
using System.Threading;
using Microsoft.Win32.SafeHandles;


internal sealed class FlashingDevice : DeviceSession
{
    private readonly Timer flashTimer;
    private bool flashPhase;
    private bool flashRinger;
    private bool flashMute;
    private bool flashLed;
    private readonly object flashLock = new object();
    internal FlashingDevice(string devicePath, string name)
        : base(devicePath, name)
    {
        flashTimer = new Timer(new TimerCallback(OnFlashTick), null, 300, 300);
        isPending = true;
    }
    public override void SetRinger(bool value)
    {
        if (IsDialing())
        {
            lock (flashLock)
            {
                // A direct ringer request disarms ringer blinking so the next tick does not
                // overwrite it.
                flashRinger = false;
            }
        }
        base.SetRinger(value);
    }
    public override void SetLight(bool on, bool flag)
    {
        // When not dialing, the call does nothing, and the base SetLight is never reached.
        if (IsDialing())
        {
            lock (flashLock)
            {
                flashRinger = on;
                flashLed = on;
                if (!on)
                {
                    // On stop, the ringer and LED are set to CanTransfer() and IsStarted() instead
                    // of being left at the last phase.
                    base.SetRinger(CanTransfer());
                    base.SetLedEnabled(IsStarted());
                }
            }
        }
    }
    internal override void RaiseDeviceState(ControlId control, bool? state)
    {
        // Only Phase is forwarded, as Busy; every other control is dropped.
        if (control == ControlId.Phase)
        {
            base.RaiseDeviceState(ControlId.Busy, state);
        }
    }
    public override void Dispose()
    {
        flashRinger = false;
        flashMute = false;
        flashLed = false;
        flashTimer.Dispose();
        base.Dispose();
    }
    private void OnFlashTick(object state)
    {
        flashPhase = !flashPhase;
        lock (flashLock)
        {
            try
            {
                if (flashRinger)
                {
                    base.SetRinger(flashPhase);
                }
                if (flashLed)
                {
                    base.SetLedEnabled(flashPhase);
                }
            }
            catch
            {
                // Any device error disarms all blinking. The timer keeps ticking but writes
                // nothing.
                flashRinger = false;
                flashMute = false;
                flashLed = false;
            }
        }
    }
}
