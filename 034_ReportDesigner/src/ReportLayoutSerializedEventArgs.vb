''' <summary>
''' Carries a report layout's serialized bytes with its name, description, ID and owner.
''' </summary>
Public Class ReportLayoutSerializedEventArgs
    Inherits EventArgs

    Public serializedReport As Byte()
    Public Name As String
    Public Description As String
    Public ID As Integer
    Public Owner As Long?

End Class
