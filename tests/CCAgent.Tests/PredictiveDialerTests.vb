''' <summary>
''' Sales's campaign as a predictive dialer or a broadcast: the server's dialer, PBX user 299 on the PBX
''' cluster member used for the dialer, dials the contacts of the table CampaignContacts from its own lines; the contacts'
''' phones (PBX users 201 and 202) are line managers of the test process, signed on at the PBX in a process of its own
''' with the server's dialer and Alice's window. Each mode has its own server: the dialer, once logged on, stays logged on.
''' </summary>
Public Class PredictiveDialerTests

    ''' <summary>
    ''' Rows before the server starts: Alice takes Sales's predictive calls (SkillLevelOutbound); the PBX cluster member
    ''' is used for the dialer, which signs on as 299; Sales's campaign (PreviewDialerTests.Prepare) is in the given mode.
    ''' </summary>
    Public Class PredictiveSession
        Inherits AgentSession

        Protected Overridable ReadOnly Property Mode As VellaTo.ConversationType
            Get
                Return VellaTo.ConversationType.PredictiveDialer
            End Get
        End Property

        Private _pbx As Process

        Protected Overrides Sub Prepare()
            ' The PBX in a process of its own (CLMgr.exe pbx), where the server's dialer (in the server's process), Alice's
            ' window and the contacts' phones (in this one) sign on; Alice, the Windows user, is its first user (ID 1).
            Dim start As New ProcessStartInfo("mono", """" & GetType(IpPbx.CLMgrLib.ClientLineMgrClass).Assembly.Location & """ pbx " & Environment.UserName) With {.UseShellExecute = False, .RedirectStandardOutput = True}
            start.EnvironmentVariables("CLMGR_PBX") = Address
            start.EnvironmentVariables("IPPBX_SERVER") = "127.0.0.1"
            _pbx = Process.Start(start)
            Do
                Dim line = _pbx.StandardOutput.ReadLine()
                If line Is Nothing Then Throw New InvalidOperationException("the PBX process ended")
                If line.StartsWith("PBX ") Then Exit Do
            Loop
            Environment.SetEnvironmentVariable("CLMGR_PBX", Address)
            MyBase.Prepare()
            StandIn.Execute(Database, "UPDATE AgentSkills SET SkillLevelOutbound = 1 WHERE AgentID = 1")
            StandIn.Execute(Database, "UPDATE PBXClusterMembers SET UseForDialer = 1")
            StandIn.Execute(Database, "UPDATE ServerConfiguration SET PowerDialerUser = '299', PowerDialerPassword = '', PowerDialerConnectAsWindowsUser = 0 WHERE ID = 1")
            ' At most one call for each agent free for it (MaxAllowedCallsPercentage 100): the contacts one after the other.
            StandIn.Execute(Database, "UPDATE CampaignConfiguration SET Mode = " & CInt(Mode) & ", MaxAllowedCallsPercentage = 100 WHERE ID = 1")
        End Sub

        ''' <summary>The PBX process's address: one for every session of the process (the line managers keep the first they reach).</summary>
        Private Const Address As String = "127.0.0.1:6020"

        Public Overrides Sub Dispose()
            MyBase.Dispose()
            Environment.SetEnvironmentVariable("CLMGR_PBX", Nothing)
            _pbx.Kill()
            _pbx.WaitForExit()
        End Sub
    End Class

    Public Class BroadcastSession
        Inherits PredictiveSession

        Protected Overrides ReadOnly Property Mode As VellaTo.ConversationType
            Get
                Return VellaTo.ConversationType.PredictiveBroadcast
            End Get
        End Property
    End Class

    ''' <summary>Bob (agent 2) takes Sales's predictive calls too.</summary>
    Public Class TwoAgentsSession
        Inherits PredictiveSession

        Protected Overrides Sub Prepare()
            MyBase.Prepare()
            StandIn.Execute(Database, "UPDATE AgentSkills SET SkillLevelOutbound = 1 WHERE AgentID = 2")
        End Sub
    End Class

    <CollectionDefinition("TwoAgents"), Tidy>
    Public Class TwoAgentsCollection
        Implements ICollectionFixture(Of TwoAgentsSession)
    End Class

    <CollectionDefinition("Predictive"), Tidy>
    Public Class PredictiveCollection
        Implements ICollectionFixture(Of PredictiveSession)
    End Class

    <CollectionDefinition("Broadcast"), Tidy>
    Public Class BroadcastCollection
        Implements ICollectionFixture(Of BroadcastSession)
    End Class

    ''' <summary>
    ''' Bob (201) and Carol (202) in the table; their phones signed on; the console opens Sales; the test goes on with
    ''' the phones; then the console closes the campaign and terminates the contacts still there.
    ''' </summary>
    Private Shared Sub Opened(session As AgentSession, test As Action(Of Object, Object))
        Dim api = session.API
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim phones = {"201", "202"}.Select(Function(number)
                                               Dim manager As New IpPbx.CLMgrLib.ClientLineMgrClass()
                                               Dim names As String = Nothing
                                               manager.RegisterUserEx("127.0.0.1", "127.0.0.1", number, "", 0, 0, names)
                                               Return manager
                                           End Function).ToList()
        session.StandIn.Execute(session.Database, "INSERT INTO CampaignContacts (ID, Campaign, FirstName, Phone, NumberOfContacts, ContactSuccessful) VALUES (1, 'Sales', 'Bob', '201', 0, 0), (2, 'Sales', 'Carol', '202', 0, 0)")
        Dim admin As New wellevex.AdminAPI
        AddHandler admin.Connected, Sub(s, e)
                                        admin.AdminName = ServerHost.ServerDatabase.AdministratorName
                                        admin.Password = ServerHost.ServerDatabase.AdministratorPassword
                                        admin.Request_Admin_Register()
                                    End Sub
        admin.ServerName = "127.0.0.1"
        Dim sales As wellevex.Client.GeneralDefinitions.DisplayCampaign = Nothing
        Assert.True(AgentSession.Until(Function()
                                           Try
                                               sales = admin.Campaigns.FirstOrDefault(Function(c) c.ID = 1)
                                           Catch ex As InvalidOperationException
                                           End Try
                                           Return sales IsNot Nothing
                                       End Function, 120), "the console did not log in")
        Try
            sales.ManualOpen = True
            admin.Request_Admin_Save_Campaign(sales)
            test(phones(0).DispGetLine(0), phones(1).DispGetLine(0))
        Finally
            sales.ManualOpen = False
            admin.Request_Admin_Save_Campaign(sales)
            AgentSession.Until(Function() admin.Campaigns.Any(Function(c) c.ID = 1 AndAlso Not c.ManualOpen), 10)
            For Each stayed In api.Conversations.Values.Where(Function(c) c.Campaign IsNot Nothing).ToList()
                admin.SendMessage(New VellaTo.ConversationMessaging.MSG_Conversation_Terminate With {.GUID = stayed.GUID})
            Next
            AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.Campaign IsNot Nothing), 30)
            admin.Stop()
            phones.ForEach(Sub(p) p.ReleaseUserEx())
        End Try
    End Sub

    ''' <summary>The contact's row as the dialer session writes it (ContactSuccessful, LastState, NumberOfContacts, LastAgent).</summary>
    Private Shared Function Written(session As AgentSession, id As Integer, expected As String) As Boolean
        Return AgentSession.Until(Function() session.Rows("SELECT ContactSuccessful, LastState, NumberOfContacts, LastAgent FROM CampaignContacts WHERE ID = " & id).SequenceEqual({expected}), 30)
    End Function

    <Collection("Predictive")>
    Public Class Predictive

        Private ReadOnly Session As AgentSession

        Public Sub New(session As PredictiveSession)
            Me.Session = session
        End Sub

        ''' <summary>A PredictiveDialer conversation of Alice's (each is announced to every agent).</summary>
        Private Function Hers(conversation As VellaTo.GeneralDefinitions.Struct_Conversation) As Boolean
            Return conversation.ConversationType = VellaTo.ConversationType.PredictiveDialer AndAlso conversation.Agent IsNot Nothing AndAlso conversation.Agent.ID = Session.API.Agent.ID
        End Function

        ''' <summary>
        ''' Bob's phone rings and he answers; the dialer rings Alice's soft phone and her client answers it without a click
        ''' (the conversation is ForceFeed): it shows a connected PredictiveDialer conversation on her active line, which carries on after the
        ''' server hands Bob's call to her line; he hangs up, the conversation ends and his row is written as reached
        ''' with Alice as last agent; Carol is dialled once Alice has ended her wrap-up.
        ''' </summary>
        <Fact>
        Public Sub AnAnsweredContactIsHandedToTheAgentUntilHeHangsUp()
            Dim api = Session.API
            Opened(Session, Sub(bob, carol)
                                Assert.True(AgentSession.Until(Function() bob.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 90), "Bob's phone does not ring")
                                bob.DispHookOff()
                                Dim handed As VellaTo.GeneralDefinitions.Struct_Conversation = Nothing
                                Dim talking = Function()
                                                  handed = api.Conversations.Values.FirstOrDefault(Function(c) Hers(c) AndAlso c.State = VellaTo.GeneralEnums.ConversationState.Connected)
                                                  Return handed IsNot Nothing AndAlso api.PhoneManager.HasLineInState(VellaTo.SwyxWareRelated.ChannelState.Active)
                                              End Function
                                Assert.True(AgentSession.Until(talking), "no connected PredictiveDialer conversation on her active line")
                                Assert.False(AgentSession.Until(Function() Not talking(), 10), "the call ended when it was handed to her line")
                                Assert.False(carol.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, "Carol is dialled beside Bob")
                                Dim guid = handed.GUID
                                bob.DispHookOn()
                                Assert.True(AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.GUID = guid), 60), "the conversation did not end")
                                Assert.True(Written(Session, 1, CInt(VellaTo.GeneralEnums.OutboundConversationSuccessState.Successful) & "|" & CInt(VellaTo.GeneralEnums.OutboundContactState.Connected) & "|1|Alice"),
                                            String.Join(",", Session.Rows("SELECT ContactSuccessful, LastState, NumberOfContacts, LastAgent FROM CampaignContacts WHERE ID = 1")))
                                api.Request_Wrapup(False)
                                Assert.True(AgentSession.Until(Function() carol.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 60), "Carol is not dialled")
                                carol.DispHookOn()
                            End Sub)
        End Sub

    End Class

    <Collection("TwoAgents")>
    Public Class TwoAgents

        Private ReadOnly Session As AgentSession

        Public Sub New(session As TwoAgentsSession)
            Me.Session = session
        End Sub

        ''' <summary>
        ''' Bob (agent 2) ends his wrap-up while Alice talks with the contact Bob: Carol is dialled for him.
        ''' </summary>
        <Fact>
        Public Sub ASecondFreeAgentGetsACallWhileTheFirstIsConnected()
            Dim api = Session.API
            Dim agent = Session.Bob
            AgentSession.Until(Function() agent.Agent.Wrapup, 5)
            Opened(Session, Sub(bob, carol)
                                Assert.True(AgentSession.Until(Function() bob.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 90), "Bob's phone does not ring")
                                bob.DispHookOff()
                                Assert.True(AgentSession.Until(Function() api.Conversations.Values.Any(Function(c) c.State = VellaTo.GeneralEnums.ConversationState.Connected AndAlso c.Agent IsNot Nothing AndAlso c.Agent.ID = 1)), "Alice is not connected")
                                agent.Request_Wrapup(False)
                                Assert.True(AgentSession.Until(Function() carol.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 60), "Carol is not dialled")
                                bob.DispHookOn()
                                carol.DispHookOn()
                            End Sub)
        End Sub

    End Class

    <Collection("Broadcast")>
    Public Class Broadcast

        Private ReadOnly Session As AgentSession

        Public Sub New(session As BroadcastSession)
            Me.Session = session
        End Sub

        ''' <summary>
        ''' A broadcast plays its message (BROADCAST_1.wav, a second of silence, in the server's Audio folder) to a contact
        ''' who answers and hangs up when it has played: Bob's row is written as reached, with no agent.
        ''' </summary>
        <Fact>
        Public Sub AnAnsweredContactHearsTheMessageAndIsHungUp()
            Dim audio = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "wellevex Limited", "myContactCenter", "Server", "Audio")
            IO.Directory.CreateDirectory(audio)
            Using wave As New IO.BinaryWriter(IO.File.Create(IO.Path.Combine(audio, "BROADCAST_1.wav")))
                ' RIFF/WAVE, PCM mono 8 kHz 8 bit: 8000 bytes a second.
                wave.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : wave.Write(36 + 8000) : wave.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
                wave.Write(16) : wave.Write(CShort(1)) : wave.Write(CShort(1)) : wave.Write(8000) : wave.Write(8000) : wave.Write(CShort(1)) : wave.Write(CShort(8))
                wave.Write(Text.Encoding.ASCII.GetBytes("data")) : wave.Write(8000) : wave.Write(Enumerable.Repeat(CByte(128), 8000).ToArray())
            End Using
            Opened(Session, Sub(bob, carol)
                                Assert.True(AgentSession.Until(Function() bob.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 90), "Bob's phone does not ring")
                                bob.DispHookOff()
                                Assert.True(AgentSession.Until(Function() bob.DispState = VellaTo.SwyxWareRelated.ChannelState.Inactive, 30), "the dialer did not hang up after the message")
                                Assert.True(Written(Session, 1, CInt(VellaTo.GeneralEnums.OutboundConversationSuccessState.Successful) & "|" & CInt(VellaTo.GeneralEnums.OutboundContactState.Connected) & "|1|"),
                                            String.Join(",", Session.Rows("SELECT ContactSuccessful, LastState, NumberOfContacts, LastAgent FROM CampaignContacts WHERE ID = 1")))
                            End Sub)
        End Sub

    End Class

End Class
