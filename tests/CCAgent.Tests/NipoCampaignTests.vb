Imports DotNetty.Transport.Channels
Imports wellevex.Netty.Nipo

''' <summary>
''' A NIPO campaign: the NIPO master, played here with part 069's messages and codec on the server's NIPO port
''' 8007, opens Survey's campaign, logs Alice on and hands it numbers when the server asks for them; the server's dialer
''' (the predictive dialer's server, with the PBX in a process of its own) dials them and reports back.
''' </summary>
<Collection("Predictive")>
Public Class NipoCampaignTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As PredictiveDialerTests.PredictiveSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>
    ''' Rows before the server starts: the skill Survey (3) and its campaign, closed, whose numbers come from the NIPO
    ''' master under the name "survey"; Alice takes its predictive calls.
    ''' </summary>
    Public Shared Sub Prepare(server As ServerHost.ServerDatabase)
        server.StandIn.Execute(server.Database, "INSERT INTO Skills (ID, Name, Description, Deleted, IsDummy) VALUES (3, 'Survey', 'Survey', 0, 0)")
        server.StandIn.Execute(server.Database, "INSERT INTO AgentSkills (ID, AgentID, SkillID, SkillLevel, SkillLevelOutbound) VALUES (3, 1, 3, 1, 1)")
        Using hours As New RentaRen.RentaRen(Of String), connection As New SqlClient.SqlConnection(server.ConnectionString)
            Dim open = hours.CreateAppointment(DevExpress.XtraScheduler.AppointmentType.Normal)
            open.Start = Today.AddDays(-1)
            open.End = Today.AddDays(2)
            hours.Appointments.Add(open)
            connection.Open()
            Dim campaign As New SqlClient.SqlCommand("INSERT INTO CampaignConfiguration (ID, CampaignName, Description, Language, Mode, ManualOpen, Business_Hours, MaxAlertingTime, " &
                "ContactDatasourceType, ExternalCampaignName, CacheSize, MaxLinesAllowed) VALUES (3, 'Survey', 'Survey', 'English', @Mode, 0, @Hours, 30, @Nipo, 'survey', 2, 1)", connection)
            campaign.Parameters.AddWithValue("@Mode", CInt(VellaTo.ConversationType.PredictiveDialer))
            campaign.Parameters.AddWithValue("@Hours", wellevex.Serializer.ProtoBufSerializer.Serialize(hours))
            campaign.Parameters.AddWithValue("@Nipo", CInt(VellaTo.GeneralEnums.ContactDatasourceType.Nipo))
            campaign.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The NIPO master's end of a connection: the server's pipeline (NipoListener) and what it receives.</summary>
    Private Class NipoMaster
        Inherits SimpleChannelInboundHandler(Of NipoMessageBase)

        Public ReadOnly Received As New Concurrent.ConcurrentQueue(Of NipoMessageBase)
        Private ReadOnly _group As New DotNetty.Transport.Channels.MultithreadEventLoopGroup(1)
        Private ReadOnly _channel As IChannel

        Public Sub New()
            Dim encoding As New Text.UnicodeEncoding()
            _channel = New DotNetty.Transport.Bootstrapping.Bootstrap().Group(_group).Channel(Of DotNetty.Transport.Channels.Sockets.TcpSocketChannel)().
                Handler(New DotNetty.Transport.Channels.ActionChannelInitializer(Of IChannel)(
                    Sub(channel) channel.Pipeline.AddLast(New CharBasedFrameDecoder(Chr(13)), New DotNetty.Codecs.StringDecoder(encoding), New DotNetty.Codecs.StringEncoder(encoding),
                                                          New NipoDecoder(), New NipoEncoder(), Me))).
                ConnectAsync(Net.IPAddress.Loopback, 8007).Result
        End Sub

        Protected Overrides Sub ChannelRead0(context As IChannelHandlerContext, message As NipoMessageBase)
            Received.Enqueue(message)
        End Sub

        Public Sub Send(message As NipoMessageBase)
            _channel.WriteAndFlushAsync(message).Wait()
        End Sub

        ''' <summary>The first message received of the type that matches, once it has come.</summary>
        Public Function Receives(Of T As NipoMessageBase)(Optional match As Func(Of T, Boolean) = Nothing, Optional seconds As Integer = 60) As T
            Dim found As T = Nothing
            AgentSession.Until(Function()
                                   found = Received.OfType(Of T)().FirstOrDefault(Function(m) match Is Nothing OrElse match(m))
                                   Return found IsNot Nothing
                               End Function, seconds)
            Assert.True(found IsNot Nothing, GetType(T).Name & " not received; received: " & String.Join(" | ", Received))
            Return found
        End Function

        Public Sub Close()
            _channel.CloseAsync().Wait()
            _group.ShutdownGracefullyAsync().Wait()
        End Sub
    End Class

    ''' <summary>
    ''' The master opens "survey", logs Alice on by her number (AL, AA); the server asks for numbers (GN) and is handed
    ''' two (SN): 298, which the PBX does not reach, and 232, a customer's phone that answers when it rings. The dialer
    ''' dials them: the first is handed back at its call's close (NB), the second reaches Alice, a PredictiveDialer
    ''' conversation of Survey, and the server reports her connected to it (CS, CO with its number's ID).
    ''' </summary>
    <Fact>
    Public Sub TheMastersNumbersAreDialledAndReachTheAgent()
        Dim api = Session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim customer As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim names As String = Nothing
        customer.RegisterUserEx("127.0.0.1", "127.0.0.1", "232", "", 0, 0, names)
        Dim phone As Object = customer.DispGetLine(0)
        Dim master As New NipoMaster()
        Try
            master.Send(New OpenCampaignNipoMessage("survey", 1, NipoDialType.Predictive, 0, 0))
            Assert.Null(master.Receives(Of AcknowledgeNipoMessage)(Function(m) m.MessageId = 1).ErrorText)
            master.Send(New AgentLogonNipoMessage("survey", "alice", "", "MyCC:100", 7, 2, Nothing))
            Assert.Null(master.Receives(Of AcknowledgeNipoMessage)(Function(m) m.MessageId = 2).ErrorText)
            master.Send(New AgentAvailableNipoMessage("alice", 3))
            master.Receives(Of AcknowledgeNipoMessage)(Function(m) m.MessageId = 3)

            Assert.True(master.Receives(Of GetTelephoneNumbersNipoMessage)(Function(m) m.CampaignName = "survey", 120).NumberOfTelephonenumbers > 0)
            master.Send(New TelephoneNumberNipoMessage("survey", {"298"}, 4710))
            master.Send(New TelephoneNumberNipoMessage("survey", {"232"}, 4711))

            Assert.True(AgentSession.Until(Function() phone.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 120), "the customer's phone does not ring")
            phone.DispHookOff()
            Dim survey = Function(c As VellaTo.GeneralDefinitions.Struct_Conversation) c.ConversationType = VellaTo.ConversationType.PredictiveDialer
            Dim talking = Function() api.Conversations.Values.Any(Function(c) survey(c) AndAlso c.State = VellaTo.GeneralEnums.ConversationState.Connected) AndAlso
                                     api.PhoneManager.HasLineInState(VellaTo.SwyxWareRelated.ChannelState.Active)
            Assert.True(AgentSession.Until(talking, 60), "no connected PredictiveDialer conversation on her active line")
            master.Receives(Of AgentConnectStateNipoMessage)(Function(m) m.AgentName = "alice" AndAlso m.ConnectState = NipoAgentConnectState.ConnectedToRemoteParty)
            master.Receives(Of AgentConnectNipoMessage)(Function(m) m.AgentName = "alice" AndAlso m.TelephoneNumberId = 4711)
            ' They talk: the call carries on on her line after the dialer has handed it over.
            Threading.Thread.Sleep(5000)
            Assert.True(AgentSession.Until(talking, 30), "the call did not carry on on her line")
            phone.DispHookOn()
            Assert.True(AgentSession.Until(Function() Not api.Conversations.Values.Any(survey), 60), "the call did not end")
            master.Send(New AgentCallFinishedNipoMessage("alice", False, 1, 5))
            master.Receives(Of AcknowledgeNipoMessage)(Function(m) m.MessageId = 5)
            Assert.Equal("survey", master.Receives(Of SendBackTelephoneNumberNipoMessage)(Function(m) m.TelephoneNumberId = 4710, 120).CampaignName)
            Assert.DoesNotContain(master.Received.OfType(Of SendBackTelephoneNumberNipoMessage)(), Function(m) m.TelephoneNumberId = 4711)
        Finally
            ' The master logs her off and closes the campaign.
            master.Send(New AgentLogoffNipoMessage("alice", 8))
            master.Send(New CloseCampaignNipoMessage With {.CampaignName = "survey", .MessageId = 9})
            AgentSession.Until(Function() master.Received.OfType(Of AcknowledgeNipoMessage)().Any(Function(m) m.MessageId = 9))
            master.Close()
            customer.ReleaseUserEx()
        End Try
    End Sub

End Class
