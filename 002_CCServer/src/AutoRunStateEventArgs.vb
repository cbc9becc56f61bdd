' Carries an AutoRunState value as the payload of an event.
Imports VellaTo

Public Class AutoRunStateEventArgs
    Inherits EventArgs

    Property AutoRunState As AutoRunState

End Class
