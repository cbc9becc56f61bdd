' Reports an administrator login: the administrator record, a tri-state result, the detailed login
' result, whether licensing is OK, and the logged-in host.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Public Class RegisterEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Administrator As Struct_Administrator
    Public State As TriState ' signals the result of the login
    Public LoginResult As LoginResult
    Public LicensingOK As Boolean
    Public LoggedinHost As String

#End Region
End Class
