''' <summary>
''' Carries no data of its own and only derives from System.EventArgs.
''' </summary>
Public Class CacheContentChangedEventArgs
  Inherits System.EventArgs
End Class
