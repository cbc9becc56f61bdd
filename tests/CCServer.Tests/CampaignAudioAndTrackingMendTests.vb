Imports CCServer
Imports VellaTo.GeneralDefinitions

''' <summary>Campaign lists without audio, and old contact tracking converted into the conversation tracking.</summary>
Partial Public Class ServerTests

    ''' <summary>Campaigns listed without audio, as consoles get them, leave the running campaign its audio.</summary>
    <Fact>
    Public Sub ListingCampaignsWithoutAudioKeepsTheRunningCampaignsAudio()
        NewACD("Announced")
        Dim id = SkillAdminTasks.GetSkill("Announced").ID
        Dim campaign = CampaignAdminTasks.Get_Campaign_Dict()(id)
        campaign.BroadcastAudio = New AudioFile With {.Name = "welcome.wav", .AudioData = {1, 2, 3}}
        CampaignAdminTasks.Save_Campaign(campaign, True)
        CampaignAdminTasks.Get_Campaign_List()
        Assert.Null(CampaignAdminTasks.Get_Campaign_Dict()(id).BroadcastAudio.AudioData)
        Assert.Equal(New Byte() {1, 2, 3}, CampaignAdminTasks.Get_Campaign_Dict(True)(id).BroadcastAudio.AudioData)
    End Sub

    ''' <summary>A conversation whose first old row is no event start is converted, not deleted unconverted.</summary>
    <Fact>
    Public Sub AnOldConversationWithoutAnEventStartRowIsConverted()
        Dim id = Guid.NewGuid().ToString()
        _db.StandIn.Execute(_db.Database, "INSERT INTO OLDContactTracking (GUID, Action, StartTime, EndTime, EventStarted, Mode, TransferID1, TransferID2, TransferID3, TransferID4) VALUES ('" & id & "', 'Waiting', '2024-01-01 10:00:00', '2024-01-01 10:01:00', 0, 'InboundCall', 0, 0, 0, 0)")
        Call New ConversationTrackingStatementCreator(False).ConvertContactTrackingToConversationTracking()
        Dim rows As String() = Nothing
        For attempt = 1 To 50
            rows = _db.Rows("SELECT Action FROM ConversationTrackingDetails WHERE GUID = '" & id & "'")
            If rows.Length > 0 Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.Equal({"Waiting"}, rows)
    End Sub
End Class
