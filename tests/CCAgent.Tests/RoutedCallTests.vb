''' <summary>An incoming call for Sales that the PBX's call routing (CLMgr.exe) places on the PBX process Alice's window shares (PredictiveDialerTests.PredictiveSession).</summary>
<Collection("Predictive")>
Public Class RoutedCallTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As PredictiveDialerTests.PredictiveSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>The routed call rings Alice's phone from the caller; her accept button answers it and the ACD reads Connected; the caller hangs up.</summary>
    <Fact>
    Public Sub ARoutedCallRingsAliceAndIsConnectedWhenSheAnswers()
        Dim api = Session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim start As New ProcessStartInfo("mono", """" & GetType(IpPbx.CLMgrLib.ClientLineMgrClass).Assembly.Location & """ 201 300 Sales English") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True}
        start.EnvironmentVariables("IPPBX_SERVER") = "127.0.0.1"
        Using routing = Process.Start(start)
            Assert.True(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.Any(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Ringing), 60), "Alice's phone does not ring")
            Session.Click("BTN_AcceptPhoneCall")
            Dim line As String
            Do
                line = routing.StandardOutput.ReadLine()
            Loop Until line Is Nothing OrElse line = "state: Connected"
            Assert.Equal("state: Connected", line)
            routing.StandardInput.WriteLine("hangup")
            Assert.EndsWith("ended: the caller hung up", routing.StandardOutput.ReadToEnd().Trim())
        End Using
    End Sub

End Class
