Imports System.IO
Imports System.Reflection
Imports CCServer
Imports MailKit.Net.Smtp
Imports Microsoft.AspNet.SignalR.Client
Imports Microsoft.Extensions.DependencyInjection
Imports MimeKit
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

''' <summary>
''' The jobs the server does on its own: the e-mail channel on the machine's mail servers (exim4 and
''' dovecot on loopback with the mailbox mccmail, as .ci/mail-setup.sh sets them up), database backup
''' and restore through the SQL Server stand-in, a web chat visitor on the SignalR hubs, and an alarm
''' mailed to that mailbox and sent as an SNMP trap.
''' </summary>
Partial Public Class ServerTests

    ''' <summary>A new skill, and with it its ACD, loaded as the server loads its tables.</summary>
    Private Shared Function NewACD(name As String) As ACD
        SkillAdminTasks.Load_Skills()
        SkillAdminTasks.Save_Skill(New Struct_Skill With {.Name = name, .Description = name}, False)
        GlobalElements.RefreshTables()
        Return ACDAdminTasks.GetACD(name)
    End Function

    <Fact>
    Public Sub MailsInAnACDsMailboxAreFetchedIntoConversationsWithTheirTickets()
        ' The ticket store as StartMe sets it, from the server's own services.
        Using service As New ServerHostRunner.HostedServer
            Dim services = CType(GetType(Server).GetField("_serviceProvider", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(service), IServiceProvider)
            TicketAdminTasks.TicketService = services.GetService(Of wellevex.Tickets.TicketService)
            TicketAdminTasks.TicketService.Migrate()
            TicketAdminTasks.MailFaxTicketService = services.GetService(Of wellevex.Tickets.MailFaxService)
        End Using
        Dim acd = NewACD("Mail")
        acd.EMail_Configuration.POPServer = New VellaTo.EMail.MailServerSettings With {.Host = "127.0.0.1", .Port = 110, .User = "mccmail", .Password = "mccmail", .UseSpecificSettings = True}
        ACDAdminTasks.Save_ACD(acd, False)

        Dim ids As New List(Of String)
        Using smtp As New SmtpClient()
            smtp.Connect("127.0.0.1", 25, MailKit.Security.SecureSocketOptions.None)
            For Each subject In {"Order 4711", Nothing}
                Dim mail As New MimeMessage With {.MessageId = MimeKit.Utils.MimeUtils.GenerateMessageId(), .Body = New TextPart("plain") With {.Text = "Please call me back."}}
                If subject IsNot Nothing Then mail.Subject = subject
                mail.From.Add(MailboxAddress.Parse("customer@localhost"))
                mail.To.Add(MailboxAddress.Parse("mccmail@localhost"))
                smtp.Send(mail)
                ids.Add(mail.MessageId)
            Next
            smtp.Disconnect(True)
        End Using

        Dim retriever As New EMailRetriever()
        Dim fetched As List(Of InboundConversation) = Nothing
        For attempt = 1 To 50
            retriever.RetrieveMail()
            fetched = InboundConversationAdminTasks.InboundConversations.Values.Where(Function(c) ids.Contains(c.ConversationID)).ToList()
            If fetched.Count = ids.Count Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.Equal(ids.Count, fetched.Count)
        Assert.All(fetched, Sub(mail) Assert.Equal((VellaTo.ConversationType.InboundEMail, acd.ID), (mail.ConversationType, mail.ACD.ID)))
        Dim stored = TicketAdminTasks.MailFaxTicketService.GetTicketMessages(ChannelType.Email).Where(Function(m) ids.Contains(m.ConversationID))
        ' Each mail on a new ticket, its number added to the subject.
        Dim tickets = ids.Select(Function(id) fetched.Single(Function(c) c.ConversationID = id).TicketID).ToArray()
        Assert.Equal({"Order 4711 [" & tickets(0) & "]", "[" & tickets(1) & "]"}, stored.OrderBy(Function(m) ids.IndexOf(m.ConversationID)).Select(Function(m) m.Subject))
    End Sub

    <Fact>
    Public Sub ABackupIsRestoredWithARowDeletedAfterIt()
        ' The folder the installer makes; the stand-in writes the file there as SQL Server would.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "/wellevex Limited/myContactCenter/Server/Backup")
        _db.StandIn.Execute(_db.Database, "INSERT INTO Languages (ID, Language, Deleted) VALUES (4711, 'Backed up', 0)")
        Dim admin As New Administration(Nothing)
        Dim args As Object() = {Nothing}
        Assert.True(CBool(GetType(Administration).GetMethod("CreateBackup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(admin, args)))
        Dim file = CStr(args(0)).Replace("\", "/")
        Try
            _db.StandIn.Execute(_db.Database, "DELETE FROM Languages WHERE ID = 4711")
            Assert.True(CBool(GetType(Administration).GetMethod("RestoreBackup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(admin, {Path.GetFileName(file)})))
            Assert.Equal({"Backed up"}, _db.Rows("SELECT Language FROM Languages WHERE ID = 4711"))
        Finally
            TCPListeners.ClosePorts(wellevex.UnregisterReason.ServerStopped)
            System.IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub AWebChatVisitorsRequestBecomesAConversationOfItsACD()
        Dim acd = NewACD("Chat")
        Dim web As New SignalR.SignalRWebApp()
        web.Start()
        Try
            Using visitor As New HubConnection("http://127.0.0.1:6010/")
                Dim hub = visitor.CreateHubProxy("chatHub")
                visitor.Start().Wait()
                Assert.True(hub.Invoke(Of Boolean)("Register", "Eve", "Chat", "").Result)
                Dim chat = ConversationAdminTasks.GetWebChat(visitor.ConnectionId)
                Assert.Equal(("Eve", acd.ID, VellaTo.ConversationType.WebChat), (chat.CustomerName, chat.ACD.ID, chat.ConversationType))
                Assert.True(InboundConversationAdminTasks.InboundConversations.ContainsKey(chat.GUID))
            End Using
        Finally
            web.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AnIndicatorOverItsThresholdRaisesAnAlarmThatIsMailedAndTrapped()
        GlobalElements.RefreshTables()
        Using manager As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, 0))
            With ServerDataAdminTasks.MCCServerData
                .EMailConfiguration.SMTPServer = New VellaTo.SMTPServerSettings With {.Host = "127.0.0.1", .Port = 25, .SenderEmail = "mcc@localhost", .TrustAllCertificates = True, .UseSpecificSettings = True}
                .SNMPServer = "127.0.0.1"
                .SNMPPort = CType(manager.Client.LocalEndPoint, Net.IPEndPoint).Port
                .SNMPVersion = VellaTo.SNMP.SNMPVersion.V2
            End With
            SeverityAdminTasks.SaveSeverity(New VellaTo.AlarmSystem.Severity With {.Severity = 1, .Name = "Critical", .SendEMail = True, .SendSnmp = True}, False)
            Dim severity = SeverityAdminTasks.GetSeverityList().Single(Function(s) s.Name = "Critical")
            Dim indicator As New wellevex.PerformanceIndicators.GeneralPerformanceIndicator With {.Name = "Queue " & Guid.NewGuid().ToString("N"), .Formula = "1", .Order = VellaTo.AlarmSystem.ValueOrder.Ascending}
            PerformanceIndicatorAdminTasks.SavePerformanceIndicator(indicator, False)
            Dim mapping As New VellaTo.SeverityMapping(Of Integer)(VellaTo.AlarmSystem.ValueOrder.Ascending) With {.ID = indicator.ID, .EMailAddresses = "mccmail@localhost", .SNMPTrap = True, .RaiseOnPassiveServer = True}
            mapping.AddOrUpdate(severity, 1)
            SeverityMappingAdminTasks.SaveSeverityMapping(mapping, False)

            IndicatorEvaluatorAdminTasks.GeneralEvaluators.Evaluate()

            manager.Client.ReceiveTimeout = 10000
            Assert.Contains(indicator.Name, System.Text.Encoding.ASCII.GetString(manager.Receive(Nothing)))
            Dim subject As String = Nothing
            Using pop As New MailKit.Net.Pop3.Pop3Client()
                For attempt = 1 To 50
                    pop.Connect("127.0.0.1", 110, MailKit.Security.SecureSocketOptions.None)
                    pop.Authenticate("mccmail", "mccmail")
                    For index = 0 To pop.Count - 1
                        Dim mail = pop.GetMessage(index)
                        If mail.Subject?.Contains(indicator.Name) Then
                            subject = mail.Subject
                            pop.DeleteMessage(index)
                        End If
                    Next
                    pop.Disconnect(True)
                    If subject IsNot Nothing Then Exit For
                    Threading.Thread.Sleep(200)
                Next
            End Using
            Assert.StartsWith("Alarm: " & indicator.Name, subject)
        End Using
    End Sub

    ''' <summary>A dialer line pool with no line free (here: none booked) hands out none instead of waiting for one.</summary>
    <Fact>
    Public Sub AnEmptyDialerLinePoolHandsOutNoLine()
        Dim lines As New PowerDialerLines()
        Dim line = Threading.Tasks.Task.Run(Function() lines.GetLine())
        Assert.True(line.Wait(10000), "GetLine does not return")
        Assert.Null(line.Result)
    End Sub

    ''' <summary>A campaign set to dial on holidays (DialOnHoliday) is open, in its business hours, on one of its holidays.</summary>
    <Fact>
    Public Sub ACampaignThatDialsOnHolidaysIsOpenOnItsHoliday()
        Dim calendar As New RentaRen.RentaRen(Of Struct_HolidayCalendarSettings), hours As New RentaRen.RentaRen(Of String)
        For Each storage As DevExpress.XtraScheduler.SchedulerStorage In {calendar, hours}
            Dim day = storage.CreateAppointment(DevExpress.XtraScheduler.AppointmentType.Normal)
            day.Start = Today.AddDays(-1)
            day.End = Today.AddDays(2)
            storage.Appointments.Add(day)
        Next
        HolidaysAdminTasks.Load_Holidays()
        CampaignHolidayAdminTasks.Load_CampaignHolidays()
        Dim holiday As New Struct_HolidayCalendar With {.Name = "Christmas", .Calendar = calendar}
        HolidaysAdminTasks.Save_Holiday(holiday, False)
        CampaignHolidayAdminTasks.Save_CampaignHolidays(New Struct_Campaign With {.ID = 4713, .Holidays = New Dictionary(Of Integer, Struct_SkillHoliday) From {{holiday.ID, New Struct_SkillHoliday With {.HolidayID = holiday.ID, .SkillID = 4713}}}}, False)
        Dim campaign As New Campaign(New Struct_Campaign With {.ID = 4713, .Name = "Holiday", .ManualOpen = True, .DialOnHoliday = True, .Business_Hours = hours})
        Try
            For attempt = 1 To 50
                If calendar.HasActiveAppointment Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Assert.True(campaign.Open)
        Finally
            campaign.Halt()
        End Try
    End Sub

    <Fact>
    Public Sub AClosedAgentStateIsCopiedIntoTheAgentReportWithItsTimes()
        GlobalElements.RefreshTables()
        Dim start = #2026-03-02 10:01:00#
        Using insert As New SqlClient.SqlConnection(_db.ConnectionString)
            insert.Open()
            Dim command As New SqlClient.SqlCommand("INSERT INTO AgentTracking (AgentID, AgentName, Action, CallID, Start, Stop, Duration) VALUES (4713, 'Alice', 'Pause', '17', @Start, @Stop, 90)", insert)
            command.Parameters.AddWithValue("@Start", start)
            command.Parameters.AddWithValue("@Stop", start.AddSeconds(90))
            command.ExecuteNonQuery()
        End Using
        Dim precalculator As New CrystalPrecalculator
        ' A closed row is deleted once its batch is reported.
        For attempt = 1 To 100
            If _db.Rows("SELECT ID FROM AgentTracking WHERE AgentID = 4713").Length = 0 Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.Equal({"17|90|" & Convert.ToString(start.AddSeconds(90))}, _db.Rows("SELECT CallID, Duration, Stop FROM ReportAgentTracking WHERE AgentID = 4713"))
    End Sub

    <Fact>
    Public Sub AConversationsPhoneClassIsReadAsTheConfiguredClass()
        _db.StandIn.Execute(_db.Database, "INSERT INTO PhoneClasses (ID, PhoneClass, Description, PhoneClassLevel) VALUES (31, 'Gold', 'Key accounts', 1)")
        PhoneClassAdminTasks.Load_PhoneClasses()
        Assert.Equal("Gold", DataConversationHelper.getConversationClass(31).Name)
    End Sub

    <Fact>
    Public Sub AnAgentIsAvailableWithinAWindowWhenTalkAndWrapupEndInIt()
        Dim campaign As New Struct_Campaign With {.ID = 4714, .UseWrapupTime = True, .WrapupTime = 4}
        ' Talking 2 s, the agent is free after 6 s, inside 10 s; talking 20 s, not.
        For Each talk In {2, 20}
            GlobalDistributions.OutAgentTalkTime._Add(campaign.ID, talk)
        Next
        Assert.Equal(0.5, GlobalDistributions.AgentAvailabilityProbability(campaign, 10))
    End Sub

    <Fact>
    Public Sub RemovedAndOutOfRangeValuesCountForNothingInADistribution()
        Dim waits As New FrequencyDistribution
        For Each value In {3, 8}
            waits.AddEvent(value)
        Next
        waits.RemoveEvent(3)
        Assert.Equal(8, waits.Min)
        Assert.Equal(0, waits.SumOfFrequencies(10, 5))
    End Sub

    <Fact>
    Public Sub ContactTrackingOfAConversionStoppedMidBatchStaysForTheNextRun()
        Dim guids = {Guid.NewGuid().ToString(), Guid.NewGuid().ToString()}
        For Each id In guids
            _db.StandIn.Execute(_db.Database, "INSERT INTO OLDContactTracking (GUID, Action, StartTime, EndTime, EventStarted, Mode) VALUES ('" & id & "', 'Waiting', '2024-01-01 10:00:00', '2024-01-01 10:01:00', 1, 'InboundCall')")
        Next
        GlobalElements.ServerStopped = True
        Try
            Call New ConversationTrackingStatementCreator(False).ConvertContactTrackingToConversationTracking()
        Finally
            GlobalElements.ServerStopped = False
        End Try
        ' The stop ends the batch after its first conversation; the rows not converted are kept.
        Assert.NotEmpty(_db.Rows("SELECT GUID FROM OLDContactTracking WHERE GUID IN ('" & String.Join("','", guids) & "')"))
    End Sub

    <Fact>
    Public Sub ADynamicWrapupEndedEarlyIsRecordedWithItsRealLength()
        AgentAdminTasks.Load_Agents()
        AgentAdminTasks.AddOrUpdateAgent(New Struct_Agent With {.ID = 4713, .Name = "Dave", .InternalNumbers = {"203"}, .Profile = New Struct_AgentProfile,
            .Skills = New Dictionary(Of Integer, Struct_SkillQualificationEntry), .Languages = New Dictionary(Of Integer, Struct_LanguageQualificationEntry)}, False, False)
        Dim agent = AgentAdminTasks.GetAgent(4713)
        agent.StartDynamicWrapup(TimeSpan.FromSeconds(60), Nothing)
        Threading.Thread.Sleep(1500)
        agent.TerminateDynamicWrapup(wellevex.ServerTime.Now)
        Dim durations As String() = Nothing
        For attempt = 1 To 50
            durations = _db.Rows("SELECT Duration FROM AgentTrackingDetails WHERE AgentID = 4713 AND Action = 'Wrapup'")
            If durations.Length > 0 Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.InRange(Double.Parse(Assert.Single(durations), Globalization.CultureInfo.InvariantCulture), 1, 60)
    End Sub
End Class
