' Shows a dialog asking whether an agent may log off, and answers through the agent API given to
' the constructor. The answer is a MSG_Agent_Request_Logoff_Permission carrying the Agent stored
' in the public field. The Shown handler fills the title, header, agent label and buttons with
' localized text, so Agent must be assigned before the form is shown. Each button sends one
' message and then closes the form, and FormClosed drops the API reference. Exceptions in every
' handler are logged through GeneralTrace instead of being raised.
Imports DevExpress.XtraEditors
Imports wellevex.CoreLib.Extensions
Imports wellevex.Localization
Imports wellevex.Messaging
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions

Public Class LogoffRequestForm

    ''' <summary>
    ''' Set by the caller before the form is shown; it is read for the label and copied into both
    ''' answer messages.
    ''' </summary>
    Public Agent As GeneralDefinitions.Struct_Agent
    Private WithEvents API As wellevex.Agent.AgentAPI

    Private Sub LogoffRequestForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Releases the API held since construction; the button handlers rely on it being set until
        ' the form closes.
        API = Nothing
    End Sub

    Private Sub ActivityRequest_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            Me.Text = Localizer.Localize("LogoffRequest")
            Me.Header.Text = Me.Text
            ' The label reads the localized word for "Agent", a colon and a space, then the
            ' agent's name.
            Me.UserNameLBL.Text = $"{Localizer.Localize("Agent")}: {Agent.Name}"
            Me.BTNOK.Text = Localizer.Localize("Yes")
            Me.BTNCANCEL.Text = Localizer.Localize("No")

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTNOK_Click(sender As Object, e As EventArgs) Handles BTNOK.Click
        Try
            Dim Message As New MSG_Agent_Request_Logoff_Permission With {
                .Agent = Agent,
                .ConstraintReason = New ConstraintReason With {
                    .Permission = ConstraintPermission.Permitted
                }
            }
            ' Yes sends Permitted and No sends Deny; closing from the title bar sends no answer
            ' at all.
            API.SendMessage(Message)
            ' Close comes after SendMessage, so if sending throws, the form stays open and the
            ' error is only logged.
            Me.Close()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCANCEL_Click(sender As Object, e As EventArgs) Handles BTNCANCEL.Click
        Try
            Dim Message As New MSG_Agent_Request_Logoff_Permission With {
                .Agent = Agent,
                .ConstraintReason = New ConstraintReason With {
                    .Permission = ConstraintPermission.Deny
                }
            }
            API.SendMessage(Message)
            Me.Close()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Public Sub New(API As wellevex.Agent.AgentAPI)
        Try
            Me.API = API
            ' API is stored before InitializeComponent, and a failure in either is logged while
            ' construction still completes.
            Me.InitializeComponent()

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

End Class
