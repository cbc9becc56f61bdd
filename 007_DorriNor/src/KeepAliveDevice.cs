/*
 * Adds blinking on top of DeviceSession's light control. A timer ticks every 300 ms and, while
 * isBlinking is set, toggles the light through the base UpdateLight. SetLight and UpdateLight
 * change isBlinking only while IsDialing is true, and blinkLock keeps those changes in step with
 * the timer callback.
 */
using System.Threading;

internal sealed class KeepAliveDevice : DeviceSession
{
    private bool blinkState;
    private bool isBlinking;
    private System.Threading.Timer blinkTimer;
    private readonly object blinkLock = new object();

    /// <summary>
    /// Instantiates a new instance of the KeepAliveDevice class.
    /// </summary>
    public KeepAliveDevice(string lockname, string memlockname)
        : base(lockname, memlockname)
    {
        this.blinkTimer = new System.Threading.Timer(this.OnBlinkTimer, null, 300, 300);
    }

    public override void UpdateLight(bool busylighton)
    {
        if (this.IsDialing())
        {
            lock (this.blinkLock)
            {
                this.isBlinking = false;
            }
        }

        base.UpdateLight(busylighton);
    }

    public override void SetLight(bool busylighton, bool persist)
    {
        if (this.IsDialing())
        {
            lock (this.blinkLock)
            {
                this.isBlinking = busylighton;
                if (!busylighton)
                {
                    // Turning blinking off also forces the light off, so it does not stay lit in
                    // the last blink phase.
                    base.UpdateLight(false);
                }
            }
        }

        base.SetLight(busylighton, persist);
    }

    public override void Dispose()
    {
        this.blinkTimer.Dispose();
        base.Dispose();
    }

    private void OnBlinkTimer(object state)
    {
        // blinkState flips on every tick, even when not blinking, so a new blink starts from
        // whichever phase the toggle has reached.
        this.blinkState = !this.blinkState;
        lock (this.blinkLock)
        {
            if (this.isBlinking)
            {
                try
                {
                    base.UpdateLight(this.blinkState);
                }
                catch
                {
                }
            }
        }
    }
}
