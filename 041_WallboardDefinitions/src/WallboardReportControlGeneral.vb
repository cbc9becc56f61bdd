''' <summary>
''' Shares a single server configuration property across the whole project.
''' </summary>
Public Module WallboardReportControlGeneral

    Public Property Server As VellaTo.GeneralDefinitions.Struct_ServerConfiguration

End Module
