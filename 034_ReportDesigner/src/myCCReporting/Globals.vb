' Holds process-wide reporting state: a shared trace instance, a template-view flag, and default
' SQL Server connection parameters.
Option Explicit On 
Option Strict On

Imports wellevex.CoreLib.Common
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.DataAccess.ConnectionParameters

Imports wellevex.Tracing
Imports wellevex.Versioning

Namespace myCCReporting
    Public Module Globals

        ''' <summary>
        ''' Built once, on first use of the module, with the reporting facility and switch.
        ''' </summary>
        Public trace As New Trace(TraceFacilities.ReportingTraceFacility, _
                          TraceSwitches.ReportingTraceSwitch, _
                          AssemblyChecker.GetAssemblyVersion)


        ''' <summary>
        ''' Starts False; shared, so any change is seen by all readers.
        ''' </summary>
        Public viewAsFullTemplate As Boolean = False

        ''' <summary>
        ''' SQL Server authentication; one shared instance, so editing its members affects every
        ''' caller.
        ''' </summary>
        Public Property sqlConnectionParameters() As MsSqlConnectionParameters =
        New MsSqlConnectionParameters() With {
            .AuthorizationType = MsSqlAuthorizationType.SqlServer,
            .DatabaseName = "myContactCenter",
            .Password = "<password>",
            .ServerName = "dbserver.example",
            .UserName = "sa"
        }
    End Module
End Namespace
