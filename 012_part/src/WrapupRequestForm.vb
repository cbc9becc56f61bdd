' Presents one agent's wrap-up request to the supervisor and returns the decision as a
' MSG_Agent_Request_Wrapup_Permission through the API. The caller passes the API to the
' constructor. It must set Agent before the form is shown, because Shown reads Agent.Name and both
' buttons copy Agent into the message. Errors at every step are written to GeneralTrace instead of
' being shown to the user.
Imports DevExpress.XtraEditors.Controls
Imports wellevex.Agent
Imports VellaTo.AgentMessaging
Imports wellevex.Localization
Imports VellaTo

''' <summary>
''' Dialog through which a supervisor answers an agent's wrap-up request: Yes sends Permitted and No
''' sends Deny, both for the agent in Agent.
''' </summary>
Public Class WrapupRequestForm
    ''' <summary>
    ''' Set by the caller before showing; both answers send this value back unchanged as the
    ''' message's Agent.
    ''' </summary>
    Public Agent As GeneralDefinitions.Struct_Agent

    Private WithEvents API As AgentAPI

    Private Sub WrapupRequestForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        API = Nothing
    End Sub

    Private Sub ActivityRequest_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.Text = Localizer.Localize("WrapupRequest")
            Me.Header.Text = Me.Text
            ' Titles, the agent label and the button captions are localized when the form is
            ' shown, not in the designer.
            Me.UserNameLBL.Text = $"{Localizer.Localize("Agent")}: {Agent.Name}"
            Me.BTN_OK.Text = Localizer.Localize("Yes")
            Me.BTN_CANCEL.Text = Localizer.Localize("No")

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' BTN_OK is the AcceptButton, so Enter also sends Permitted.
    ''' </summary>
    Private Sub BTNOK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        Try
            Dim msg As MSG_Agent_Request_Wrapup_Permission = New MSG_Agent_Request_Wrapup_Permission With {
            .Agent = Agent,
            .ConstraintReason = New VellaTo.ConstraintReason With {.Permission = VellaTo.ConstraintPermission.Permitted}
        }
            ' Close runs only after SendMessage returns; if sending throws, the error is traced
            ' and the dialog stays open.
            API.SendMessage(msg)
            Me.Close()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCANCEL_Click(sender As Object, e As EventArgs) Handles BTN_CANCEL.Click
        Try
            Dim msg As MSG_Agent_Request_Wrapup_Permission = New MSG_Agent_Request_Wrapup_Permission With {
                .Agent = Agent,
                .ConstraintReason = New VellaTo.ConstraintReason With {.Permission = VellaTo.ConstraintPermission.Deny}
            }
            API.SendMessage(msg)
            Me.Close()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Public Sub New(API As AgentAPI)
        Try
            Me.API = API
            InitializeComponent()

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub
End Class
