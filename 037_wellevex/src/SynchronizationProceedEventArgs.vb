''' <summary>
''' Reports synchronization progress as two counts: the number synchronized and All.
''' </summary>
Public Class SynchronizationProceedEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Synchronized As Integer
    Public [All] As Integer
#End Region

End Class
