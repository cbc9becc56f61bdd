Imports ServerHost
Imports wellevex.Localization

''' <summary>A save that fails in the server settings, the agent's or the VIP class's form: the Save click keeps the form open.</summary>
<Collection(ServerCollection.Name)>
Public Class FailedSaveMendTests

    ''' <summary>
    ''' The server settings (Config in the server node's actions) saved with the SNMP ID emptied stay
    ''' open; with an ID typed in again, Save closes them.
    ''' </summary>
    <Fact>
    Public Sub ServerSettingsWithAnEmptySnmpIdStayOpen()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim clickNode = Sub(treeNode As TreeNode, times As Integer) ConsoleFormTests.Click(window.ScopeTree.PointToScreen(treeNode.Bounds.Location + New Drawing.Size(5, treeNode.Bounds.Height \ 2)), 1, times)
                If Not serverNode.IsVisible Then clickNode(serverNode.Parent, 2)
                Assert.True(ConsoleHostTests.Pump(Function() serverNode.IsVisible), "the scope tree's root did not open")
                clickNode(serverNode, 1)
                ' The server's answers rebuild the actions pane; a click in a rebuild is lost, so the link must have stood a second.
                Dim link As LinkLabel = Nothing, since = DateTime.Now
                Assert.True(ConsoleHostTests.Pump(Function()
                                                      Dim shown = ConsoleFormTests.Find(Of LinkLabel)(window).SingleOrDefault(Function(l) l.Text = Localizer.Localize("Config"))
                                                      If shown IsNot link Then link = shown : since = DateTime.Now
                                                      Return link IsNot Nothing AndAlso DateTime.Now > since.AddSeconds(1)
                                                  End Function), "the actions pane shows no Config")
                ConsoleFormTests.Click(link.PointToScreen(New Drawing.Point(5, link.Height \ 2)), 1)
                Dim form As CCAdministrationSnapin.ServerDataForm = Nothing
                Assert.True(ConsoleHostTests.Pump(Function()
                                                      form = Application.OpenForms.OfType(Of CCAdministrationSnapin.ServerDataForm)().FirstOrDefault(Function(f) f.Visible)
                                                      Return form IsNot Nothing AndAlso form.Controls.Find("SNMPIDEB", True).Single().Text <> ""
                                                  End Function), "Config showed no server settings")
                ConsoleHostTests.Pump(Function() False, 2) ' the settings shown
                Dim closed = Function() form.IsDisposed OrElse Not form.Visible
                ConsoleFormTests.Type(form, "SNMPIDEB", "")
                ConsoleFormTests.ClickButton(form.Controls.Find("BTNSave", True).Single())
                Assert.False(ConsoleHostTests.Pump(closed, 5), "the settings closed though nothing was saved")
                ConsoleFormTests.Type(form, "SNMPIDEB", "1")
                ConsoleFormTests.ClickButton(form.Controls.Find("BTNSave", True).Single())
                Assert.True(ConsoleHostTests.Pump(closed, 10), "a good save left the settings open")
            End Sub)
    End Sub

    ''' <summary>
    ''' An agent's form opened (its greetings shown), then a language added in the console: the
    ''' greetings have no column for it, the save fails, and the form stays open; opened again,
    ''' Save closes it.
    ''' </summary>
    <Fact>
    Public Sub AnAgentsFormWhoseSaveFailsStaysOpen()
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Admin_Save_Agents(api.Agents.Cast(Of VellaTo.GeneralDefinitions.Struct_Agent)().Concat({New VellaTo.GeneralDefinitions.Struct_Agent With {
            .ID = 121001, .Name = "T121 Agent", .Profile = New VellaTo.GeneralDefinitions.Struct_AgentProfile, .ProfileGroups = "", .SkillGroups = "", .LanguageGroups = "",
            .Active = True, .LastSkin = "Whiteprint", .LastState = TriState.UseDefault, .LastHeight = 300, .LastWidth = 600}}))
        NodeJobTests.WaitFor(Function() api.Agents.Any(Function(a) a.Name = "T121 Agent"))
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                window.ScopeTree.SelectedNode = serverNode.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = Localizer.Localize("Agents"))
                Dim filterOn As CheckBox = Nothing
                Assert.True(ConsoleHostTests.Pump(Function()
                                                      filterOn = ConsoleFormTests.Find(Of CheckBox)(window).FirstOrDefault(Function(c) TypeOf c.Parent.Parent Is DevExpress.XtraGrid.GridControl AndAlso c.Visible AndAlso c.Checked)
                                                      Return filterOn IsNot Nothing
                                                  End Function), "the Agents list shows no filter panel")
                ConsoleFormTests.ClickButton(filterOn)
                Dim form = ConsoleFormTests.Open(Of CCAdministrationSnapin.UsersForm)(window, serverNode, "Agents", "T121 Agent", Nothing)
                Dim greetings = CType(form.Controls.Find("GreetingsGrid", True).Single(), DevExpress.XtraGrid.GridControl)
                Assert.True(ConsoleHostTests.Pump(Function() greetings.DataSource IsNot Nothing), "the form shows no greetings")
                ' The language saved as the console's language form does.
                Dim node = DirectCast(serverNode.Tag, CCAdministrationSnapin.AdministrationSnapin)
                Dim consoleApi = CType(node.GetType().GetField("_API", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(node), wellevex.AdminAPI)
                consoleApi.Request_Admin_Save_Language(New VellaTo.GeneralDefinitions.Struct_Language With {.ID = -1, .Name = "T121 Language"})
                Assert.True(ConsoleHostTests.Pump(Function() consoleApi.Languages.Values.Any(Function(l) l.Name = "T121 Language")), "the language was not added")
                ConsoleFormTests.ClickButton(form.Controls.Find("BTNSave", True).Single())
                Assert.False(ConsoleHostTests.Pump(Function() form.IsDisposed OrElse Not form.Visible, 5), "the form closed though nothing was saved")
                ConsoleFormTests.ClickButton(form.Controls.Find("BTNCancel", True).Single())
                ' Opened again, its greetings have the language, and Save closes it.
                form = ConsoleFormTests.Open(Of CCAdministrationSnapin.UsersForm)(window, serverNode, "Agents", "T121 Agent", Nothing)
                greetings = CType(form.Controls.Find("GreetingsGrid", True).Single(), DevExpress.XtraGrid.GridControl)
                Assert.True(ConsoleHostTests.Pump(Function() greetings.DataSource IsNot Nothing), "the form shows no greetings")
                ConsoleFormTests.ClickButton(form.Controls.Find("BTNSave", True).Single())
                Assert.True(ConsoleHostTests.Pump(Function() form.IsDisposed OrElse Not form.Visible, 10), "a good save left the form open")
            End Sub)
    End Sub

    ''' <summary>A new VIP class (Add in the list's menu) saved with its level emptied stays open.</summary>
    <Fact>
    Public Sub AVIPClassWithAnEmptyLevelStaysOpen()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim form = ConsoleFormTests.Open(Of CCAdministrationSnapin.VIPClassForm)(window, serverNode, "VIPClasses", Nothing, "Add")
                ConsoleHostTests.Pump(Function() False, 2) ' the class's values shown
                ConsoleFormTests.Type(form, "NameValue", "T121 VIP")
                ConsoleFormTests.Type(form, "LevelValue", "")
                ConsoleFormTests.ClickButton(form.Controls.Find("BTNSave", True).Single())
                Assert.False(ConsoleHostTests.Pump(Function() form.IsDisposed OrElse Not form.Visible, 5), "the form closed though nothing was saved")
                ConsoleFormTests.ClickButton(form.Controls.Find("BTNCancel", True).Single())
            End Sub)
    End Sub
End Class
