' Exception type that passes its message unchanged to the base Exception.
Imports wellevex.CoreLib.Extensions

Public Class TraceSettingsStoreException
    Inherits Exception

    Public Sub New(Message As String)
        MyBase.New(Message)
    End Sub

End Class
