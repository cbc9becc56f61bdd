' Asks the user whether an agent may run an activity, then sends the answer back over the agent
' API. The caller passes the API to the constructor and must set the public Agent and Activity
' fields before the form is shown, because the Shown handler reads them to fill the labels. Both
' buttons send the same permission message, which differs only in the permission value, and then
' close the form. Closing the form drops the API reference.
Imports wellevex.Agent
Imports wellevex.Localization.Localizer
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions

Public Class ActivityRequestForm
    Public Agent As Struct_Agent
    Public Activity As Struct_Activity
    Private WithEvents API As AgentAPI


    Private Sub ActivityRequestForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        API = Nothing
    End Sub

    Private Sub ActivityRequest_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try
            Text = wellevex.Localization.Localizer.Localize("ActivityRequest")
            Header.Text = Text
            UserNameLBL.Text = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Agent"), Agent.Name)

            ' With no activity, all three activity labels are blanked rather than left showing
            ' their designer text.
            If Not Activity Is Nothing Then
                ActivityNameLBL.Text = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Activity"), Activity.Name)
                If Not String.IsNullOrEmpty(Activity.Description) Then
                    ActivityDescriptionLBL.Text = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Description"), Activity.Description)
                Else
                    ActivityDescriptionLBL.Text = ""
                End If
                ' The duration is taken as seconds, so a value of 3725 displays as 01:02:05.
                DurationLBL.Text = New TimeSpan(0, 0, Activity.Duration).ToString
            Else
                ActivityNameLBL.Text = ""
                ActivityDescriptionLBL.Text = ""
                DurationLBL.Text = ""

            End If

            BTN_OK.Text = wellevex.Localization.Localizer.Localize("Yes")
            BTN_CANCEL.Text = wellevex.Localization.Localizer.Localize("No")
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub


    Private Sub BTNOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Try
            ' The Yes answer is sent as Permitted. It goes out before Close because FormClosed
            ' clears the API reference.
            Dim ACR As New MSG_Agent_Request_Activity_Permission With {
               .Agent = Me.Agent,
               .Activity = Me.Activity,
               .ConstraintReason = New ConstraintReason With {.Permission = ConstraintPermission.Permitted}
            }
            API.SendMessage(ACR)

            Me.Close()

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        Try
            ' This mirrors the OK handler but sends Deny. If sending throws, Close is skipped and
            ' the form stays open.
            Dim ACR As New MSG_Agent_Request_Activity_Permission With {
                .Agent = Me.Agent,
               .Activity = Me.Activity,
               .ConstraintReason = New ConstraintReason With {.Permission = ConstraintPermission.Deny}
            }
            API.SendMessage(ACR)

            Me.Close()

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Public Sub New(ByVal API As AgentAPI)
        Try
            ' The API is stored before the designer controls are built.
            Me.API = API
            InitializeComponent()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub
End Class
