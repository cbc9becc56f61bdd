Imports wellevex.Agent
Imports VellaTo.GeneralEnumeration
Imports VellaTo
Imports DevExpress.Utils

Public Class AgentReportForm
    Public Sub New(API As AgentAPI)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        VellaTo.LookAndFeel.InitLookAndFeel(Application.StartupPath)
        ' The skin comes from the agent's effective profile, so API must not be Nothing here.
        DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(API.Agent.EffectiveAgentProfile.Theme)
        AgentReportControl.API = API
    End Sub

    Private Sub AgentReportForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing the control's API detaches this closed window from the shared API's events.
        AgentReportControl.API = Nothing
    End Sub
End Class
