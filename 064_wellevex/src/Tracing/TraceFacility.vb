' Carries the label a Trace prints in its facility column.
Namespace Tracing
Public Class TraceFacility
    Public Property Name As String

    Public Sub New(name As String)
        Me.Name = name
    End Sub

End Class
End Namespace
