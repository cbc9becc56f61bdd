' Lets an administrator answer one agent's request to go into wrap-up. The caller passes the admin
' server to the constructor and must set Agent before the form is shown. OK sends a wrap-up
' permission message marked Permitted and Cancel sends the same message marked Deny, both
' addressed to Agent.ID, and then the form closes.
Imports wellevex
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports CCAdministrationShared.SharedFunctions

Public Class WrapupRequest
    ''' <summary>
    ''' Public field the caller assigns after construction; the Shown handler reads its name and
    ''' both buttons use its ID.
    ''' </summary>
    Public Agent As Struct_Agent
#Region "Constructor"
    Public Sub New(server As AdminAPI)
        Try
            Me.AdminServer = server
            Me.InitializeComponent()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Properties"
    Private WithEvents AdminServer As AdminAPI
#End Region

#Region "Eventhandler"
    ''' <summary>
    ''' Texts are set on Shown rather than in the constructor, because the constructor does not
    ''' receive Agent.
    ''' </summary>
    Private Sub ActivityRequest_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.Text = wellevex.Localization.Localizer.Localize("WrapupRequest")
            Me.Header.Text = Me.Text
            Me.UserNameLBL.Text = $"{wellevex.Localization.Localizer.Localize("Agent")}: {Agent.Name}"
            Me.BTN_OK.Text = wellevex.Localization.Localizer.Localize("OK")
            Me.BTN_CANCEL.Text = wellevex.Localization.Localizer.Localize("Cancel")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNOK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        Try
            Dim newMessage As New MSG_Agent_Wrapup_Permission With {
                .AgentID = Me.Agent.ID,
                .ConstraintReason = New ConstraintReason With {
                    .Permission = ConstraintPermission.Permitted
                    }
                    }
            ' If sending throws, the catch logs it, Close is skipped and the dialog stays open.
            Me.AdminServer.SendMessage(newMessage)
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCANCEL_Click(sender As Object, e As EventArgs) Handles BTN_CANCEL.Click
        Try
            Dim newMessage As New MSG_Agent_Wrapup_Permission With {
                .AgentID = Me.Agent.ID,
                .ConstraintReason = New ConstraintReason With {
                    .Permission = ConstraintPermission.Deny
                    }
                    }
            Me.AdminServer.SendMessage(newMessage)
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

End Class
