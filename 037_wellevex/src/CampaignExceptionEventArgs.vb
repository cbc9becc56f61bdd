''' <summary>
''' Carries a campaign exception to handlers as an ID plus two strings.
''' </summary>
Public Class CampaignExceptionEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public ID As Integer
    Public [Exception] As String
    Public ExceptionString As String
#End Region
End Class
