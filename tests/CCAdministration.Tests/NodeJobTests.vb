Imports ServerHost
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

''' <summary>
''' The jobs of the console's nodes as their forms and list views send them through AdminAPI (037) to
''' the licensed server: each element is created, renamed and deleted; every step reaches the
''' database and comes back in the API's list the node shows.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class NodeJobTests
    Implements IDisposable

    Private ReadOnly Server As ServerCollection.Server
    Private ReadOnly API As New wellevex.AdminAPI

    Public Sub New(server As ServerCollection.Server)
        Me.Server = server
        Dim registered As New ManualResetEventSlim
        Dim result As LoginResult
        AddHandler API.Registered, Sub(s, e)
                                       result = e.LoginResult
                                       registered.Set()
                                   End Sub
        AddHandler API.Connected, Sub(s, e)
                                      API.AdminName = ServerDatabase.AdministratorName
                                      API.Password = ServerDatabase.AdministratorPassword
                                      API.Request_Admin_Register()
                                  End Sub
        API.ServerName = "127.0.0.1"
        Assert.True(registered.Wait(30000), "no answer to the login")
        Assert.Equal(LoginResult.LoginOK, result)
        WaitFor(Function() API.Administrators.Count > 0 AndAlso API.ACDs.Count > 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        API.Request_Admin_Unregister()
        API.Stop()
    End Sub

    Private Shared Function WaitFor(Of T)(find As Func(Of T)) As T
        Dim deadline = Date.Now.AddSeconds(30)
        Do
            Dim found = find()
            If found IsNot Nothing AndAlso Not Object.Equals(found, False) Then Return found
            Thread.Sleep(100)
        Loop While Date.Now < deadline
        Throw New TimeoutException("the server's answer did not come")
    End Function

    ''' <summary>
    ''' Creates the element "T22 &lt;table&gt;", renames it to "... 2" and deletes it; after each step the
    ''' API's list shows it and the table holds it (a deleted skill or language stays, marked Deleted).
    ''' </summary>
    Private Sub CreateRenameDelete(Of T As Class)(list As Func(Of IEnumerable(Of T)), name As Func(Of T, String), create As Action(Of String),
                                                  rename As Action(Of T, String), delete As Action(Of T), table As String, Optional column As String = "Name")
        Dim first = "T22 " & table, second = first & " 2", shown = Function(n As String) list().FirstOrDefault(Function(i) name(i) = n AndAlso Not IsDeleted(i))
        create(first)
        Dim item = WaitFor(Function() shown(first))
        rename(item, second)
        item = WaitFor(Function() shown(second))
        Assert.Single(Server.Rows("SELECT ID FROM " & table & " WHERE " & column & " = '" & second & "'"))
        delete(item)
        WaitFor(Function() shown(second) Is Nothing)
        Assert.Empty(Server.Rows("SELECT ID FROM " & table & " WHERE " & column & " = '" & second & "'" & If(table = "Skills" OrElse table = "Languages", " AND Deleted = 0", "")))
    End Sub

    Private Shared Function IsDeleted(item As Object) As Boolean
        Return If(TryCast(item, Struct_Skill)?.Deleted, If(TryCast(item, Struct_Language)?.Deleted, False))
    End Function

    <Fact>
    Public Sub ASkillIsCreatedRenamedAndDeleted()
        CreateRenameDelete(Function() API.Skills, Function(s) s.Name, Sub(n) API.Request_Admin_Save_Skill(New Struct_Skill With {.Name = n}),
                           Sub(s, n) API.Request_Admin_Save_Skill(New Struct_Skill With {.ID = s.ID, .Name = n}), AddressOf API.Request_Admin_Delete_Skill, "Skills")
    End Sub

    <Fact>
    Public Sub ALanguageIsCreatedRenamedAndDeleted()
        CreateRenameDelete(Function() API.Languages, Function(l) l.Name, Sub(n) API.Request_Admin_Save_Language(New Struct_Language With {.Name = n}),
                           Sub(l, n) API.Request_Admin_Save_Language(New Struct_Language With {.ID = l.ID, .Name = n}), AddressOf API.Request_Admin_Delete_Language, "Languages", "Language")
    End Sub

    <Fact>
    Public Sub AHolidayIsCreatedRenamedAndDeleted()
        CreateRenameDelete(Function() API.Holidays, Function(h) h.Name, Sub(n) API.Request_Admin_Save_Holiday(New Struct_HolidayCalendar With {.Name = n}),
                           Sub(h, n) API.Request_Admin_Save_Holiday(New Struct_HolidayCalendar With {.ID = h.ID, .Name = n}), AddressOf API.Request_Admin_Delete_Holiday, "Holidays", "Description")
    End Sub

    <Fact>
    Public Sub AnActivityIsCreatedRenamedAndDeleted()
        CreateRenameDelete(Function() API.Activities, Function(a) a.Name, Sub(n) API.Request_Admin_Save_Activity(New Struct_Activity With {.Name = n, .Description = ""}),
                           Sub(a, n) API.Request_Admin_Save_Activity(New Struct_Activity With {.ID = a.ID, .Name = n, .Description = ""}), AddressOf API.Request_Admin_Delete_Activity, "PauseTypes")
    End Sub

    <Fact>
    Public Sub ASkillGroupIsCreatedRenamedAndDeleted()
        Dim none As New Dictionary(Of Long, Struct_Agent)
        CreateRenameDelete(Function() API.SkillGroups, Function(g) g.Name, Sub(n) API.Request_Admin_Save_SkillGroup(New Struct_SkillGroup With {.Name = n}, none),
                           Sub(g, n) API.Request_Admin_Save_SkillGroup(New Struct_SkillGroup With {.ID = g.ID, .Name = n}, none), AddressOf API.Request_Admin_Delete_SkillGroup, "SkillGroup")
    End Sub

    <Fact>
    Public Sub ALanguageGroupIsCreatedRenamedAndDeleted()
        Dim none As New Dictionary(Of Long, Struct_Agent)
        CreateRenameDelete(Function() API.LanguageGroups, Function(g) g.Name, Sub(n) API.Request_Admin_Save_LanguageGroup(New Struct_LanguageGroup With {.Name = n}, none),
                           Sub(g, n) API.Request_Admin_Save_LanguageGroup(New Struct_LanguageGroup With {.ID = g.ID, .Name = n}, none), AddressOf API.Request_Admin_Delete_LanguageGroup, "LanguageGroup")
    End Sub

    <Fact>
    Public Sub AUserProfileIsCreatedRenamedAndDeleted()
        CreateRenameDelete(Function() API.UserProfileGroups, Function(p) p.Name, Sub(n) API.Request_Admin_Save_AgentProfile(New Struct_UserProfileGroup With {.Name = n}),
                           Sub(p, n) API.Request_Admin_Save_AgentProfile(New Struct_UserProfileGroup With {.ID = p.ID, .Name = n}), AddressOf API.Request_Admin_Delete_AgentProfile, "AgentProfiles")
    End Sub

    <Fact>
    Public Sub AnAdministratorIsCreatedRenamedAndDeleted()
        CreateRenameDelete(Function() API.Administrators, Function(a) a.Name, Sub(n) API.RequestSaveAdministrator(New Struct_Administrator With {.Name = n, .Password = "pw", .IsLoginAllowed = True}),
                           Sub(a, n) API.RequestSaveAdministrator(New Struct_Administrator With {.ID = a.ID, .Name = n, .Password = "pw", .IsLoginAllowed = True}), AddressOf API.RequestDeleteAdministrator, "Managers")
    End Sub

    ''' <summary>
    ''' ACDs and campaigns are the configurations of the skills (made and removed with them): their
    ''' node edits them; a manual open is stored and shown.
    ''' </summary>
    <Fact>
    Public Sub AnACDAndACampaignAreOpenedByHand()
        Dim acd = API.ACDs.First()
        acd.ManualOpen = True
        API.Request_Admin_Save_ACD(acd)
        WaitFor(Function() Server.Rows("SELECT ManualOpen FROM SkillConfigurations WHERE ID = " & acd.ID).SequenceEqual({"True"}))
        Dim campaign = API.Campaigns.First()
        campaign.ManualOpen = True
        API.Request_Admin_Save_Campaign(campaign)
        WaitFor(Function() API.Campaigns.Any(Function(c) c.ID = campaign.ID AndAlso c.ManualOpen) AndAlso Server.Rows("SELECT ManualOpen FROM CampaignConfiguration WHERE ID = " & campaign.ID).SequenceEqual({"True"}))
    End Sub
End Class
