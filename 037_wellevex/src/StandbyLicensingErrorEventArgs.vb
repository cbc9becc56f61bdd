' Reports a standby licensing error: the server type and an integer for each missing license
' feature.
Imports wellevex.LicensingFramework
Imports VellaTo.GeneralDefinitions

Public Class StandbyLicensingErrorEventArgs
    Inherits System.EventArgs

    Public Property ServerType As ServerType
    Public Missing_Licenses As Generic.Dictionary(Of Feature, Integer)

End Class
