Imports wellevex.Tracing

''' <summary>
''' The agent client's start against the server behind its licence check: PBX sign-on, the dispatcher's answer,
''' the logon on the server's agent port.
''' </summary>
<Collection("Agent")>
Public Class ConnectTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
    End Sub

    <Fact>
    Public Sub SignsOnAtThePbxAsksTheDispatcherAndLogsOn()
        Assert.True(AgentSession.Until(Function() Session.LoggedOn, 120), "the agent did not log on")
        Assert.Equal(1L, Session.API.ID)
        Assert.Equal("127.0.0.1", Session.API.PhoneManager.ConnectedPBX)
        Assert.True(AgentSession.Until(Function() Session.Form.Text.EndsWith("Alice")), Session.Form.Text)
        ' The status bar counts the conversations, the buttons tell their module's state.
        Assert.StartsWith(wellevex.Localization.Localizer.Localize("Connected"), Session.Field(Of DevExpress.XtraBars.BarStaticItem)("_ConnectedContacts_BarText").Caption)
        Assert.True(AgentSession.Until(Function() Session.Field(Of DevExpress.XtraEditors.SimpleButton)("_BTN_Reporting").SuperTip?.Items.Count > 0))
    End Sub

    ''' <summary>
    ''' Her client keeps the trace levels the server sent it (at her logon: Off for every key, as for an agent its trace
    ''' settings do not list): her next start takes them from the client's store before it has a server connection,
    ''' where a new process's switches stand at Error.
    ''' </summary>
    <Fact>
    Public Sub TheNextStartTakesTheTraceLevelsTheLastStartWasSent()
        Dim switches = {TraceSwitches.AgentTraceSwitch, TraceSwitches.DataTraceSwitch, TraceSwitches.LineTraceSwitch, TraceSwitches.ScriptTraceSwitch, TraceSwitches.AgentMessagingTraceSwitch, TraceSwitches.SoftPhoneTraceSwitch, TraceSwitches.ReportingTraceSwitch}
        Assert.True(AgentSession.Until(Function() Session.LoggedOn AndAlso switches.All(Function(s) s.Level = TraceLevel.Off)), "the logon's trace levels are not in force")
        Dim closing = Session.Form
        For Each switch In switches
            switch.Level = TraceLevel.Error
        Next
        Assert.True(Session.CloseForm(), "the agent's window did not close")
        Dim connection = TriState.True
        Dim taken = AgentSession.Until(Function()
                                           Dim started = Session.Form
                                           If started Is closing OrElse Not switches.All(Function(s) s.Level = TraceLevel.Off) Then Return False
                                           connection = Session.API.IsMCCConnected
                                           Return True
                                       End Function, 120)
        Assert.True(AgentSession.Until(Function() Session.Form IsNot closing AndAlso Session.LoggedOn, 120), "the next start did not log on")
        Assert.True(taken, "the next start did not take the stored trace levels")
        Assert.NotEqual(TriState.True, connection)
    End Sub

End Class
