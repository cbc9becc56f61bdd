''' <summary>
''' Process-wide shared settings: a ticket tag and a preview size that defaults to 80.
''' </summary>
Public Class ConnectionSettings
    Public Shared Property TicketTAG As String
    Public Shared Property PreviewSize As Integer = 80
End Class
