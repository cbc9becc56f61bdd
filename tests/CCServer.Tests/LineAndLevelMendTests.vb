Imports CCServer
Imports Microsoft.AspNet.SignalR.Client
Imports VellaTo.SwyxWareRelated
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

''' <summary>Agent lines ringing, a removed qualification level and the ACD hub's state count.</summary>
Partial Public Class ServerTests

    Private Shared Function LineAgent(id As Long, name As String) As Agent
        AgentAdminTasks.Load_Agents()
        AgentAdminTasks.AddOrUpdateAgent(New Struct_Agent With {.ID = id, .Name = name, .InternalNumbers = {CStr(id)}, .Profile = New Struct_AgentProfile,
            .Skills = New Dictionary(Of Integer, Struct_SkillQualificationEntry), .Languages = New Dictionary(Of Integer, Struct_LanguageQualificationEntry)}, False, False)
        Return AgentAdminTasks.GetAgent(id)
    End Function

    <Fact>
    Public Sub ARingDivertedWithoutAConversationIsRecorded()
        Dim line As New AgentLine(LineAgent(4761, "Gina"), "L1")
        line.SetState(ChannelState.Ringing, wellevex.ServerTime.Now)
        Dim diverted As New Line With {.ID = "L1", .DisconnectReason = DisconnectReason.CallDiverted}
        diverted.SetState(ChannelState.Inactive, wellevex.ServerTime.Now)
        line.StateToInactive(diverted)
        Dim rows As String() = Nothing
        For attempt = 1 To 50
            rows = _db.Rows("SELECT Action FROM AgentTrackingDetails WHERE AgentID = 4761")
            If rows.Length > 0 Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.Equal({"Ringing"}, rows)
    End Sub

    <Fact>
    Public Sub ADialerCallWithoutACampaignIsSetToAlertingWhenItRings()
        Dim agent = LineAgent(4762, "Hank")
        agent.DialerCall = New PredictiveDialerCall("4762", VellaTo.ConversationType.PredictiveDialer, Guid.NewGuid().ToString(), Nothing, Nothing, ConversationState.Initialized, New PowerDialerSession(Nothing))
        Dim ringing As New Line With {.ID = "L1"}
        ringing.SetState(ChannelState.Ringing, wellevex.ServerTime.Now)
        Call New AgentLine(agent, "L1").StateToRinging(ringing)
        Assert.Equal(ConversationState.Alerting, agent.DialerCall.State)
    End Sub

    <Fact>
    Public Sub RemovingALevelShiftsEveryChannelsLevelOfAnAgentsSkill()
        _db.StandIn.Execute(_db.Database, "INSERT INTO SkillLevels (ID, Description, Level) VALUES (4751, 'Good', 1), (4752, 'Fair', 2), (4753, 'Poor', 3)")
        SkillQualificationAdminTasks.Load_SkillQualifications()
        _db.StandIn.Execute(_db.Database, "INSERT INTO AgentSkills (ID, AgentID, SkillID, SkillLevel, SkillLevelPreviewCall, SkillLevelVirtualQueuedCalls, SkillLevelWebCallback) VALUES (4754, 4755, 4756, 3, 3, 3, 3)")
        SkillAdminTasks.Load_AgentSkills()
        SkillQualificationAdminTasks.Delete_SkillQualification(SkillQualificationAdminTasks.Get_SkillQualification_Dict()(4752), True)
        Assert.Equal({"2|2|2|2"}, _db.Rows("SELECT SkillLevel, SkillLevelPreviewCall, SkillLevelVirtualQueuedCalls, SkillLevelWebCallback FROM AgentSkills WHERE ID = 4754"))
    End Sub

    <Fact>
    Public Sub TheACDHubCountsAnACDsConversationsInAState()
        NewACD("Counted")
        _db.StandIn.Execute(_db.Database, "INSERT INTO Languages (ID, Language, Deleted) VALUES (4763, 'Danish', 0)")
        LanguageAdminTasks.Load_Languages()
        Dim web As New SignalR.SignalRWebApp()
        web.Start()
        Try
            Using visitor As New HubConnection("http://127.0.0.1:6010/")
                Dim chats = visitor.CreateHubProxy("chatHub"), counts = visitor.CreateHubProxy("acdHub")
                visitor.Start().Wait()
                Assert.True(chats.Invoke(Of Boolean)("Register", "Eve", "Counted", "Danish").Result)
                Dim chat = ConversationAdminTasks.GetWebChat(visitor.ConnectionId)
                Assert.Equal(1, counts.Invoke(Of Integer)("GetNumberOfConversationsInState", "Counted", "Danish", chat.State).Result)
            End Using
        Finally
            web.Stop()
        End Try
    End Sub
End Class
