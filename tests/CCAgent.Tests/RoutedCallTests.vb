''' <summary>An incoming call for Sales that the PBX's call routing (CLMgr.exe) places on the PBX process Alice's window shares (PredictiveDialerTests.PredictiveSession).</summary>
<Collection("Predictive")>
Public Class RoutedCallTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As PredictiveDialerTests.PredictiveSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>Once Alice's wrap-up is over, the routing runner places a Sales call from 201.</summary>
    Private Function Route() As Process
        Dim api = Session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim start As New ProcessStartInfo("mono", """" & GetType(IpPbx.CLMgrLib.ClientLineMgrClass).Assembly.Location & """ 201 300 Sales English") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True}
        start.EnvironmentVariables("IPPBX_SERVER") = "127.0.0.1"
        Return Process.Start(start)
    End Function

    ''' <summary>The runner reads Connected; then the caller hangs up and the runner ends the call.</summary>
    Private Shared Sub ConnectedUntilTheCallerHangsUp(routing As Process)
        Dim line As String
        Do
            line = routing.StandardOutput.ReadLine()
        Loop Until line Is Nothing OrElse line = "state: Connected"
        Assert.Equal("state: Connected", line)
        routing.StandardInput.WriteLine("hangup")
        Assert.EndsWith("ended: the caller hung up", routing.StandardOutput.ReadToEnd().Trim())
    End Sub

    ''' <summary>The routed call rings Alice's phone from the caller; her accept button answers it and the ACD reads Connected; the caller hangs up.</summary>
    <Fact>
    Public Sub ARoutedCallRingsAliceAndIsConnectedWhenSheAnswers()
        Dim api = Session.API
        Using routing = Route()
            Assert.True(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.Any(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Ringing), 60), "Alice's phone does not ring")
            Session.Click("BTN_AcceptPhoneCall")
            ConnectedUntilTheCallerHangsUp(routing)
        End Using
    End Sub

    ''' <summary>Under her profile's ForceFeed (AutoCallPick) the routed call is answered without a click; after the caller's hang-up her lines are on hook.</summary>
    <Fact>
    Public Sub AForceFeedAgentsRoutedCallIsConnectedWithoutAClick()
        Dim api = Session.API
        Try
            Assert.True(RecordingJobTests.SetForceFeed(api, True), "no ForceFeed")
            Using routing = Route()
                Assert.True(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.Any(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Active), 60), "the call was not answered")
                ConnectedUntilTheCallerHangsUp(routing)
            End Using
            Assert.True(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.All(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Inactive)), "a line is off hook")
        Finally
            RecordingJobTests.SetForceFeed(api, False)
        End Try
    End Sub

End Class
