''' <summary>
''' Exception whose Message returns exactly the constructor's text; no inner exception is kept.
''' </summary>
Public Class MCCException
    Inherits Exception

    Private _Message As String

    Public Sub New(Message As String)
        _Message = Message
    End Sub

    Public Overrides ReadOnly Property Message As String
        Get
            Return _Message
        End Get
    End Property
End Class
