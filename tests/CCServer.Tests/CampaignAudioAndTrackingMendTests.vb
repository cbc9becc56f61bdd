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
End Class
