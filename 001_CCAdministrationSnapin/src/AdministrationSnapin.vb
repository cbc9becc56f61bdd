' Declares the root MMC scope node of the snap-in, with attributes that register its identity, its
' about text and the other node type it extends, and holds the forms and controls that its other
' partial parts share.
Imports System.ComponentModel
Imports System.IO.Compression
Imports Microsoft.Win32
Imports Microsoft.ManagementConsole
Imports CCAdministrationShared
Imports CCAdministrationSnapin.CampaignAdmin
Imports System.Management
Imports VellaTo.AlarmSystem
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Tools
Imports NAudio.Wave
Imports System.Data.SqlClient
Imports AgentCollection = CCAdministrationShared.AgentCollection

<Microsoft.ManagementConsole.SnapInSettingsAttribute("06CAE9BE-0E18-4f16-8AE7-B014A5C58005"),
  Microsoft.ManagementConsole.SnapInAboutAttribute("Call Center Server"),
  Microsoft.ManagementConsole.Advanced.ExtendsNodeTypeAttribute("F0BF4F10-83C2-4d40-9A06-8901B0394C9D")>
Partial Public Class AdministrationSnapin : Inherits ScopeNode

#Region " Component Designer generated code "

    Private components As System.ComponentModel.IContainer

#End Region

    Private SplashScreen As SplashScreen
    ''' <summary>
    ''' This is a separate field from Info below, so two InfoForm instances can be held
    ''' independently.
    ''' </summary>
    Private BackupInfo As InfoForm
    Private ProfileNode As ScopeNode
    Private versionInfo As myCCControls.VersionInfo
    ''' <summary>
    ''' This field and the next are WithEvents, so Handles clauses in the partial class bind to
    ''' their events, and assigning a new instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents LicensingManager As LicenseManager
    Friend WithEvents CleanDBForm As CleanDatabaseForm
    Private Info As InfoForm
    Friend WithEvents InfoPopup As DevExpress.XtraBars.Alerter.AlertControl
End Class
