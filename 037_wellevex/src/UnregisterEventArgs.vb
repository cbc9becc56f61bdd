' Gives the reason for an unregistration together with a name.
Imports VellaTo.GeneralDefinitions

Public Class UnregisterEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public UnregisterReason As UnregisterReason
    Public Name As String
#End Region
End Class
