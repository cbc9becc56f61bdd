Imports Microsoft.AspNet.SignalR.Client
Imports VellaTo.GeneralDefinitions

''' <summary>
''' Alice's windows follow what the console changes while her client runs, without a new logon: the
''' console's API (037 AdminAPI, as the console's lists and forms send their jobs) deletes a boilerplate and an
''' activity and adds a skill; the server broadcasts them to every agent.
''' </summary>
<Collection("Agent")>
Public Class ConsoleChangeTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>The console's API logged in as the wizard's administrator, once its lists have come.</summary>
    Private Shared Function LoggedInConsole() As wellevex.AdminAPI
        Dim api As New wellevex.AdminAPI
        AddHandler api.Connected, Sub(s, e)
                                      api.AdminName = ServerHost.ServerDatabase.AdministratorName
                                      api.Password = ServerHost.ServerDatabase.AdministratorPassword
                                      api.Request_Admin_Register()
                                  End Sub
        api.ServerName = "127.0.0.1"
        Assert.True(AgentSession.Until(Function() api.Activities.Count > 0 AndAlso api.Skills.Count > 0, 120), "the console did not log in")
        Return api
    End Function

    ''' <summary>
    ''' The console saves boilerplate Shipping (for Sales's web chats) and activity Meeting, which reach Alice; then it
    ''' deletes both and adds skill Support. A web chat Alice accepts afterwards lists Greeting and Goodbye only; her
    ''' activity choice offers Lunch only; her Find window's skill choice offers Support.
    ''' </summary>
    <Fact>
    Public Sub TheAgentsWindowsFollowTheConsolesDeletesAndAdds()
        Dim sales As New Struct_Skill With {.ID = 1, .Name = "Sales", .Description = "Sales"}
        Dim english As New Struct_Language With {.ID = 1, .Name = "English", .Description = "English"}
        Dim admin = LoggedInConsole()
        Try
            admin.Request_Set_BoilerPlate(New Struct_BoilerPlate With {.ID = -1, .Name = "Shipping", .Description = "",
                .Content = New Dictionary(Of Struct_Language, String) From {{english, "<html><body>Shipped today.</body></html>"}},
                .SkillChannelMap = New Dictionary(Of VellaTo.GeneralEnums.ChannelType, List(Of Struct_Skill)) From {{VellaTo.GeneralEnums.ChannelType.WebChat, New List(Of Struct_Skill) From {sales}}}})
            admin.Request_Admin_Save_Activity(New Struct_Activity With {.Name = "Meeting", .Description = ""})
            ' The lists are read from their Values, a copy each takes safely while the clients' message threads change them.
            Assert.True(AgentSession.Until(Function() Session.API.BoilerPlates.Values.Any(Function(b) b.Name = "Shipping") AndAlso Session.API.Activities.Values.Any(Function(a) a.Name = "Meeting") AndAlso
                                               admin.BoilerPlates.Values.Any(Function(b) b.Name = "Shipping") AndAlso admin.Activities.Values.Any(Function(a) a.Name = "Meeting")), "the saved boilerplate and activity did not reach Alice")
            admin.Request_Delete_BoilerPlate(admin.BoilerPlates.Values.Single(Function(b) b.Name = "Shipping"))
            admin.Request_Admin_Delete_Activity(admin.Activities.Values.Single(Function(a) a.Name = "Meeting"))
            admin.Request_Admin_Save_Skill(New Struct_Skill With {.ID = -1, .Name = "Support", .Description = "Support"})

            ' A web chat Alice accepts lists the boilerplates of Sales's web chats: Shipping is gone.
            Dim chats As New WebChatJobTests(Session)
            Using visitor As New HubConnection("http://127.0.0.1:6010/")
                chats.Accept(visitor, "Oscar", New Concurrent.ConcurrentQueue(Of String))
                Dim chat = Session.Opens(Of myCCControls.WebChatClientForm)()
                Dim grid = chat.Controls.Find("BoilerPlateGrid", True).Single().Controls.OfType(Of DataGridView)().Single()
                Dim listed As String() = Nothing
                AgentSession.Until(Function()
                                       Session.OnForm(Sub() listed = grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(grid.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.DataPropertyName = "Boilerplate").Index).FormattedValue.ToString()).OrderBy(Function(n) n).ToArray())
                                       Return listed.SequenceEqual({"Goodbye", "Greeting"})
                                   End Function)
                Assert.Equal({"Goodbye", "Greeting"}, listed)
                chats.Close(chat, "Yes")
            End Using

            ' Her activity choice (the Activity button) offers Lunch only.
            Dim activity = Session.Field(Of Control)("_BTN_Activity")
            Session.ClickAt(activity, activity.ClientRectangle)
            Dim choose = Session.Opens(Of ActivitySelect)()
            Dim offered As String() = Nothing
            Session.OnForm(Sub() offered = CType(choose.Controls.Find("ActivitiesComboBoxEdit", True).Single(), ComboBox).Items.Cast(Of Struct_Activity)().Select(Function(a) a.Name).ToArray())
            Dim cancel = choose.Controls.Find("BTN_Cancel", True).Single()
            Session.ClickAt(cancel, cancel.ClientRectangle)
            Assert.True(AgentSession.Until(Function() choose.IsDisposed OrElse Not choose.Visible), "the activity choice did not close")
            Assert.Equal({"Lunch"}, offered)

            ' Her Find window's skill choice, dropped down, offers Support beside Sales.
            Dim find = Session.Field(Of Control)("_BTN_Find")
            Session.ClickAt(find, find.ClientRectangle)
            Dim window = Session.Opens(Of myCCControls.FindForm)()
            Dim skills = CType(window.Controls.Find("SkillPopup", True).Single(), DevExpress.XtraEditors.CheckedComboBoxEdit)
            Session.ClickAt(skills, skills.ClientRectangle)
            Dim skillsOffered As String() = Nothing
            Session.OnForm(Sub() skillsOffered = skills.Properties.Items.Select(Function(i) i.ToString()).ToArray())
            AgentSession.Press("Escape")
            Session.OnForm(AddressOf window.Close)
            Assert.Contains("Support", skillsOffered)
            Assert.Contains("Sales", skillsOffered)
        Finally
            ' A failure before the deletes leaves none of the test's saves behind: what the console still lists goes.
            For Each plate In admin.BoilerPlates.Values.Where(Function(b) b.Name = "Shipping")
                admin.Request_Delete_BoilerPlate(plate)
            Next
            For Each saved In admin.Activities.Values.Where(Function(a) a.Name = "Meeting")
                admin.Request_Admin_Delete_Activity(saved)
            Next
            AgentSession.Until(Function() Not Session.API.BoilerPlates.Values.Any(Function(b) b.Name = "Shipping") AndAlso Not Session.API.Activities.Values.Any(Function(a) a.Name = "Meeting"))
            admin.Request_Admin_Unregister()
            admin.Stop()
        End Try
    End Sub

End Class
