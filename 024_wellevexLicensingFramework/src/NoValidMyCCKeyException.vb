''' <summary>
''' Exception type carrying only a caller-supplied message, distinguished by its type.
''' </summary>
Public Class NoValidMyCCKeyException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

End Class
