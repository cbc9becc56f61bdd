Imports ReportDesigner.myCCReporting
Imports wellevex.Agent
Imports VellaTo

Namespace myCCControls

    ''' <summary>
    ''' The reports an agent without designer permission may run: the stored designs that are shared or the agent's
    ''' own; a double click opens one in the report designer control in viewer mode.
    ''' </summary>
    Public Class AgentReportControl
        Inherits UserControl

        Private WithEvents _API As AgentAPI
        Private WithEvents ReportDesignListBox As New ListBox With {.Dock = DockStyle.Left, .Width = 250}
        Private ReadOnly ReportViewer As New ReportDesignerControl With {.Dock = DockStyle.Fill}

        Public Sub New()
            Controls.Add(ReportViewer)
            Controls.Add(ReportDesignListBox)
        End Sub

        Public Property API As AgentAPI
            Get
                Return _API
            End Get
            Set(ByVal value As AgentAPI)
                _API = value
                If value Is Nothing Then Return
                ReportViewer.Init(Permissions.Base.Permission.Read)
                ReportViewer.DesignerMode = ReportDesigner.DesignerMode.viewer
                ReportViewer.setSqlParameters(New DevExpress.DataAccess.ConnectionParameters.MsSqlConnectionParameters(value.DatabaseServer, value.DatabaseName, "myContactCenterReport", "<REPORT_DB_PASSWORD>", DevExpress.DataAccess.ConnectionParameters.MsSqlAuthorizationType.SqlServer))
                RefreshReportDesignList()
            End Set
        End Property

        Private Sub API_ReportDesignsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _API.ReportDesignAdded, _API.ReportDesignDeleted, _API.ReportDesignsReceived, _API.ReportDesignUpdated
            RefreshReportDesignList()
        End Sub

        Private Sub RefreshReportDesignList()
            Me.InvokeIfRequired(Sub()
                                    ReportDesignListBox.Items.Clear()
                                    For Each d As GeneralDefinitions.Struct_ReportDesign In API.ReportDesigns
                                        If d.Owner Is Nothing OrElse d.Owner = API.Agent.ID Then ReportDesignListBox.Items.Add(d)
                                    Next
                                End Sub)
        End Sub

        Private Sub ReportDesignListBox_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ReportDesignListBox.MouseDoubleClick
            If ReportDesignListBox.SelectedItem IsNot Nothing Then ReportViewer.setReportDesign(ReportDesignListBox.SelectedItem)
        End Sub

    End Class

End Namespace
