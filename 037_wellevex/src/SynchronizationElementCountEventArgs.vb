''' <summary>
''' Carries a single element count for synchronization to handlers.
''' </summary>
Public Class SynchronizationElementCountEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Count As Integer
#End Region

End Class
