' Carries a rich presence change: the new state, the previous state, and whether it answers a
' change request.
Imports VellaTo.GeneralEnums

Public Class RichPresenceStateChangeEventArgs
    Inherits EventArgs

    Public Property State As RichPresenceState

    Public Property PreviousState As RichPresenceState

    Public Property IsStateChangeRequestAnswere As Boolean

End Class
