' Binds BaseCalendarControl to Struct_Report_AutoRenderConfig, adding no members of its own.
Imports VellaTo

Public Class CalendarControl_ReportRendering
    Inherits BaseCalendarControl(Of GeneralDefinitions.Struct_Report_AutoRenderConfig)

End Class
