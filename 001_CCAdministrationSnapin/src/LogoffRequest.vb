' A dialog that answers an agent's logoff request. On Shown it localizes its texts and displays
' the agent's name. OK sends an MSG_Agent_Logoff_Permission marked Permitted through the AdminAPI
' passed to the constructor, Cancel sends the same message marked Deny, and either button then
' closes the form. The caller must set Agent before showing the form, because the Shown handler
' and both buttons read it.
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports wellevex
Imports wellevex.Messaging
Imports wellevex.Client
Imports wellevex.Localization


Public Class LogoffRequest
    ''' <summary>
    ''' Set by the caller after construction. Both the displayed name and the outgoing message come
    ''' from this field.
    ''' </summary>
    Public Agent As Struct_Agent
    Private WithEvents Server As AdminAPI

    Private Sub ActivityRequest_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        Try
            ' Texts are set on Shown rather than in the constructor, so an Agent assigned after
            ' New is already available.
            Text = Localizer.Localize("LogoffRequest")
            Header.Text = Text
            ' Produces text such as "Agent: " followed by the agent's name.
            UserNameLBL.Text = String.Format("{0}: {1}", Localizer.Localize("Agent"), Agent.Name)
            BTNOK.Text = Localizer.Localize("OK")
            BTNCANCEL.Text = Localizer.Localize("Cancel")

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNOK_Click(sender As Object, e As EventArgs) Handles BTNOK.Click
        Dim Permission_Logoff As MSG_Agent_Logoff_Permission
        Try
            Permission_Logoff = New MSG_Agent_Logoff_Permission
            Permission_Logoff.Agent = Agent
            Permission_Logoff.AgentID = Agent.ID
            ' The message carries both the agent and its ID, and Permitted grants the logoff.
            Permission_Logoff.ConstraintReason = New ConstraintReason With {.Permission = ConstraintPermission.Permitted}
            Server.SendMessage(Permission_Logoff)
            ' The form closes only if sending succeeded. When an exception is raised, it is traced
            ' and the dialog stays open.
            Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCANCEL_Click(sender As Object, e As EventArgs) Handles BTNCANCEL.Click
        Dim Permission_Logoff As MSG_Agent_Logoff_Permission
        Try
            Permission_Logoff = New MSG_Agent_Logoff_Permission
            Permission_Logoff.Agent = Agent
            Permission_Logoff.AgentID = Agent.ID
            ' The only difference from the OK handler is Deny instead of Permitted.
            Permission_Logoff.ConstraintReason = New ConstraintReason With {.Permission = ConstraintPermission.Deny}
            Server.SendMessage(Permission_Logoff)
            Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Public Sub New(ByVal server As AdminAPI)
        Try
            ' The server is stored before InitializeComponent, and failures in either step are
            ' traced instead of being rethrown to the caller.
            Me.Server = server
            InitializeComponent()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
End Class
