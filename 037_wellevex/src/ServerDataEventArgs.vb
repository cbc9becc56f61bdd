' Passes a single server configuration structure to event handlers.
Imports VellaTo.GeneralDefinitions

Public Class ServerDataEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Data As Struct_ServerConfiguration
#End Region

End Class
