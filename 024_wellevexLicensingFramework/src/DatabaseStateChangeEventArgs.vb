''' <summary>
''' Event data whose only content is a settable DatabaseState value.
''' </summary>
Public Class DatabaseStateChangeEventArgs
    Inherits EventArgs
    Public Property State As DatabaseState

End Class
