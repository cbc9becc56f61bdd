Imports VellaTo

''' <summary>
''' Calendar control for the automatic rendering of Crystal reports (the administration's Crystal
''' report form edits a report's render calendar with it).
''' </summary>
Public Class Calendar_CrystalReportRenderingControl
    Inherits BaseCalendarControl(Of GeneralDefinitions.Struct_CrystalReport_AutoRenderConfig)

End Class
