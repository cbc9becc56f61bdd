' Returns a POP server configuration check: the request ID, the settings checked, a Boolean result
' and its text.
Imports VellaTo.EMail
Imports VellaTo.GeneralDefinitions

Public Class POPServerConfigurationCheckResultReceivedEventArgs
    Inherits EventArgs

    Public RequestID As String
    Public Configuration As MailServerSettings
    Public Result As Boolean
    Public ResultText As String
End Class
