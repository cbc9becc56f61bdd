Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.Permissions
Imports VellaTo.Permissions.Base
Imports Level = VellaTo.Permissions.Base.Permission

Public Class QualificationAndPermissionRulesTests

    <Fact>
    Public Sub ConnectedConversationIsNotAbandoned()
        Dim states As New PastConversationStates
        states.Add(Now.AddMinutes(-2), Now.AddMinutes(-1), ConversationState.Waiting, Nothing, Nothing, Nothing, "c1")
        states.Add(Now.AddMinutes(-1), Now, ConversationState.Connected, Nothing, Nothing, Nothing, "c1")

        Assert.False(states.isAbandoned())
        Assert.False(states.isAbandoned("c1"))
    End Sub

    <Fact>
    Public Sub SwappingOneLanguageForAnotherChangesResponsibility()
        Dim before = {New Struct_LanguageQualificationEntry(1, 1)}
        Dim after = {New Struct_LanguageQualificationEntry(2, 1)}

        Assert.False(Struct_LanguageQualificationEntry.LanguageResponsibilityIsUnchanged(before, after))
    End Sub

    <Fact>
    Public Sub SwappingOneSkillForAnotherChangesResponsibility()
        Dim level As New Struct_SkillQualificationLevel
        level(SkillQualificationType.InboundCall) = 1
        Dim before = {New Struct_SkillQualificationEntry(1, level)}
        Dim after = {New Struct_SkillQualificationEntry(2, level)}

        Assert.False(Struct_SkillQualificationEntry.SkillResponsibilityIsUnchanged(before, after))
    End Sub

    <Fact>
    Public Sub QueueWithoutOwnSetGetsTheGeneralQueuePermission()
        Dim general As New PermissionSet(Of General_PermissionElement)
        general.Add(General_PermissionElement.ACD_Configuration, Level.Read)
        Dim profile As New Administrator_PermissionProfile
        profile.Add(general)

        Assert.Equal(Level.Read, profile.BestACDPermission(7, {ACD_PermissionElement.Report}).Permission)
    End Sub

End Class
