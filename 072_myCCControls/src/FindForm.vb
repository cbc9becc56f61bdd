' Keeps at most one find window open and passes the client API through to its embedded find
' control. Create reuses the shared instance until the form closes or loses its handle, and when
' shown the form closes itself unless the agent profile permits searching.
Imports wellevex.Client
Imports wellevex.Localization


Public Class FindForm
    Private Shared TheFindForm As FindForm = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Property API As ClientAPI
        Get
            Return FindControl.API
        End Get
        Set(value As ClientAPI)
            Me.FindControl.API = value
        End Set
    End Property


    Private Sub FindForm_HandleDestroyed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed, Me.Closed
        ' Clearing the shared reference makes the next Create build a new form rather than return
        ' this one.
        TheFindForm = Nothing
    End Sub


    Public Shared Function Create(ByVal API As ClientAPI) As FindForm
        If TheFindForm Is Nothing Then
            TheFindForm = New FindForm
            TheFindForm.API = API
        End If

        Return TheFindForm
    End Function


    Private Sub FindForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Not CType(API, wellevex.Agent.AgentAPI).Agent.EffectiveAgentProfile.PermitSearchModule Then
            Me.Close()
        End If

        Me.Text = Localizer.Localize("Find")

        Me.FindControl.Dock = DockStyle.Fill
    End Sub



End Class
