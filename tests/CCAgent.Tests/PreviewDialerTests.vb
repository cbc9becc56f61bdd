''' <summary>
''' A preview dialer campaign (issue 65): Sales's campaign reads its contacts through unixODBC and FreeTDS from a table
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
                "LastStateField, NumberOfContactsField, ContactSuccessfullField) VALUES (1, 'Sales', 'Sales', 'English', @Mode, 0, @Hours, 30, 60, @Odbc, @DataSource, 'CampaignContacts', " &
                "'Campaign', 'ID', 'FirstName', 'Phone', 'LastAgent', 'LastDialTime', 'RedialTime', 'LastState', 'NumberOfContacts', 'ContactSuccessful')", connection)
            campaign.Parameters.AddWithValue("@Mode", CInt(VellaTo.ConversationType.PreviewDialer))
            campaign.Parameters.AddWithValue("@Hours", wellevex.Serializer.ProtoBufSerializer.Serialize(hours))
            campaign.Parameters.AddWithValue("@Odbc", CInt(VellaTo.GeneralEnums.ContactDatasourceType.ODBC))
            campaign.Parameters.AddWithValue("@DataSource", "Driver={FreeTDS};Server=127.0.0.1;Port=" & port & ";Database=" & server.Database & ";UID=sa;PWD=unused;TDS_Version=7.4")
            campaign.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Bob (at the number of a PBX user, the customer's phone) is in the table; the console opens the campaign. Alice's
    ''' client signals his preview; her accept button dials him from her line, the customer answers, the call stays connected
    ''' past the server's check (longer than MaxAlertingTime) and ends when he hangs up, and his row is written as reached.
    ''' </summary>
    <Fact>
    Public Sub APresentedContactIsDialledOnTheAgentsAccept()
        Dim api = Session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim customer As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim names As String = Nothing
        customer.RegisterUserEx("127.0.0.1", "127.0.0.1", "231", "", 0, 0, names)
        Dim phone = customer.DispGetLine(0)
        Session.StandIn.Execute(Session.Database, "INSERT INTO CampaignContacts (ID, Campaign, FirstName, Phone, NumberOfContacts, ContactSuccessful) VALUES (1, 'Sales', 'Bob', '231', 0, 0)")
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
            ' Presented: the signalling window shows Bob's preview.
            Dim preview As VellaTo.GeneralDefinitions.Struct_Conversation = Nothing
            Assert.True(AgentSession.Until(Function()
                                               preview = api.PreviewConversation
                                               Return preview IsNot Nothing AndAlso preview.State = VellaTo.GeneralEnums.ConversationState.Presenting
                                           End Function, 120), "no contact is presented")
            Session.Opens(Of SignallingPOPUPForm)()
            Session.Click("BTN_AcceptPhoneCall")
            Assert.True(AgentSession.Until(Function() phone.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 20), "the customer's phone does not ring")
            phone.DispHookOff()
            Assert.True(AgentSession.Until(Function() api.Conversations.Values.Any(Function(c) c.GUID = preview.GUID AndAlso c.Connected)), "the call did not connect")
            ' They talk past the server's check: longer than the campaign's MaxAlertingTime (30 s) and its first check after it (every 10 s).
            Assert.False(AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.GUID = preview.GUID AndAlso c.Connected), 50), "the server ended the call while they talked")
            phone.DispHookOn()
            Assert.True(AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.GUID = preview.GUID), 60), "the call did not end")
            ' Written as the session writes a reached contact: successful, finished, one contact.
            Assert.True(AgentSession.Until(Function() Session.Rows("SELECT ContactSuccessful, LastState, NumberOfContacts FROM CampaignContacts WHERE ID = 1").SequenceEqual(
                {CInt(VellaTo.GeneralEnums.OutboundConversationSuccessState.Successful) & "|" & CInt(VellaTo.GeneralEnums.OutboundContactState.FinishedByStandardProcess) & "|1"})),
                String.Join(",", Session.Rows("SELECT ContactSuccessful, LastState, NumberOfContacts FROM CampaignContacts WHERE ID = 1")))
        Finally
            sales.ManualOpen = False
            admin.Request_Admin_Save_Campaign(sales)
            AgentSession.Until(Function() admin.Campaigns.Any(Function(c) c.ID = 1 AndAlso Not c.ManualOpen), 10)
            admin.Stop()
            customer.ReleaseUserEx()
        End Try
    End Sub

End Class
