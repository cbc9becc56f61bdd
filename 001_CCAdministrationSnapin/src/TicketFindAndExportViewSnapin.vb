' Hosts a ticket search and export control as an MMC form view and hands it the client API taken
' from the view description. For administrator sessions it re-translates the control whenever the
' administrator's culture changes. The culture handler is attached in OnInitialize and removed in
' OnShutdown.
Imports wellevex.Client
Imports Microsoft.ManagementConsole
Imports VellaTo
Imports myCCControls
Imports wellevex

Public Class TicketFindAndExportViewSnapin
    Inherits FormView

    Dim Api As ClientAPI

    Sub New()

    End Sub


    ''' <summary>
    ''' Expects ViewDescriptionTag to hold a ClientAPI and Control to be a
    ''' TicketFindAndExportToolset. A failed cast is traced, and the base initialization still runs
    ''' in Finally.
    ''' </summary>
    Protected Overrides Sub OnInitialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)
        Try
            Api = DirectCast(Me.ViewDescriptionTag, ClientAPI)
            DirectCast(Me.Control, TicketFindAndExportToolset).Api = Api
            DirectCast(Me.Control, TicketFindAndExportToolset).Dock = DockStyle.Fill

            If TypeOf Api Is AdminAPI Then
                AddHandler DirectCast(Api, AdminAPI).AdministratorCultureChanged, AddressOf AdministratorCultureChanged_Handler
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnInitialize(status)
        End Try
    End Sub


    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        Try
            If TypeOf Api Is AdminAPI Then
                RemoveHandler DirectCast(Api, AdminAPI).AdministratorCultureChanged, AddressOf AdministratorCultureChanged_Handler
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub


    Private Sub AdministratorCultureChanged_Handler(sender As Object, e As EventArgs)
        Try
            DirectCast(Me.Control, TicketFindAndExportToolset).TranslateUI()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
End Class
