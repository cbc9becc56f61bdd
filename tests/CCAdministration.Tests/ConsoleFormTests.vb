Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.ManagementConsole
Imports ServerHost
Imports VellaTo.GeneralEnums
Imports wellevex.Localization

''' <summary>
''' The forms the console's lists open (administrator, skill group, ACD, campaign) saved through the
''' server, and the server node's Passive/Active, which the server takes from its dispatcher.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class ConsoleFormTests

    Private ReadOnly Server As ServerCollection.Server

    Public Sub New(server As ServerCollection.Server)
        Me.Server = server
    End Sub

    Friend Shared Function Find(Of T As Control)(parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is T, {CType(c, T)}, Enumerable.Empty(Of T)()).Concat(Find(Of T)(c)))
    End Function

    ''' <summary>
    ''' Shows the node's list and right-clicks it through the X server: on the first row showing the
    ''' text, then the row menu's entry with the tag is clicked; with no row, below the rows, then the
    ''' list's own menu entry with that caption. With no entry, the row is double-clicked through the
    ''' X server instead. Returns the form that opens (not one open before).
    ''' </summary>
    Friend Shared Function Open(Of TForm As Form)(window As ConsoleWindow, serverNode As TreeNode, node As String, row As String, entry As String) As TForm
        Dim target As TreeNode = Nothing
        Assert.True(ConsoleHostTests.Pump(Function()
                                              target = serverNode.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(n.Nodes.Cast(Of TreeNode)())).FirstOrDefault(Function(n) n.Text = Localizer.Localize(node))
                                              Return target IsNot Nothing
                                          End Function), $"no node {node}")
        window.ScopeTree.SelectedNode = target
        Dim list As DevExpress.XtraGrid.GridControl = Nothing, grid As DataGridView = Nothing, index = -1
        Assert.True(ConsoleHostTests.Pump(Function()
                                              list = Find(Of DevExpress.XtraGrid.GridControl)(window).FirstOrDefault()
                                              grid = If(list Is Nothing, Nothing, Find(Of DataGridView)(list).Single())
                                              index = If(grid Is Nothing OrElse row Is Nothing, -1, If(grid.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) r.Visible AndAlso r.Cells.Cast(Of DataGridViewCell)().Any(Function(c) CStr(c.FormattedValue) = row))?.Index, -1))
                                              Return grid IsNot Nothing AndAlso (row Is Nothing OrElse index >= 0)
                                          End Function), $"{node} lists no {row}")
        Dim at = If(index >= 0, grid.GetRowDisplayRectangle(index, False).Location + New Drawing.Size(5, 5), New Drawing.Point(5, grid.Height - 5))
        Dim before = Application.OpenForms.OfType(Of TForm)().ToList()
        If entry Is Nothing Then
            ' A double click on the row's cell, through the X server.
            Dim cell = grid.GetCellDisplayRectangle(grid.Rows(index).Cells.Cast(Of DataGridViewCell)().First(Function(c) CStr(c.FormattedValue) = row).ColumnIndex, index, True)
            Click(grid.PointToScreen(cell.Location + New Drawing.Size(cell.Width \ 2, cell.Height \ 2)), 1, 2)
        Else
            Dim rowMenu As DevExpress.Utils.Menu.DXPopupMenu = Nothing
            Dim view = CType(list.MainView, GridView)
            Dim shown As EventHandler(Of PopupMenuShowingEventArgs) = Sub(s, e) rowMenu = e.Menu
            AddHandler view.PopupMenuShowing, shown
            Click(grid.PointToScreen(at), 3)
            Assert.True(ConsoleHostTests.Pump(Function() rowMenu IsNot Nothing), $"{node}: the right click showed no menu")
            RemoveHandler view.PopupMenuShowing, shown
            ClickMenuItem(If(index >= 0, rowMenu.Items.First(Function(i) CStr(i.Tag) = entry).Caption, Localizer.Localize(entry)))
        End If
        Dim form As TForm = Nothing
        Assert.True(ConsoleHostTests.Pump(Function()
                                              form = Application.OpenForms.OfType(Of TForm)().FirstOrDefault(Function(f) f.Visible AndAlso Not before.Contains(f))
                                              Return form IsNot Nothing
                                          End Function), $"{node}: {entry} opened no {GetType(TForm).Name}")
        Return form
    End Function

    Private Declare Function XOpenDisplay Lib "libX11" (name As IntPtr) As IntPtr
    Private Declare Function XFlush Lib "libX11" (display As IntPtr) As Integer
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (display As IntPtr, screen As Integer, x As Integer, y As Integer, delay As UIntPtr) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (display As IntPtr, button As UInteger, press As Boolean, delay As UIntPtr) As Integer
    Private Declare Function XDefaultRootWindow Lib "libX11" (display As IntPtr) As IntPtr
    Private Declare Function XQueryPointer Lib "libX11" (display As IntPtr, window As IntPtr, ByRef root As IntPtr, ByRef child As IntPtr, ByRef rootX As Integer, ByRef rootY As Integer, ByRef winX As Integer, ByRef winY As Integer, ByRef mask As UInteger) As Boolean
    Private Shared ReadOnly X As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>Clicks the screen point the given times with the button (1 left, 3 right) through the X server, as the mouse does.</summary>
    Friend Shared Sub Click(at As Drawing.Point, button As UInteger, Optional times As Integer = 1)
        XTestFakeMotionEvent(X, -1, at.X, at.Y, UIntPtr.Zero)
        For press = 1 To times
            XTestFakeButtonEvent(X, button, True, UIntPtr.Zero)
            XTestFakeButtonEvent(X, button, False, UIntPtr.Zero)
        Next
        XFlush(X)
    End Sub

    ''' <summary>Clicks the button in its middle through the X server.</summary>
    Friend Shared Sub ClickButton(button As Control)
        Click(button.PointToScreen(New Drawing.Point(button.Width \ 2, button.Height \ 2)), 1)
    End Sub

    ''' <summary>Clicks the entry with the caption in the menu under the pointer (where a right click opens it) through the X server.</summary>
    Friend Shared Sub ClickMenuItem(caption As String)
        Dim menu As ToolStripDropDown = Nothing
        Assert.True(ConsoleHostTests.Pump(Function()
                                              ' The innermost window under the pointer is the menu's client window.
                                              Dim root, under, child As IntPtr, rootX, rootY, winX, winY As Integer, mask As UInteger
                                              child = XDefaultRootWindow(X)
                                              Do Until child = IntPtr.Zero
                                                  under = child
                                                  XQueryPointer(X, under, root, child, rootX, rootY, winX, winY, mask)
                                              Loop
                                              menu = TryCast(Control.FromChildHandle(under), ToolStripDropDown)
                                              Return menu IsNot Nothing
                                          End Function, 3), "no menu under the pointer")
        Dim item = menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = caption)
        Click(menu.PointToScreen(item.Bounds.Location + New Drawing.Size(item.Width \ 2, item.Height \ 2)), 1)
    End Sub

    Private Declare Function XStringToKeysym Lib "libX11" (name As String) As IntPtr
    Private Declare Function XKeysymToKeycode Lib "libX11" (display As IntPtr, keysym As IntPtr) As Byte
    Private Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (display As IntPtr, keycode As UInteger, press As Boolean, delay As UIntPtr) As Integer

    ''' <summary>Presses the keys (X key names) through the X server, as the keyboard does.</summary>
    Friend Shared Sub PressKeys(ParamArray names As String())
        For Each name In names
            Dim code = XKeysymToKeycode(X, XStringToKeysym(name))
            XTestFakeKeyEvent(X, code, True, UIntPtr.Zero)
            XTestFakeKeyEvent(X, code, False, UIntPtr.Zero)
        Next
        XFlush(X)
    End Sub

    Friend Shared Sub Type(form As Form, field As String, text As String)
        form.Controls.Find(field, True).Single().Text = text
    End Sub

    Private Function Stored(sql As String) As Boolean
        Return ConsoleHostTests.Pump(Function() Server.Rows(sql).SequenceEqual({"1"}))
    End Function

    ''' <summary>
    ''' An administrator (Add on the Administrator row), a skill group (Add in the empty list's menu), a
    ''' skill (Add in the list's menu) and the ACD and campaign that come with it (Properties on their
    ''' rows), each saved in its form (the administrator's save question answered OK), are in the database.
    ''' </summary>
    <Fact>
    Public Sub TheListsFormsOpenAndSaveThroughTheServer()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim admin = Open(Of CCAdministrationSnapin.AdministratorForm)(window, serverNode, "Administrators", ServerDatabase.AdministratorName, "ADD")
                Type(admin, "NameValue", "T29 Admin")
                Type(admin, "Password1Value", "pw")
                Type(admin, "Password2Value", "pw")
                ClickButton(admin.Controls.Find("BTNSave", True).Single())
                Assert.True(Stored("SELECT COUNT(*) FROM Managers WHERE Name = 'T29 Admin'"), "no administrator")

                Dim group = Open(Of CCAdministrationSnapin.SkillGroupForm)(window, serverNode, "SkillGroups", Nothing, "Add")
                Type(group, "NameValue", "T29 Group")
                ClickButton(group.Controls.Find("BTNSave", True).Single())
                Assert.True(Stored("SELECT COUNT(*) FROM SkillGroup WHERE Name = 'T29 Group'"), "no skill group")

                Dim skill = Open(Of CCAdministrationSnapin.SkillForm)(window, serverNode, "Skills", Nothing, "Add")
                Type(skill, "NameValue", "T29 Skill")
                ClickButton(skill.Controls.Find("BTNSave", True).Single())
                Dim acd = Open(Of CCAdministrationSnapin.ACDConfigurationForm)(window, serverNode, "ACDs", "T29 Skill", "PROPERTY")
                CType(acd.Controls.Find("KeepConversationsAliveCheckEdit", True).Single(), CheckBox).Checked = True
                ClickButton(acd.Controls.Find("BTNSave", True).Single())
                Assert.True(Stored("SELECT COUNT(*) FROM SkillConfigurations WHERE Name = 'T29 Skill' AND KeepConversationsAliveWhenACDisClosed = 1"), "the ACD's configuration is not stored")
                Dim campaign = Open(Of CCAdministrationSnapin.CampaignConfigurationForm)(window, serverNode, "Campaigns", "T29 Skill", "PROPERTY")
                CType(campaign.Controls.Find("DropCallOnNoAgentCB", True).Single(), CheckBox).Checked = True
                ClickButton(campaign.Controls.Find("BTNSave", True).Single())
                Assert.True(Stored("SELECT COUNT(*) FROM CampaignConfiguration WHERE CampaignName = 'T29 Skill' AND DropCallOnNoAgent = 1"), "the campaign's configuration is not stored")
            End Sub)
    End Sub

    ''' <summary>
    ''' A campaign saved in its form with the abandon threshold field left empty (Properties on its
    ''' row, a box ticked) is stored with the ticked box.
    ''' </summary>
    <Fact>
    Public Sub ACampaignWithAnEmptyAbandonThresholdIsSaved()
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Admin_Save_Skill(New VellaTo.GeneralDefinitions.Struct_Skill With {.ID = -1, .Name = "T105 Skill"})
        NodeJobTests.WaitFor(Function() api.Campaigns.Any(Function(c) c.Name = "T105 Skill"))
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim campaign = Open(Of CCAdministrationSnapin.CampaignConfigurationForm)(window, serverNode, "Campaigns", "T105 Skill", "PROPERTY")
                Type(campaign, "AbandonThresholdPercentValue", "")
                CType(campaign.Controls.Find("DropCallOnNoAgentCB", True).Single(), CheckBox).Checked = True
                ClickButton(campaign.Controls.Find("BTNSave", True).Single())
                Assert.True(Stored("SELECT COUNT(*) FROM CampaignConfiguration WHERE CampaignName = 'T105 Skill' AND DropCallOnNoAgent = 1"), "the campaign's configuration is not stored")
            End Sub)
    End Sub

    ''' <summary>A double click on an ACD's row in the ACDs list (through the X server) opens the ACD's form.</summary>
    <Fact>
    Public Sub ADoubleClickOnAnACDsRowOpensItsForm()
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Admin_Save_Skill(New VellaTo.GeneralDefinitions.Struct_Skill With {.ID = -1, .Name = "T43 Skill"})
        NodeJobTests.WaitFor(Function() api.ACDs.Any(Function(a) a.Name = "T43 Skill"))
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim acd = Open(Of CCAdministrationSnapin.ACDConfigurationForm)(window, serverNode, "ACDs", "T43 Skill", Nothing)
                Assert.Equal("T43 Skill", acd.SkillConfiguration.Name)
            End Sub)
    End Sub

    ''' <summary>
    ''' A boilerplate saved in its form (Add in the list's menu, a text for a language) is listed at
    ''' once; its form, opened again by a double click on its row, shows the saved text.
    ''' </summary>
    <Fact>
    Public Sub ASavedBoilerplateIsListedAndItsFormShowsItsText()
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Admin_Save_Language(New VellaTo.GeneralDefinitions.Struct_Language With {.ID = -1, .Name = "T47 English"})
        NodeJobTests.WaitFor(Function() api.Languages.Any(Function(l) l.Name = "T47 English"))
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim form = Open(Of CCAdministrationSnapin.BoilerPlateForm)(window, serverNode, "BoilerPlates", Nothing, "Add")
                Type(form, "NameEdit", "T47 Greeting")
                Find(Of DevExpress.XtraRichEdit.RichEditControl)(form).Single().Text = "Hello %AGENTNAME%"
                ClickButton(form.Controls.Find("BTNSave", True).Single())
                form = Open(Of CCAdministrationSnapin.BoilerPlateForm)(window, serverNode, "BoilerPlates", "T47 Greeting", Nothing)
                Assert.True(ConsoleHostTests.Pump(Function() Find(Of DevExpress.XtraRichEdit.RichEditControl)(form).Single().Text = "Hello %AGENTNAME%"), "the form shows no saved text")
            End Sub)
    End Sub

    ''' <summary>
    ''' A boilerplate's text typed for its first language, the language box then entered and changed
    ''' by the keyboard (Down through the X server), a text typed for that language: back on the first
    ''' language (Up) the editor shows the first text, which the form has kept.
    ''' </summary>
    <Fact>
    Public Sub ABoilerplatesTextIsKeptWhenItsLanguageIsChangedByTheKeyboard()
        Dim api = NodeJobTests.LoggedIn()
        For Each name In {"T60 English", "T60 German"}
            api.Request_Admin_Save_Language(New VellaTo.GeneralDefinitions.Struct_Language With {.ID = -1, .Name = name})
        Next
        NodeJobTests.WaitFor(Function() api.Languages.Where(Function(l) l.Name.StartsWith("T60")).Count() = 2)
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim form = Open(Of CCAdministrationSnapin.BoilerPlateForm)(window, serverNode, "BoilerPlates", Nothing, "Add")
                Dim tabs = Find(Of DevExpress.XtraTab.XtraTabControl)(form).Single()
                Dim editor = Find(Of DevExpress.XtraRichEdit.RichEditControl)(form).Single()
                Dim languages = CType(form.Controls.Find("LanguageComboBox", True).Single(), ComboBox)
                Click(tabs.PointToScreen(tabs.GetTabRect(1).Location + New Drawing.Size(5, 5)), 1)
                Assert.True(ConsoleHostTests.Pump(Function() languages.Visible AndAlso languages.SelectedIndex = 0), "the text page shows no language")
                ' Xvfb has no window manager to give the form the keyboard, nor a Tab key's way from the
                ' editor to the box: the test does.
                form.Activate()
                editor.Text = "T60 first"
                languages.Focus()
                PressKeys("Down")
                Assert.True(ConsoleHostTests.Pump(Function() languages.SelectedIndex = 1), "Down chose no other language")
                editor.Focus()
                editor.Text = "T60 second"
                languages.Focus()
                PressKeys("Up")
                Assert.True(ConsoleHostTests.Pump(Function() languages.SelectedIndex = 0), "Up chose no other language")
                Assert.Equal("T60 first", editor.Text.Trim())
                ClickButton(form.Controls.Find("BTNCancel", True).Single())
            End Sub)
    End Sub

    ''' <summary>
    ''' Passive, then Active, as the server node's actions send them: the server (its PBX cluster member
    ''' 127.0.0.1 saved as Config → PBX cluster does) reports each to the dispatcher there, which sends it
    ''' back; the server takes it as its own state and tells the console.
    ''' </summary>
    <Fact>
    Public Sub PassiveAndActiveBecomeTheServersState()
        Dim dispatcher As New Global.Dispatcher.DispatcherMessaging(6004)
        dispatcher.StartListening()
        Dim api = NodeJobTests.LoggedIn()
        Try
            api.ServerConfiguration.PBXClusterMembers.Add(New VellaTo.GeneralDefinitions.Struct_PBXClusterMember With {.PBXServer = "127.0.0.1", .PBXType = PbxType.Swyx_11})
            api.Request_Admin_Set_ServerData(api.ServerConfiguration)
            Assert.True(SpinWait.SpinUntil(Function() Global.Dispatcher.GlobalElements.MCCServer(wellevex.ServerType.Master) IsNot Nothing, 60000), "the server did not report to the dispatcher")
            For Each state In {ServerState.Passive, ServerState.Active}
                api.SendMessage(New VellaTo.DispatcherMessaging.MSG_Dispatcher_ServerState With {.ServerAddress = api.ServerName, .State = state})
                Assert.True(SpinWait.SpinUntil(Function() api.ServerConfiguration.State = state, 60000), $"the server's state is not {state}")
            Next
        Finally
            dispatcher.StopListening(wellevex.UnregisterReason.ServerStopped)
            api.ServerConfiguration.PBXClusterMembers.Clear()
            api.Request_Admin_Set_ServerData(api.ServerConfiguration)
            api.Request_Admin_Unregister()
            api.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' The Agents list shows logged-on agents only; once its filter panel's check box is cleared
    ''' (through the X server) an agent who is not logged on is listed, and a double click opens its form.
    ''' </summary>
    <Fact>
    Public Sub AnAgentNotLoggedOnIsShownOnceTheFilterIsTurnedOff()
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Admin_Save_Agents(api.Agents.Cast(Of VellaTo.GeneralDefinitions.Struct_Agent)().Concat({New VellaTo.GeneralDefinitions.Struct_Agent With {
            .ID = 48001, .Name = "T48 Agent", .Profile = New VellaTo.GeneralDefinitions.Struct_AgentProfile, .ProfileGroups = "", .SkillGroups = "", .LanguageGroups = "",
            .Active = True, .LastSkin = "Whiteprint", .LastState = TriState.UseDefault, .LastHeight = 300, .LastWidth = 600}}))
        NodeJobTests.WaitFor(Function() api.Agents.Any(Function(a) a.Name = "T48 Agent"))
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                window.ScopeTree.SelectedNode = serverNode.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = Localizer.Localize("Agents"))
                Dim filterOn As CheckBox = Nothing
                Assert.True(ConsoleHostTests.Pump(Function()
                                                      filterOn = Find(Of CheckBox)(window).FirstOrDefault(Function(c) TypeOf c.Parent.Parent Is DevExpress.XtraGrid.GridControl AndAlso c.Visible AndAlso c.Checked)
                                                      Return filterOn IsNot Nothing
                                                  End Function), "the Agents list shows no filter panel")
                ClickButton(filterOn)
                Dim agent = Open(Of CCAdministrationSnapin.UsersForm)(window, serverNode, "Agents", "T48 Agent", Nothing)
                Assert.Equal("T48 Agent", agent.Agent.Name)
                ' Cancel closes it unsaved: another close asks to save, and the save would delay the console's logoff past the next test's login.
                ClickButton(agent.Controls.Find("BTNCancel", True).Single())
                Assert.True(ConsoleHostTests.Pump(Function() Not agent.Visible), "Cancel left the agent's form open")
            End Sub)
    End Sub

    ''' <summary>
    ''' A contact class saved in its form (Add in the list's menu: name, level) is stored and listed
    ''' at once, and opened by a double click shows its level; its first filter (for a skill), added
    ''' in the empty filter list's menu, is stored for it and listed.
    ''' </summary>
    <Fact>
    Public Sub AContactClassAndItsFirstFilterAreSavedAndListed()
        ' A filter is set per skill: its form wants one.
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Admin_Save_Skill(New VellaTo.GeneralDefinitions.Struct_Skill With {.ID = -1, .Name = "T54 Skill"})
        NodeJobTests.WaitFor(Function() api.Skills.Any(Function(k) k.Name = "T54 Skill"))
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim form = Open(Of CCAdministrationSnapin.ContactClassForm)(window, serverNode, "ContactClasses", Nothing, "Add")
                Type(form, "NameValue", "T54 Class")
                Type(form, "LevelValue", "7")
                ClickButton(form.Controls.Find("BTNSave", True).Single())
                Assert.True(Stored("SELECT COUNT(*) FROM PhoneClasses WHERE PhoneClass = 'T54 Class' AND PhoneClassLevel = 7"), "no contact class")
                form = Open(Of CCAdministrationSnapin.ContactClassForm)(window, serverNode, "ContactClasses", "T54 Class", Nothing)
                Assert.True(ConsoleHostTests.Pump(Function() form.Controls.Find("LevelValue", True).Single().Text = "7"), "the form shows no saved level")
                ClickButton(form.Controls.Find("BTNCancel", True).Single())

                Dim filter = Open(Of CCAdministrationSnapin.ContactClassFilterForm)(window, serverNode, "ContactClass_Filters", Nothing, "Add")
                Type(filter, "NameValue", "T54 Filter")
                Type(filter, "NumberFilter", "^0049")
                ClickButton(filter.Controls.Find("BTNSave", True).Single())
                Assert.True(Stored("SELECT COUNT(*) FROM PhoneNumbers n JOIN PhoneClasses c ON c.ID = n.PhoneClass WHERE n.PhoneName = 'T54 Filter' AND c.PhoneClass = 'T54 Class'"), "no filter for the class")
                filter = Open(Of CCAdministrationSnapin.ContactClassFilterForm)(window, serverNode, "ContactClass_Filters", "T54 Filter", Nothing)
                ClickButton(filter.Controls.Find("BTNCancel", True).Single())
            End Sub)
    End Sub

    ''' <summary>
    ''' An administrator profile saved in its form (Add in the list's menu: name, description) is
    ''' stored and listed at once; opened by a double click it shows its description.
    ''' </summary>
    <Fact>
    Public Sub ASavedAdministratorProfileIsListedAndShowsItsValues()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim form = Open(Of CCAdministrationSnapin.AdministratorProfileForm)(window, serverNode, "AdministratorProfiles", Nothing, "Add")
                ' The form fills its placeholder texts after it is shown.
                Assert.True(ConsoleHostTests.Pump(Function() form.Controls.Find("NameValue", True).Single().Text = Localizer.Localize("ManagerProfile")), "the form shows no placeholder")
                Type(form, "NameValue", "T54 Profile")
                Type(form, "DescriptionValue", "T54 Description")
                ClickButton(form.Controls.Find("BTNSave", True).Single())
                Assert.True(Stored("SELECT COUNT(*) FROM SkillProfile WHERE Name = 'T54 Profile' AND Description = 'T54 Description'"), "no administrator profile")
                form = Open(Of CCAdministrationSnapin.AdministratorProfileForm)(window, serverNode, "AdministratorProfiles", "T54 Profile", Nothing)
                Assert.True(ConsoleHostTests.Pump(Function() form.Controls.Find("DescriptionValue", True).Single().Text = "T54 Description"), "the form shows no saved description")
                ClickButton(form.Controls.Find("BTNCancel", True).Single())
            End Sub)
    End Sub

    ''' <summary>
    ''' A routing group's row clicked and the Delete key pressed (through the X server): once the
    ''' question is answered OK the group leaves the list and the table.
    ''' </summary>
    <Fact>
    Public Sub TheDeleteKeyDeletesTheSelectedRoutingGroup()
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Save_RoutingGroup(New VellaTo.struct_RoutingGroup With {.ID = -1, .Name = "T54 Group", .Description = ""})
        NodeJobTests.WaitFor(Function() api.RoutingGroups.Any(Function(g) g.Name = "T54 Group"))
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                window.ScopeTree.SelectedNode = serverNode.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = Localizer.Localize("RoutingGroups"))
                Dim grid As DataGridView = Nothing, listed = Function() grid.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) r.Cells.Cast(Of DataGridViewCell)().Any(Function(c) CStr(c.FormattedValue) = "T54 Group"))
                Assert.True(ConsoleHostTests.Pump(Function()
                                                      grid = Find(Of DevExpress.XtraGrid.GridControl)(window).Select(Function(g) Find(Of DataGridView)(g).Single()).FirstOrDefault()
                                                      Return grid IsNot Nothing AndAlso listed() IsNot Nothing
                                                  End Function), "the routing group is not listed")
                ' Xvfb has no window manager to give the clicked window the keyboard: the test does.
                window.Focus()
                Dim bounds = grid.GetRowDisplayRectangle(listed().Index, False)
                Click(grid.PointToScreen(bounds.Location + New Drawing.Size(5, bounds.Height \ 2)), 1)
                Assert.True(ConsoleHostTests.Pump(Function() grid.Focused AndAlso listed().Selected), "the click selected no row")
                ' A user's pause: the list is refreshed every second meanwhile.
                ConsoleHostTests.Pump(Function() False, 2)
                PressKeys("Delete")
                Assert.True(ConsoleHostTests.Pump(Function() Server.Rows("SELECT COUNT(*) FROM RoutingGroups WHERE Name = 'T54 Group'").SequenceEqual({"0"})), "the routing group is still stored")
                Assert.True(ConsoleHostTests.Pump(Function() listed() Is Nothing), "the routing group is still listed")
            End Sub)
    End Sub

    ''' <summary>
    ''' A threshold typed into an indicator's severity cell of the alarm configuration (a click, F2,
    ''' 5 through the X server; the row left, the save question answered OK) is shown in the cell,
    ''' also after a new login (read back from the server).
    ''' </summary>
    <Fact>
    Public Sub ASeverityMappingEnteredIsShownInTheGrid()
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Save_Severity(New VellaTo.AlarmSystem.Severity With {.Severity = 54, .Name = "T54 Critical", .Description = ""})
        api.Request_Save_PerformanceIndicator(New wellevex.PerformanceIndicators.GeneralPerformanceIndicator With {.Name = "T54 Indicator", .Description = "", .Formula = "1"})
        api.Request_PerformanceIndicators()
        NodeJobTests.WaitFor(Function() api.Severities.Any(Function(s) s.Name = "T54 Critical") AndAlso api.PerformanceIndicators.Any(Function(i) i.Name = "T54 Indicator"))
        api.Request_Admin_Unregister()
        api.Stop()
        Dim shown = Function(window As ConsoleWindow, serverNode As TreeNode) As DataGridViewCell
                        window.ScopeTree.SelectedNode = serverNode.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = Localizer.Localize("AlarmConfiguration"))
                        Dim cell As DataGridViewCell = Nothing
                        Assert.True(ConsoleHostTests.Pump(Function()
                                                              Dim grid = Find(Of CCAdministrationSnapin.SeverityMappingViewControl)(window).SelectMany(AddressOf Find(Of DataGridView)).FirstOrDefault()
                                                              Dim column = Function(field As String) grid.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.DataPropertyName = field)
                                                              Dim row = If(grid Is Nothing OrElse column("Indicator") Is Nothing, Nothing, grid.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) CStr(r.Cells(column("Indicator").Index).FormattedValue) = "T54 Indicator"))
                                                              cell = If(row Is Nothing OrElse column("T54 Critical") Is Nothing, Nothing, row.Cells(column("T54 Critical").Index))
                                                              Return cell IsNot Nothing
                                                          End Function), "the alarm configuration lists no indicator")
                        Return cell
                    End Function
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim cell = shown(window, serverNode)
                window.Focus() ' as the window manager would, which Xvfb lacks
                Dim bounds = cell.DataGridView.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, True)
                Click(cell.DataGridView.PointToScreen(bounds.Location + New Drawing.Size(bounds.Width \ 2, bounds.Height \ 2)), 1)
                Assert.True(ConsoleHostTests.Pump(Function() cell.DataGridView.CurrentCell Is cell), "the click chose no cell")
                ' The save question (a modal message box) is answered OK, its default button, from a timer, which also runs inside its loop.
                Dim asked = 0, answer As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler answer.Tick, Sub()
                                            Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Text = Localizer.Localize("Save"))
                                            If box Is Nothing Then Return
                                            If box.Tag Is Nothing Then asked += 1
                                            box.Tag = True
                                            ClickButton(CType(box.AcceptButton, Control))
                                        End Sub
                Try
                    answer.Start()
                    PressKeys("F2")
                    Assert.True(ConsoleHostTests.Pump(Function() cell.DataGridView.IsCurrentCellInEditMode), "F2 opened no editor")
                    PressKeys("5")
                    ' The row is left by a click on its node in the scope tree (the test's pump, DoEvents, does
                    ' not pre-process dialog keys such as Return as the console's message loop does).
                    Dim node = window.ScopeTree.SelectedNode
                    Click(window.ScopeTree.PointToScreen(node.Bounds.Location + New Drawing.Size(5, node.Bounds.Height \ 2)), 1)
                    Assert.True(ConsoleHostTests.Pump(Function() asked = 1), "no save question")
                    Assert.True(ConsoleHostTests.Pump(Function() CStr(shown(window, serverNode).FormattedValue) = "5"), "the cell shows no 5")
                Finally
                    answer.Dispose()
                End Try
            End Sub)
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Assert.True(ConsoleHostTests.Pump(Function() CStr(shown(window, serverNode).FormattedValue) = "5"), "after a new login the cell shows no 5")
            End Sub)
    End Sub

    ''' <summary>
    ''' Showing the alarm configuration (an indicator without a mapping listed) stores no mapping: only a
    ''' row the user edits and confirms is saved.
    ''' </summary>
    <Fact>
    Public Sub ShowingTheAlarmConfigurationStoresNoMapping()
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Save_Severity(New VellaTo.AlarmSystem.Severity With {.Severity = 55, .Name = "H3 Minor", .Description = ""})
        api.Request_Save_PerformanceIndicator(New wellevex.PerformanceIndicators.GeneralPerformanceIndicator With {.Name = "H3 Indicator", .Description = "", .Formula = "1"})
        api.Request_PerformanceIndicators()
        NodeJobTests.WaitFor(Function() api.Severities.Any(Function(s) s.Name = "H3 Minor") AndAlso api.PerformanceIndicators.Any(Function(i) i.Name = "H3 Indicator"))
        api.Request_Admin_Unregister()
        api.Stop()
        Dim before = Server.Rows("SELECT COUNT(*) FROM SeverityMapping")
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                window.ScopeTree.SelectedNode = serverNode.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = Localizer.Localize("AlarmConfiguration"))
                Assert.True(ConsoleHostTests.Pump(Function() Find(Of CCAdministrationSnapin.SeverityMappingViewControl)(window).SelectMany(AddressOf Find(Of DataGridView)).Any(Function(g) g.Rows.Cast(Of DataGridViewRow)().Any(Function(r) r.Cells.Cast(Of DataGridViewCell)().Any(Function(c) CStr(c.FormattedValue) = "H3 Indicator")))), "the alarm configuration lists no indicator")
                ' A user's look at the list.
                ConsoleHostTests.Pump(Function() False, 3)
            End Sub)
        Assert.Equal(before, Server.Rows("SELECT COUNT(*) FROM SeverityMapping"))
    End Sub
End Class
