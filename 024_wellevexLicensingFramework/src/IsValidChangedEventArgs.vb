''' <summary>
''' Event argument type carrying no data beyond what EventArgs provides.
''' </summary>
Public Class IsValidChangedEventArgs : Inherits EventArgs
End Class
