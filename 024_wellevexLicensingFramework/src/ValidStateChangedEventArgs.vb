''' <summary>
''' Adds no members to EventArgs, so the event carries no data.
''' </summary>
Public Class ValidStateChangedEventArgs
    Inherits EventArgs
End Class
