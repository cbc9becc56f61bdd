Imports ServerHost
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

''' <summary>
''' The jobs of the console's nodes as their forms and list views send them through AdminAPI (037) to
''' the licensed server: each element is created, renamed and deleted; every step reaches the
''' database and comes back in the API's list the node shows, the rename also after a reconnect.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class NodeJobTests
    Implements IDisposable

    Private ReadOnly Server As ServerCollection.Server
    Private API As wellevex.AdminAPI

    Public Sub New(server As ServerCollection.Server)
        Me.Server = server
        API = LoggedIn()
    End Sub

    ''' <summary>
    ''' An AdminAPI logged in as the wizard's administrator, once its lists have come. While a last connection's logoff
    ''' is still under way (a slow machine), the server answers SecondaryLogin: the login is tried again then.
    ''' </summary>
    Friend Shared Function LoggedIn() As wellevex.AdminAPI
        Dim api As wellevex.AdminAPI = Nothing
        Dim result As LoginResult
        For attempt = 1 To 30
            If api IsNot Nothing Then
                api.Stop()
                Thread.Sleep(1000)
            End If
            api = New wellevex.AdminAPI
            Dim registered As New ManualResetEventSlim
            Dim login = api
            AddHandler api.Registered, Sub(s, e)
                                           result = e.LoginResult
                                           registered.Set()
                                       End Sub
            AddHandler api.Connected, Sub(s, e)
                                          login.AdminName = ServerDatabase.AdministratorName
                                          login.Password = ServerDatabase.AdministratorPassword
                                          login.Request_Admin_Register()
                                      End Sub
            api.ServerName = "127.0.0.1"
            Assert.True(registered.Wait(120000), "no answer to the login")
            If result <> LoginResult.SecondaryLogin Then Exit For
        Next
        Assert.Equal(LoginResult.LoginOK, result)
        WaitFor(Function() api.Administrators.Count > 0 AndAlso api.ACDs.Count > 0)
        Return api
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        API.Request_Admin_Unregister()
        API.Stop()
    End Sub

    Friend Shared Function WaitFor(Of T)(find As Func(Of T)) As T
        Dim deadline = Date.Now.AddSeconds(120)
        Do
            Dim found As T = Nothing
            Try
                found = find()
            Catch ex As InvalidOperationException
                ' The API's list changed while it was read (its messages come on another thread): read again.
            End Try
            If found IsNot Nothing AndAlso Not Object.Equals(found, False) Then Return found
            Thread.Sleep(100)
        Loop While Date.Now < deadline
        Throw New TimeoutException("the server's answer did not come")
    End Function

    ''' <summary>
    ''' Creates the element "T22 &lt;table&gt;", renames it to "... 2" and deletes it; after each step the
    ''' API's list shows it and the table holds it (a deleted skill or language stays, marked Deleted);
    ''' the renamed element is listed again after a reconnect.
    ''' </summary>
    Private Sub CreateRenameDelete(Of T As Class)(list As Func(Of IEnumerable(Of T)), name As Func(Of T, String), create As Action(Of String),
                                                  rename As Action(Of T, String), delete As Action(Of T), table As String, Optional column As String = "Name")
        Dim first = "T22 " & table, second = first & " 2", shown = Function(n As String) list().FirstOrDefault(Function(i) name(i) = n AndAlso Not IsDeleted(i))
        create(first)
        Dim item = WaitFor(Function() shown(first))
        rename(item, second)
        item = WaitFor(Function() shown(second))
        Assert.Single(Server.Rows("SELECT ID FROM " & table & " WHERE " & column & " = '" & second & "'"))
        Dispose()
        API = LoggedIn()
        WaitFor(Function() shown(second))
        delete(item)
        WaitFor(Function() shown(second) Is Nothing)
        Assert.Empty(Server.Rows("SELECT ID FROM " & table & " WHERE " & column & " = '" & second & "'" & If(table = "Skills" OrElse table = "Languages", " AND Deleted = 0", "")))
    End Sub

    Private Shared Function IsDeleted(item As Object) As Boolean
        Return If(TryCast(item, Struct_Skill)?.Deleted, If(TryCast(item, Struct_Language)?.Deleted, False))
    End Function

    ''' <summary>The global elements: skill, language, holiday and activity (their forms send the whole element).</summary>
    <Fact>
    Public Sub TheGlobalElementsAreCreatedRenamedAndDeleted()
        CreateRenameDelete(Function() API.Skills, Function(s) s.Name, Sub(n) API.Request_Admin_Save_Skill(New Struct_Skill With {.ID = -1, .Name = n}),
                           Sub(s, n) API.Request_Admin_Save_Skill(New Struct_Skill With {.ID = s.ID, .Name = n}), Sub(x) API.Request_Admin_Delete_Skill(x), "Skills")
        CreateRenameDelete(Function() API.Languages, Function(l) l.Name, Sub(n) API.Request_Admin_Save_Language(New Struct_Language With {.ID = -1, .Name = n}),
                           Sub(l, n) API.Request_Admin_Save_Language(New Struct_Language With {.ID = l.ID, .Name = n}), Sub(x) API.Request_Admin_Delete_Language(x), "Languages", "Language")
        CreateRenameDelete(Function() API.Holidays, Function(h) h.Name, Sub(n) API.Request_Admin_Save_Holiday(New Struct_HolidayCalendar With {.Name = n}),
                           Sub(h, n) API.Request_Admin_Save_Holiday(New Struct_HolidayCalendar With {.ID = h.ID, .Name = n}), Sub(x) API.Request_Admin_Delete_Holiday(x), "Holidays", "Description")
        CreateRenameDelete(Function() API.Activities, Function(a) a.Name, Sub(n) API.Request_Admin_Save_Activity(New Struct_Activity With {.Name = n, .Description = ""}),
                           Sub(a, n) API.Request_Admin_Save_Activity(New Struct_Activity With {.ID = a.ID, .Name = n, .Description = ""}), Sub(x) API.Request_Admin_Delete_Activity(x), "PauseTypes")
    End Sub

    ''' <summary>The groups an agent belongs to (skill group, language group, user profile) and an administrator.</summary>
    <Fact>
    Public Sub TheGroupsProfilesAndAdministratorsAreCreatedRenamedAndDeleted()
        Dim none As New Dictionary(Of Long, Struct_Agent)
        CreateRenameDelete(Function() API.SkillGroups, Function(g) g.Name, Sub(n) API.Request_Admin_Save_SkillGroup(New Struct_SkillGroup With {.Name = n}, none),
                           Sub(g, n) API.Request_Admin_Save_SkillGroup(New Struct_SkillGroup With {.ID = g.ID, .Name = n}, none), Sub(x) API.Request_Admin_Delete_SkillGroup(x), "SkillGroup")
        CreateRenameDelete(Function() API.LanguageGroups, Function(g) g.Name, Sub(n) API.Request_Admin_Save_LanguageGroup(New Struct_LanguageGroup With {.Name = n}, none),
                           Sub(g, n) API.Request_Admin_Save_LanguageGroup(New Struct_LanguageGroup With {.ID = g.ID, .Name = n}, none), Sub(x) API.Request_Admin_Delete_LanguageGroup(x), "LanguageGroup")
        CreateRenameDelete(Function() API.UserProfileGroups, Function(p) p.Name, Sub(n) API.Request_Admin_Save_AgentProfile(New Struct_UserProfileGroup With {.Name = n}),
                           Sub(p, n) API.Request_Admin_Save_AgentProfile(New Struct_UserProfileGroup With {.ID = p.ID, .Name = n}), Sub(x) API.Request_Admin_Delete_AgentProfile(x), "AgentProfiles")
        CreateRenameDelete(Function() API.Administrators, Function(a) a.Name, Sub(n) API.RequestSaveAdministrator(New Struct_Administrator With {.Name = n, .Password = "pw", .IsLoginAllowed = True}),
                           Sub(a, n) API.RequestSaveAdministrator(New Struct_Administrator With {.ID = a.ID, .Name = n, .Password = "pw", .IsLoginAllowed = True}), Sub(x) API.RequestDeleteAdministrator(x), "Managers")
    End Sub

    ''' <summary>
    ''' Agents come from the PBX sync of the Agents node (all PBX users in one save; an agent whose
    ''' user the PBX no longer has is removed) and are edited in the agent form.
    ''' </summary>
    <Fact>
    Public Sub AnAgentIsSyncedEditedAndRemoved()
        Dim pbxUser = Function(id As Long, n As String) New Struct_Agent With {.ID = id, .Name = n, .Profile = New Struct_AgentProfile, .ProfileGroups = "", .SkillGroups = "", .LanguageGroups = "",
                                                                               .Active = True, .LastSkin = "Whiteprint", .LastState = TriState.UseDefault, .LastHeight = 300, .LastWidth = 600}
        Dim others = Function(id As Long) API.Agents.Where(Function(a) a.ID <> id AndAlso a.ID <> 22021).Cast(Of Struct_Agent)().Concat({pbxUser(22021, "T22 PBX user")})
        CreateRenameDelete(Function() API.Agents, Function(a) a.Name, Sub(n) API.Request_Admin_Save_Agents(others(22022).Concat({pbxUser(22022, n)})),
                           Sub(a, n) API.Request_Admin_Save_Agent(pbxUser(a.ID, n)), Sub(a) API.Request_Admin_Save_Agents(others(a.ID)), "Agents")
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

    ''' <summary>
    ''' The monitoring nodes: the lists of performance indicators and closed alarms are answered, the
    ''' active alarms and contacts (live ones, none without agents) stay empty; a wallboard display
    ''' saved by the designer is listed.
    ''' </summary>
    <Fact>
    Public Sub TheMonitoringListsAreAnswered()
        Dim answered As New Concurrent.ConcurrentQueue(Of String)
        AddHandler API.PerformanceIndicators.Reset, Sub() answered.Enqueue("indicators")
        AddHandler API.ClosedAlarms.Reset, Sub() answered.Enqueue("closed alarms")
        API.Request_PerformanceIndicators()
        API.Request_Closed_Alarms(100)
        API.Request_Admin_All_PhoneCalls()
        API.Request_All_ActiveAlarms()
        SpinWait.SpinUntil(Function() answered.Count >= 2, 15000)
        Assert.Equal({"closed alarms", "indicators"}, answered.OrderBy(Function(a) a))
        Assert.Empty(API.Conversations)
        Assert.Empty(API.Alarms)
        CreateRenameDelete(Function() API.WallboardDisplayConfigurations, Function(d) d.Name, Sub(n) API.Request_Save_Wallboard_Display(New VellaTo.Struct_WallboardDisplayConfiguration With {.Name = n}),
                           Sub(d, n) API.Request_Save_Wallboard_Display(New VellaTo.Struct_WallboardDisplayConfiguration With {.ID = d.ID, .Name = n}), Sub(x) API.Request_Delete_Wallboard_Display(x), "WallboardDisplays")
    End Sub
End Class
