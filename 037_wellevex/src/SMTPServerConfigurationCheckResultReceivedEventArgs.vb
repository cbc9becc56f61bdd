' Returns an SMTP server configuration check: the request ID, the settings checked, a Boolean
' result and its result text.
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports System.Security

Public Class SMTPServerConfigurationCheckResultReceivedEventArgs
    Inherits EventArgs

    Public RequestID As String
    Public Configuration As SMTPServerSettings
    Public Result As Boolean
    Public ResultText As String
End Class
