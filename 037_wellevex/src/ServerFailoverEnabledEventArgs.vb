' Reports in a single Boolean property whether server failover is enabled.
Imports VellaTo

Public Class ServerFailoverEnabledEventArgs
    Inherits EventArgs

    Public Property FailoverEnabled As Boolean

End Class
