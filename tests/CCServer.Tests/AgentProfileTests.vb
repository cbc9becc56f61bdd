Imports CCServer
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base

''' <summary>
''' An agent's profile as the console saves it (MSG_Save_Agent: AddOrUpdateAgent) and as the server reads its
''' agents again at its next start (Load_Agents).
''' </summary>
Partial Public Class ServerTests

    <Fact>
    Public Sub ALanguagePermissionOfNoneIsNoneAfterARestart()
        AgentAdminTasks.Load_Agents()
        Dim profile As New Struct_AgentProfile
        profile.Initialize()
        Dim agent As New Struct_Agent With {.ID = 4712, .Name = "Carol", .InternalNumbers = {"202"}, .Profile = profile,
            .Skills = New Dictionary(Of Integer, Struct_SkillQualificationEntry), .Languages = New Dictionary(Of Integer, Struct_LanguageQualificationEntry)}
        AgentAdminTasks.AddOrUpdateAgent(agent, False, False)
        profile.LanguageChangePermission = Permission.None
        AgentAdminTasks.AddOrUpdateAgent(agent, False, False)
        Assert.Equal({CStr(CInt(Permission.None))}, _db.Rows("SELECT LanguageChangePermission FROM Agents WHERE ID = 4712"))
        AgentAdminTasks.Load_Agents()
        Assert.Equal(Permission.None, AgentAdminTasks.GetAgent(4712).EffectiveAgentProfile.LanguageChangePermission)
    End Sub

    <Fact>
    Public Sub ANewAgentSavedOnceKeepsItsHotKeysAfterARestart()
        AgentAdminTasks.Load_Agents()
        Dim profile As New Struct_AgentProfile
        profile.Initialize()
        profile.HotKeys.ConfiguredHotKeys(VellaTo.HotKeys.AvailableHotKeys.Wrapup) = 87
        Dim agent As New Struct_Agent With {.ID = 4713, .Name = "Dave", .InternalNumbers = {"203"}, .Profile = profile,
            .Skills = New Dictionary(Of Integer, Struct_SkillQualificationEntry), .Languages = New Dictionary(Of Integer, Struct_LanguageQualificationEntry)}
        AgentAdminTasks.AddOrUpdateAgent(agent, False, False)
        AgentAdminTasks.Load_Agents()
        Assert.Equal(87, AgentAdminTasks.GetAgent(4713).Profile.HotKeys.ConfiguredHotKeys(VellaTo.HotKeys.AvailableHotKeys.Wrapup))
    End Sub
End Class
