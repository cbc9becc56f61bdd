''' <summary>An incoming call for Sales that the PBX's call routing (CLMgr.exe) places on the PBX process Alice's window shares.</summary>
<Collection("Routed")>
Public Class RoutedCallTests

    ''' <summary>Alice's window signed on at the PBX in a process of its own (CLMgr.exe pbx), where the routing signs the caller on.</summary>
    Public Class RoutedSession
        Inherits AgentSession

        Private _pbx As Process

        Protected Overrides Sub Prepare()
            Dim start As New ProcessStartInfo("mono", """" & GetType(IpPbx.CLMgrLib.ClientLineMgrClass).Assembly.Location & """ pbx " & Environment.UserName) With {.UseShellExecute = False, .RedirectStandardOutput = True}
            start.EnvironmentVariables("CLMGR_PBX") = "127.0.0.1:6020"
            start.EnvironmentVariables("IPPBX_SERVER") = "127.0.0.1"
            _pbx = Process.Start(start)
            Do
            Loop Until _pbx.StandardOutput.ReadLine().StartsWith("PBX ")
            Environment.SetEnvironmentVariable("CLMGR_PBX", "127.0.0.1:6020")
            MyBase.Prepare()
        End Sub

        Public Overrides Sub Dispose()
            MyBase.Dispose()
            Environment.SetEnvironmentVariable("CLMGR_PBX", Nothing)
            _pbx.Kill()
        End Sub
    End Class

    <CollectionDefinition("Routed"), Tidy>
    Public Class RoutedCollection
        Implements ICollectionFixture(Of RoutedSession)
    End Class

    Private ReadOnly Session As AgentSession

    Public Sub New(session As RoutedSession)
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
