' Shows one agent's request for an activity and sends the administrator's answer back through the
' admin API. The caller passes the API object to the constructor and fills the public Agent and
' Activity fields before showing the form, and the Shown handler then reads them to fill the
' localized captions and labels. OK replies with a Permitted permission message and Cancel with a
' Deny one, each carrying the same Agent and Activity, and both then close the form. Exceptions in
' every handler are logged to the admin trace and not rethrown.
Imports CCAdministrationShared
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AgentMessaging
Public Class ActivityRequest
    Public Agent As Struct_Agent
    Public Activity As Struct_Activity
    Private WithEvents Server As wellevex.AdminAPI

    Private Sub ActivityRequest_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.Text = wellevex.Localization.Localizer.Localize("ActivityRequest")
            Header.Text = Me.Text
            UserNameLBL.Text = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Agent"), Agent.Name)
            ' When there is no activity, the name, description and duration labels are left blank,
            ' so no activity member is read.
            If Not Activity Is Nothing Then
                ActivityNameLBL.Text = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Activity"), Activity.Name)
                If Not String.IsNullOrEmpty(Activity.[Description]) Then
                    ActivityDescriptionLBL.Text = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Description"), Activity.[Description])
                Else
                    ActivityDescriptionLBL.Text = ""
                End If
                ' Duration is read as seconds, so a value of 90 shows as "00:01:30".
                DurationLBL.Text = New TimeSpan(0, 0, Activity.Duration).ToString()
            Else
                ActivityNameLBL.Text = ""
                ActivityDescriptionLBL.Text = ""
                DurationLBL.Text = ""
            End If
            BTN_OK.Text = wellevex.Localization.Localizer.Localize("OK")
            BTN_CANCEL.Text = wellevex.Localization.Localizer.Localize("Cancel")
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNOK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        Try
            ' The reply carries the same Agent and Activity that were displayed, and differs from
            ' the Cancel reply only in its permission.
            Dim _M As New MSG_Agent_Request_Activity_Permission With {
                .Agent = Agent, .Activity = Activity, .ConstraintReason = New VellaTo.ConstraintReason With {.Permission = VellaTo.ConstraintPermission.Permitted}}
            Server.SendMessage(_M)
            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCANCEL_Click(sender As Object, e As EventArgs) Handles BTN_CANCEL.Click
        Try
            Dim _M As New MSG_Agent_Request_Activity_Permission With {
                .Agent = Agent, .Activity = Activity, .ConstraintReason = New VellaTo.ConstraintReason With {.Permission = VellaTo.ConstraintPermission.Deny}}
            Server.SendMessage(_M)
            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Public Sub New(ByVal server As wellevex.AdminAPI)
        Try
            Me.Server = server
            InitializeComponent()
        Catch ex As Exception
            CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

End Class
