' Reports a power dialer test by pairing the logon data with a result string.
Imports VellaTo.GeneralDefinitions

Public Class PowerDialerTestResultEventArgs
    Inherits System.EventArgs

#Region "Public Properties"
    Public LoginData As Struct_PowerDialerLogonData
    Public Result As String
#End Region

End Class
