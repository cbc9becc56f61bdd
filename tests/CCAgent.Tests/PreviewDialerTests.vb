''' <summary>
''' A preview dialer campaign: Sales's campaign reads its contacts through unixODBC and FreeTDS from a table
''' of the SQL Server stand-in, presents a contact to Alice and dials it from her line when she accepts.
''' </summary>
<Collection("Agent")>
Public Class PreviewDialerTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>
    ''' Rows before the server starts: Alice takes Sales's preview calls; Sales's campaign, closed by hand, is a preview
    ''' dialer whose contacts are the stand-in's table CampaignContacts (empty), read through FreeTDS.
    ''' </summary>
    Public Shared Sub Prepare(server As ServerHost.ServerDatabase)
        server.StandIn.Execute(server.Database, "UPDATE AgentSkills SET SkillLevelPreviewCall = 1 WHERE AgentID = 1")
        server.StandIn.Execute(server.Database, "CREATE TABLE CampaignContacts (ID int NOT NULL PRIMARY KEY, Campaign nvarchar(255), FirstName nvarchar(255), Phone nvarchar(255), " &
                               "LastAgent nvarchar(255), LastDialTime datetime, RedialTime datetime, LastState int, NumberOfContacts int, ContactSuccessful int)")
        Dim port = server.StandIn.Server.Split(","c)(1)
        Using hours As New RentaRen.RentaRen(Of String), connection As New SqlClient.SqlConnection(server.ConnectionString)
            Dim open = hours.CreateAppointment(DevExpress.XtraScheduler.AppointmentType.Normal)
            open.Start = Today.AddDays(-1)
            open.End = Today.AddDays(2)
            hours.Appointments.Add(open)
            connection.Open()
            Dim campaign As New SqlClient.SqlCommand("INSERT INTO CampaignConfiguration (ID, CampaignName, Description, Language, Mode, ManualOpen, Business_Hours, MaxAlertingTime, MaxTransferTimeToAgent, " &
                "ContactDatasourceType, DataSource, TableName, CampaignNameField, PrimaryKeyField, FirstNameField, PhoneField, LastAgentField, LastDialTimeField, RedialTimeField, " &
                "LastStateField, NumberOfContactsField, ContactSuccessfullField, AllowManualRecordings) VALUES (1, 'Sales', 'Sales', 'English', @Mode, 0, @Hours, 30, 20, @Odbc, @DataSource, 'CampaignContacts', " &
                "'Campaign', 'ID', 'FirstName', 'Phone', 'LastAgent', 'LastDialTime', 'RedialTime', 'LastState', 'NumberOfContacts', 'ContactSuccessful', 1)", connection)
            campaign.Parameters.AddWithValue("@Mode", CInt(VellaTo.ConversationType.PreviewDialer))
            campaign.Parameters.AddWithValue("@Hours", wellevex.Serializer.ProtoBufSerializer.Serialize(hours))
            campaign.Parameters.AddWithValue("@Odbc", CInt(VellaTo.GeneralEnums.ContactDatasourceType.ODBC))
            campaign.Parameters.AddWithValue("@DataSource", "Driver={FreeTDS};Server=127.0.0.1;Port=" & port & ";Database=" & server.Database & ";UID=sa;PWD=unused;TDS_Version=7.4")
            campaign.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Rows in the table (ID, first name; all at the number of a PBX user, the customer's phone); the console opens the
    ''' campaign and Alice's client signals the first one's preview; the test goes on with the customer's phone and the
    ''' preview; then the console closes the campaign and terminates the contacts still there.
    ''' </summary>
    Private Sub Presented(contacts As String, test As Action(Of Object, VellaTo.GeneralDefinitions.Struct_Conversation))
        Dim api = Session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim customer As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim names As String = Nothing
        customer.RegisterUserEx("127.0.0.1", "127.0.0.1", "231", "", 0, 0, names)
        Session.StandIn.Execute(Session.Database, "INSERT INTO CampaignContacts (ID, Campaign, FirstName, Phone, NumberOfContacts, ContactSuccessful) VALUES " & contacts)
        Dim admin As New wellevex.AdminAPI
        AddHandler admin.Connected, Sub(s, e)
                                        admin.AdminName = ServerHost.ServerDatabase.AdministratorName
                                        admin.Password = ServerHost.ServerDatabase.AdministratorPassword
                                        admin.Request_Admin_Register()
                                    End Sub
        admin.ServerName = "127.0.0.1"
        ' Sales's campaign, once the list has come (the API fills it meanwhile).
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
            ' Presented: the signalling window shows the preview.
            Dim preview As VellaTo.GeneralDefinitions.Struct_Conversation = Nothing
            Assert.True(AgentSession.Until(Function()
                                               preview = api.PreviewConversation
                                               Return preview IsNot Nothing AndAlso preview.State = VellaTo.GeneralEnums.ConversationState.Presenting
                                           End Function, 120), "no contact is presented")
            Session.Opens(Of SignallingPOPUPForm)()
            test(customer.DispGetLine(0), preview)
        Finally
            sales.ManualOpen = False
            admin.Request_Admin_Save_Campaign(sales)
            AgentSession.Until(Function() admin.Campaigns.Any(Function(c) c.ID = 1 AndAlso Not c.ManualOpen), 10)
            ' A contact still presented, or a rejected preview, stays with the server until the console terminates it.
            For Each stayed In api.Conversations.Values.Where(Function(c) c.Campaign IsNot Nothing).ToList()
                admin.SendMessage(New VellaTo.ConversationMessaging.MSG_Conversation_Terminate With {.GUID = stayed.GUID})
            Next
            AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.Campaign IsNot Nothing), 30)
            admin.Stop()
            customer.ReleaseUserEx()
        End Try
    End Sub

    ''' <summary>The customer's phone rings, he answers, they talk (Alice does what talking gives) and he hangs up: his row is written as reached.</summary>
    Private Sub Reached(phone As Object, preview As VellaTo.GeneralDefinitions.Struct_Conversation, id As Integer, talk As Integer, Optional talking As Action = Nothing)
        Dim api = Session.API
        Assert.True(AgentSession.Until(Function() phone.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 20), "the customer's phone does not ring")
        phone.DispHookOff()
        Assert.True(AgentSession.Until(Function() api.Conversations.Values.Any(Function(c) c.GUID = preview.GUID AndAlso c.Connected)), "the call did not connect")
        talking?.Invoke()
        Assert.False(AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.GUID = preview.GUID AndAlso c.Connected) OrElse
                                            api.Conversations.Values.Any(Function(c) c.Campaign IsNot Nothing AndAlso c.GUID <> preview.GUID), talk), "the server ended the call or presented the next contact while they talked")
        phone.DispHookOn()
        Assert.True(AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.GUID = preview.GUID), 60), "the call did not end")
        ' Written as the session writes a reached contact: successful, finished, one contact.
        Dim row = "SELECT ContactSuccessful, LastState, NumberOfContacts FROM CampaignContacts WHERE ID = " & id
        Assert.True(AgentSession.Until(Function() Session.Rows(row).SequenceEqual(
            {CInt(VellaTo.GeneralEnums.OutboundConversationSuccessState.Successful) & "|" & CInt(VellaTo.GeneralEnums.OutboundContactState.FinishedByStandardProcess) & "|1"})),
            String.Join(",", Session.Rows(row)))
    End Sub

    ''' <summary>
    ''' Bob is presented; Alice's accept button dials him from her line; they talk past the server's check (longer than
    ''' the campaign's MaxAlertingTime, 30 s, and its first check after it, every 10 s), and the preview time, run out
    ''' meanwhile, dials no second time.
    ''' </summary>
    <Fact>
    Public Sub APresentedContactIsDialledOnTheAgentsAccept()
        Presented("(1, 'Sales', 'Bob', '231', 0, 0)",
                  Sub(phone, preview)
                      Session.Click("BTN_AcceptPhoneCall")
                      ' Her toolbar's Record button records the call: the campaign allows manual recordings.
                      Reached(phone, preview, 1, 50, Sub()
                                                          Assert.True(AgentSession.Until(Function() Session.Field(Of Control)("_BTN_Record").Enabled), "the record button is disabled")
                                                          Session.Click("BTN_Record")
                                                          Assert.True(AgentSession.Until(Function() Session.API.PhoneManagerIsRecording), "the call is not recorded")
                                                      End Sub)
                  End Sub)
    End Sub

    ''' <summary>
    ''' Alice leaves Bob presented: the signalling window counts down the campaign's preview time (20 s, longer than
    ''' Sales's signalling time of 15 s), and when it runs out her client dials him from her line; Carol, next in the
    ''' table, is presented only after his call.
    ''' </summary>
    <Fact>
    Public Sub APresentedContactIsDialledWhenThePreviewTimeRunsOut()
        Presented("(2, 'Sales', 'Bob', '231', 0, 0), (3, 'Sales', 'Carol', '231', 0, 0)",
                  Sub(phone, preview)
                      Dim countdown = CType(Session.Opens(Of SignallingPOPUPForm)().Controls.Find("SignallingTimeProgressBarControl", True).Single(), DevExpress.XtraEditors.ProgressBarControl)
                      Assert.True(AgentSession.Until(Function() countdown.Position > 15, 5), "the preview is not counted down from the campaign's preview time")
                      Assert.False(AgentSession.Until(Function() phone.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 12), "dialled before the preview time ran out")
                      Reached(phone, preview, 2, 5)
                  End Sub)
    End Sub

    ''' <summary>
    ''' A server whose settings reject a preview when its time runs out: RejectOutboundCallOnPreviewTimeout, in the row that
    ''' the console's server settings write, before the server starts (the console's save on this session's server, whose
    ''' master and standby are 127.0.0.1 and not this machine's name, is taken for a dissolved pair: the server empties its
    ''' database).
    ''' </summary>
    Public Class RejectingSession
        Inherits AgentSession

        Protected Overrides Sub Prepare()
            MyBase.Prepare()
            StandIn.Execute(Database, "UPDATE ServerConfiguration SET RejectOutboundCallOnPreviewTimeout = 1 WHERE ID = 1")
        End Sub
    End Class

    <CollectionDefinition("Rejecting"), Tidy>
    Public Class RejectingCollection
        Implements ICollectionFixture(Of RejectingSession)
    End Class

    <Collection("Rejecting")>
    Public Class Rejecting

        Private ReadOnly Dialer As PreviewDialerTests

        Public Sub New(session As RejectingSession)
            Dialer = New PreviewDialerTests(session)
        End Sub

        ''' <summary>
        ''' The preview time that runs out rejects Bob's preview (PreviewTimeout): his phone never rings and his row stays as
        ''' the campaign took it (marked for dialing, no contact counted); Carol is presented after it, never beside it.
        ''' </summary>
        <Fact>
        Public Sub APresentedContactIsRejectedWhenThePreviewTimeRunsOut()
            Dim api = Dialer.Session.API
            Assert.True(AgentSession.Until(Function() api.RejectOutboundCallOnPreviewTimeout, 30), "the setting did not reach the agent")
            Dialer.Presented("(1, 'Sales', 'Bob', '231', 0, 0), (2, 'Sales', 'Carol', '231', 0, 0)",
                             Sub(phone, preview)
                                 Dim presented = Function() api.Conversations.Values.Where(Function(c) c.Campaign IsNot Nothing AndAlso c.State = VellaTo.GeneralEnums.ConversationState.Presenting).ToList()
                                 Assert.True(AgentSession.Until(Function()
                                                                    Dim now = presented()
                                                                    Assert.True(now.Count <= 1, "two contacts are presented")
                                                                    Assert.NotEqual(VellaTo.SwyxWareRelated.ChannelState.Ringing, CType(phone.DispState, VellaTo.SwyxWareRelated.ChannelState))
                                                                    Return now.Any(Function(c) c.GUID <> preview.GUID)
                                                                End Function, 60), "no next contact is presented")
                                 Assert.Equal(VellaTo.GeneralEnums.ConversationState.Rejected, api.Conversations.Values.First(Function(c) c.GUID = preview.GUID).State)
                                 Assert.Equal({CInt(VellaTo.GeneralEnums.OutboundConversationSuccessState.MarkedForDialing) & "|0"}, Dialer.Session.Rows("SELECT ContactSuccessful, NumberOfContacts FROM CampaignContacts WHERE ID = 1"))
                             End Sub)
        End Sub

    End Class

End Class
