' Shows a report designer beside a list of stored report designs and keeps that list in step with
' the API. The constructor sets up look and feel, permissions, designer mode and the SQL
' connection, then fills the list, and every report-design event from the API rebuilds it.
' Double-clicking an entry loads it into the designer. When the designer serializes a layout, the
' form decides whether to save it.
Imports ReportDesigner.myCCReporting
Imports wellevex.Agent
Imports VellaTo
Imports DevExpress.LookAndFeel
Imports wellevex.Client
Imports wellevex.Localization
Imports wellevex.Tickets

Public Class ReportDesignerForm

    ''' <summary>
    ''' Declared WithEvents so that the four API_ReportDesign* handlers below are wired to it, and
    ''' each of them triggers a full list rebuild.
    ''' </summary>
    Private WithEvents API As AgentAPI

    Public Sub New(api As AgentAPI, Permission As Permissions.Base.Permission)

        ' Dieser Aufruf ist für den Designer erforderlich.
        Me.API = api
        InitializeComponent()
        ' Look and feel is initialized from the application folder first, so that the theme in the
        ' agent's profile can then be applied as the skin.
        VellaTo.LookAndFeel.InitLookAndFeel(Application.StartupPath)
        DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(api.Agent.EffectiveAgentProfile.Theme)
        ReportDesignerControl.Init(Permission)

        ReportDesignerControl.DesignerMode = ReportDesigner.DesignerMode.designer

        ' The designer's data connection uses SQL Server authentication with a fixed report login
        ' against the API's database server and database name.
        Dim SqlParameters As DevExpress.DataAccess.ConnectionParameters.MsSqlConnectionParameters = New DevExpress.DataAccess.ConnectionParameters.MsSqlConnectionParameters(api.DatabaseServer, api.DatabaseName, "myContactCenterReport", "<REPORT_DB_PASSWORD>", DevExpress.DataAccess.ConnectionParameters.MsSqlAuthorizationType.SqlServer)
        ReportDesignerControl.setSqlParameters(SqlParameters)

        refreshReportDesignList()
    End Sub

    ''' <summary>
    ''' Clears and refills the whole list, so added, deleted, updated and received designs all take
    ''' the same path. Any exception is shown in an error message box instead of being thrown.
    ''' </summary>
    Private Sub refreshReportDesignList()
        Me.InvokeIfRequired(Sub()
                                Try
                                    ReportDesignListBoxControl.Items.Clear()
                                    For Each d As GeneralDefinitions.Struct_ReportDesign In Me.API.ReportDesigns
                                        ' Lists only general designs (no Owner) and designs owned
                                        ' by the current agent; designs owned by other agents are
                                        ' hidden.
                                        If d.Owner Is Nothing OrElse d.Owner = Me.API.Agent.ID Then
                                            ReportDesignListBoxControl.Items.Add(d)
                                        End If
                                    Next
                                Catch ex As Exception
                                    DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, wellevex.Localization.Localizer.Localize("Hint"), MessageBoxButtons.OK, MessageBoxIcon.Error)

                                End Try
                            End Sub)
    End Sub

    Private Sub API_ReportDesignAdded(sender As Object, e As ReportDesignAddEventArgs) Handles API.ReportDesignAdded
        refreshReportDesignList()
    End Sub

    Private Sub API_ReportDesignDeleted(sender As Object, e As ReportDesignDeleteEventArgs) Handles API.ReportDesignDeleted
        refreshReportDesignList()
    End Sub

    Private Sub API_ReportDesignsReceived(sender As Object, e As ReportDesignsReceivedEventArgs) Handles API.ReportDesignsReceived
        refreshReportDesignList()
    End Sub

    Private Sub API_ReportDesignUpdated(sender As Object, e As ReportDesignUpdateEventArgs) Handles API.ReportDesignUpdated
        refreshReportDesignList()
    End Sub

    Private Sub ReportDesignerControl_onReportSerialized(sender As Object, e As ReportDesigner.ReportLayoutSerializedEventArgs) Handles ReportDesignerControl.onReportSerialized
        Dim d As New GeneralDefinitions.Struct_ReportDesign
        d.ID = e.ID
        d.Name = e.Name
        d.Description = e.Description
        d.Design = e.serializedReport
        d.ID = e.ID
        d.Owner = e.Owner

        ' There are three cases. With no Owner and ID 0, the design is new, so it gets the current
        ' agent as owner and is saved. Any design with an Owner is saved as it is. With no Owner
        ' and a nonzero ID, for example 7, it is a general design, so it is not saved and only a
        ' hint is shown.
        If d.Owner Is Nothing AndAlso d.ID = 0 Then
            d.Owner = API.Agent.ID
            API.Save_SupervisorReportDesign(d)
        Else
            If d.Owner IsNot Nothing Then
                API.Save_SupervisorReportDesign(d)
            Else
                DevExpress.XtraEditors.XtraMessageBox.AllowCustomLookAndFeel = True
                DevExpress.XtraEditors.XtraMessageBox.Show(wellevex.Localization.Localizer.Localize("GeneralDesignsNotSavedToStore"), wellevex.Localization.Localizer.Localize("Hint"), MessageBoxButtons.OK)
            End If
        End If
    End Sub

    Private Sub ReportDesignListBoxControl_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ReportDesignListBoxControl.MouseDoubleClick
        Dim d As GeneralDefinitions.Struct_ReportDesign = ReportDesignListBoxControl.SelectedItem
        ReportDesignerControl.setReportDesign(d)
    End Sub

    Private Sub ReportDesignerForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ReportDesignerControl.StopPageBuilding()
    End Sub

    Private Sub ReportDesignerForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing the WithEvents field detaches this closed window from the shared API's events.
        Me.API = Nothing
    End Sub

    Private Sub ReportDesignerForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        ' The designer fills the width the list leaves: a client width of 1200 with a 250-wide
        ' list gives 950.
        ReportDesignerControl.Width = Me.ClientSize.Width - ReportDesignListBoxControl.Width

    End Sub
End Class
