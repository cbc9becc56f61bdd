/*
 * Mutable event data holding a NotificationKind and an active flag. HidTelephonyDevice's
 * StateChanged bridge receives it from the host. Both fields keep their default values until they
 * are set.
 */
using System;

internal sealed class StateChangeArgs : EventArgs
{
    private NotificationKind state;
    private Boolean isActive;

    public NotificationKind GetState()
    {
        return state;
    }

    public void SetState(NotificationKind state)
    {
        this.state = state;
    }

    public Boolean GetIsActive()
    {
        return isActive;
    }

    public void SetIsActive(Boolean isActive)
    {
        this.isActive = isActive;
    }
}
