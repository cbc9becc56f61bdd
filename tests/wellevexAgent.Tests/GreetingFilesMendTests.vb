Imports System.IO
Imports System.Reflection
Imports VellaTo.GeneralDefinitions

Public Class GreetingFilesMendTests
    ''' <summary>
    ''' The server sends Alice's greeting for the skill "Sales_EU" in English: its file is written, and the cleanup after
    ''' reads its name as that pair and keeps it (a stale greeting of a skill gone is deleted).
    ''' </summary>
    <Fact>
    Public Sub AGreetingOfASkillWithAnUnderscoreIsKept()
        Dim api As New wellevex.Agent.AgentAPI()
        GetType(wellevex.Agent.AgentAPI).GetMethod("Update_Agent", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(api, {New wellevex.Client.GeneralDefinitions.DisplayAgent With {.ID = 1, .Name = "Alice"}})
        Dim skill As New Struct_Skill With {.ID = 5, .Name = "Sales_EU"}
        Dim english As New Struct_Language With {.ID = 2, .Name = "English"}
        api.Skills.Add(New Struct_Skill With {.ID = 1, .Name = "Private", .IsPrivate = True})
        api.Skills.Add(skill)
        api.Languages.Add(New Struct_Language With {.ID = 1, .Name = "Private", .IsPrivate = True})
        api.Languages.Add(english)
        Dim folder = CStr(GetType(wellevex.Agent.AgentAPI).GetField("GreetingFilesPath", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(api))
        Directory.CreateDirectory(folder)
        Dim stale = folder & "\Gone_English_Greeting.wav"
        File.WriteAllBytes(stale, {0})
        api.HandleMessage(New VellaTo.AgentMessaging.MSG_Agent_GreetingFiles With {.InboundGreetingAudioFiles = New List(Of AudioFile) From {New AudioFile With {.Skill = skill, .Language = english, .AudioData = {1, 2, 3}}}})
        Dim until = DateTime.Now.AddSeconds(20)
        Do While File.Exists(stale) AndAlso DateTime.Now < until
            Threading.Thread.Sleep(100)
        Loop
        Threading.Thread.Sleep(1000)
        Assert.False(File.Exists(stale), "the cleanup did not run")
        Assert.True(File.Exists(folder & "\Sales_EU_English_Greeting.wav"), "the new greeting was deleted")
    End Sub
End Class
