Imports ReportDesigner.myCCReporting

''' <summary>
''' The report designer window of the console: the designs opened from the report design list, saved
''' back to the server through the AdminAPI.
''' </summary>
Public Class ReportDesignForm
    Inherits DevExpress.XtraEditors.XtraForm

    Private WithEvents AdminAPI As wellevex.AdminAPI
    Private WithEvents ReportDesignerControl As ReportDesignerControl

    Public Sub New(api As wellevex.AdminAPI, Permission As VellaTo.Permissions.Base.Permission, path As String)
        Me.AdminAPI = api
        VellaTo.LookAndFeel.InitLookAndFeel(path)
        Me.ReportDesignerControl = New ReportDesignerControl With {.Dock = DockStyle.Fill}
        Me.Controls.Add(Me.ReportDesignerControl)
        Me.Size = New Size(1280, 800)
        Me.Text = wellevex.Localization.Localizer.Localize("ReportDesigner")
        ReportDesignerControl.Init(Permission)
        ReportDesignerControl.DesignerMode = ReportDesigner.DesignerMode.designer
        ReportDesignerControl.setSqlParameters(New DevExpress.DataAccess.ConnectionParameters.MsSqlConnectionParameters(api.ServerConfiguration.DatabaseServer, api.ServerConfiguration.DatabaseName, "myContactCenterReport", "<database-password>", DevExpress.DataAccess.ConnectionParameters.MsSqlAuthorizationType.SqlServer))
    End Sub

    ''' <summary>Opens the design in the designer.</summary>
    Public Sub AddReportInDesigner(Design As VellaTo.GeneralDefinitions.Struct_ReportDesign)
        ReportDesignerControl.setReportDesign(Design)
    End Sub

    Private Sub ReportDesignerControl_onReportSerialized(sender As Object, e As ReportDesigner.ReportLayoutSerializedEventArgs) Handles ReportDesignerControl.onReportSerialized
        AdminAPI.Request_Admin_Save_ReportDesign(New VellaTo.GeneralDefinitions.Struct_ReportDesign With {.ID = e.ID, .Name = e.Name, .Description = e.Description, .Design = e.serializedReport, .Owner = e.Owner})
    End Sub

    ''' <summary>A new design comes back with its ID: the open report of its name and description takes it, so its next save updates it.</summary>
    Private Sub AdminAPI_ReportDesignAdded(sender As Object, e As wellevex.Client.ReportDesignAddEventArgs) Handles AdminAPI.ReportDesignAdded
        BeginInvokeIfRequired(Me, Sub() ReportDesignerControl.updateCurrentReport(e.Design.Name, e.Design.Description, e.Design.ID))
    End Sub

    Private Sub ReportDesignForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ReportDesignerControl.StopPageBuilding()
    End Sub
End Class
