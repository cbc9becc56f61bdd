' Hosts a PersonalDataManager control in an MMC form view and hands it the API object taken from
' ViewDescriptionTag. When that API is an AdminAPI, a change of the administrator's culture makes
' the control translate its UI again, and OnShutdown removes that subscription.
Imports Microsoft.ManagementConsole
Public Class PersonalDataViewSnapin
    Inherits Microsoft.ManagementConsole.FormView

    Private Api As wellevex.Client.ClientAPI

    Protected Overrides Sub OnInitialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)

        Try
            Api = Me.ViewDescriptionTag 'contains adminapi or superviser api
            CType(Me.Control, myCCControls.PersonalDataManager).Api = Api
            CType(Me.Control, Control).Dock = DockStyle.Fill
            If TypeOf Api Is wellevex.AdminAPI Then AddHandler CType(Api, wellevex.AdminAPI).AdministratorCultureChanged, AddressOf AdministratorCultureChanged_Handler

        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' Base initialization runs in Finally, so it happens even if the cast or the
            ' assignment above fails.
            MyBase.OnInitialize(status)
        End Try
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        Try
            ' Uses the same type test as OnInitialize, so the handler is removed only where it was
            ' added.
            If TypeOf Api Is wellevex.AdminAPI Then RemoveHandler CType(Api, wellevex.AdminAPI).AdministratorCultureChanged, AddressOf AdministratorCultureChanged_Handler
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    Private Sub AdministratorCultureChanged_Handler(sender As Object, e As EventArgs)

        Try
            CType(Me.Control, myCCControls.PersonalDataManager).TranslateUI()
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try

    End Sub

End Class
