Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.ManagementConsole
Imports ServerHost
Imports wellevex.Localization

''' <summary>
''' Lists of the console's global elements follow the server's answers at once: what is added in a form is listed,
''' what is deleted from the list's menu leaves it.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class ListRefreshTests

    ''' <summary>The shown list's row showing the text; -1 for none (or no list).</summary>
    Private Shared Function RowOf(window As ConsoleWindow, text As String) As Integer
        Dim list = ConsoleFormTests.Find(Of DevExpress.XtraGrid.GridControl)(window).FirstOrDefault()
        If list Is Nothing Then Return -1
        Dim grid = ConsoleFormTests.Find(Of DataGridView)(list).Single()
        Return If(grid.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) r.Visible AndAlso r.Cells.Cast(Of DataGridViewCell)().Any(Function(c) CStr(c.FormattedValue) = text))?.Index, -1)
    End Function

    ''' <summary>
    ''' Shows the node's list and right-clicks it through the X server, on the row showing the text, then clicks the
    ''' row menu's entry with the tag; with no text, below the rows, then the list's own entry with that caption.
    ''' </summary>
    Private Shared Sub ClickMenu(window As ConsoleWindow, node As TreeNode, row As String, entry As String)
        window.ScopeTree.SelectedNode = node
        Assert.True(ConsoleHostTests.Pump(Function() ConsoleFormTests.Find(Of DevExpress.XtraGrid.GridControl)(window).Any() AndAlso (row Is Nothing OrElse RowOf(window, row) >= 0)), $"{node.Text} lists no {row}")
        Dim list = ConsoleFormTests.Find(Of DevExpress.XtraGrid.GridControl)(window).First(), grid = ConsoleFormTests.Find(Of DataGridView)(list).Single(), index = If(row Is Nothing, -1, RowOf(window, row))
        Dim menu As DevExpress.Utils.Menu.DXPopupMenu = Nothing
        Dim shown As EventHandler(Of PopupMenuShowingEventArgs) = Sub(s, e) menu = e.Menu
        AddHandler CType(list.MainView, GridView).PopupMenuShowing, shown
        ConsoleFormTests.Click(grid.PointToScreen(If(index >= 0, grid.GetRowDisplayRectangle(index, False).Location + New Drawing.Size(5, 5), New Drawing.Point(5, grid.Height - 5))), 3)
        Assert.True(ConsoleHostTests.Pump(Function() menu IsNot Nothing), $"{node.Text}: the right click showed no menu")
        RemoveHandler CType(list.MainView, GridView).PopupMenuShowing, shown
        ConsoleFormTests.ClickMenuItem(If(index >= 0, menu.Items.First(Function(i) CStr(i.Tag) = entry).Caption, Localizer.Localize(entry)))
    End Sub

    ''' <summary>The node at the path of names under the parent, once the console shows it.</summary>
    Private Shared Function Node(parent As TreeNode, ParamArray path As String()) As TreeNode
        Dim found As TreeNode = Nothing
        Assert.True(ConsoleHostTests.Pump(Function()
                                              found = parent
                                              For Each name In path
                                                  found = found?.Nodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) n.Text = Localizer.Localize(name))
                                              Next
                                              Return found IsNot Nothing
                                          End Function), "no node " & String.Join("/", path))
        Return found
    End Function

    ''' <summary>The form of the type that opens, once it is shown.</summary>
    Private Shared Function Opened(Of T As Form)() As T
        Dim form As T = Nothing
        Assert.True(ConsoleHostTests.Pump(Function()
                                              form = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                              Return form IsNot Nothing
                                          End Function), GetType(T).Name & " did not open")
        Return form
    End Function

    ''' <summary>
    ''' A Hunspell dictionary (de_DE_t52.dic and .aff) loaded in the dictionary form (Add in the list's menu, Load, its
    ''' file chosen in the file dialog) and saved is listed; its Properties show its size; Delete (answered OK) removes
    ''' it. A skill qualification level added in its form is listed; Delete removes it.
    ''' </summary>
    <Fact>
    Public Sub ADictionaryAndAQualificationLevelAddedAreListedAndLeaveWhenDeleted()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "t52-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim words = Enumerable.Range(1, 3000).Select(Function(i) "Wort" & i).ToList()
        Dim dic = IO.Path.Combine(folder, "de_DE_t52.dic")
        IO.File.WriteAllText(dic, words.Count & vbLf & String.Join(vbLf, words) & vbLf)
        IO.File.WriteAllText(IO.Path.Combine(folder, "de_DE_t52.aff"), "SET UTF-8" & vbLf)
        ' The file dialog (Mono's own form) is answered from a timer, which also runs inside its modal loop: the file's
        ' path in its name box, then its Open button clicked through the X server.
        Dim fileDialog As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler fileDialog.Tick, Sub()
                                        Dim shown = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso ConsoleFormTests.Find(Of Button)(f).Any(Function(b) b.Text.Replace("&", "") = "Open"))
                                        If shown Is Nothing Then Return
                                        fileDialog.Stop()
                                        ConsoleFormTests.Find(Of ComboBox)(shown).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = dic
                                        ConsoleFormTests.ClickButton(ConsoleFormTests.Find(Of Button)(shown).First(Function(b) b.Text.Replace("&", "") = "Open"))
                                    End Sub
        Try
            ConsoleHostTests.WithConsole(
                Sub(window, serverNode)
                    Dim dictionaries = Node(serverNode, "GlobalElements", "SpellCheckerDictionaries")
                    ClickMenu(window, dictionaries, Nothing, "Add")
                    Dim form = Opened(Of CCAdministrationSnapin.SpellCheckerDictionaryForm)()
                    fileDialog.Start()
                    ConsoleFormTests.ClickButton(form.Controls.Find("BTNLoad", True).Single())
                    Dim save = form.Controls.Find("BTNSave", True).Single()
                    Assert.True(ConsoleHostTests.Pump(Function() save.Enabled AndAlso form.Controls.Find("NameEdit", True).Single().Text <> ""), "the dictionary was not loaded")
                    ConsoleFormTests.ClickButton(save)
                    Assert.True(ConsoleHostTests.Pump(Function() RowOf(window, "de_DE_t52") >= 0), "the saved dictionary is not listed")
                    ClickMenu(window, dictionaries, "de_DE_t52", "PROPERTY")
                    Dim properties = Opened(Of CCAdministrationSnapin.SpellCheckerDictionaryForm)()
                    Dim size = $"{CInt(New IO.FileInfo(dic).Length / 1024)} Kb"
                    Assert.True(ConsoleHostTests.Pump(Function() properties.Controls.Find("SizeLabel", True).Single().Text = size), properties.Controls.Find("SizeLabel", True).Single().Text)
                    ConsoleFormTests.ClickButton(properties.Controls.Find("BTNCancel", True).Single())
                    ClickMenu(window, dictionaries, "de_DE_t52", "DELETE")
                    Assert.True(ConsoleHostTests.Pump(Function() RowOf(window, "de_DE_t52") < 0), "the deleted dictionary is still listed")

                    Dim levels = Node(serverNode, "GlobalElements", "Qualifications", "Skills")
                    ClickMenu(window, levels, Nothing, "Add")
                    Dim level = Opened(Of CCAdministrationSnapin.SkillQualificationForm)()
                    ConsoleFormTests.Type(level, "NameValue", "T52 Level")
                    ConsoleFormTests.ClickButton(level.Controls.Find("BTNSave", True).Single())
                    Assert.True(ConsoleHostTests.Pump(Function() RowOf(window, "T52 Level") >= 0), "the added qualification level is not listed")
                    ClickMenu(window, levels, "T52 Level", "DELETE")
                    Assert.True(ConsoleHostTests.Pump(Function() RowOf(window, "T52 Level") < 0), "the deleted qualification level is still listed")
                End Sub)
        Finally
            fileDialog.Dispose()
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' Of two boilerplates listed, the second deleted from its row menu (answered OK) leaves the list; the first stays
    ''' listed through the list's refreshes (every second).
    ''' </summary>
    <Fact>
    Public Sub AListKeepsItsOtherRowAfterADelete()
        Dim api = NodeJobTests.LoggedIn()
        For Each name In {"T58 Greeting", "T58 Shipping"}
            api.Request_Set_BoilerPlate(New VellaTo.GeneralDefinitions.Struct_BoilerPlate With {.ID = -1, .Name = name})
            NodeJobTests.WaitFor(Function() api.BoilerPlates.Any(Function(b) b.Name = name))
        Next
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                ClickMenu(window, Node(serverNode, "GlobalElements", "BoilerPlates"), "T58 Shipping", "DELETE")
                Assert.True(ConsoleHostTests.Pump(Function() RowOf(window, "T58 Shipping") < 0), "the deleted boilerplate is still listed")
                ConsoleHostTests.Pump(Function() False, 3)
                Assert.True(RowOf(window, "T58 Greeting") >= 0, "the other boilerplate is no longer listed")
            End Sub)
    End Sub

    ''' <summary>
    ''' The Skills list shows no private dummy skill (PRIVATE); a skill deleted from its row menu (answered OK), which
    ''' the server keeps flagged deleted in the list it sends, leaves it.
    ''' </summary>
    <Fact>
    Public Sub TheSkillsListHidesThePrivateDummyAndADeletedSkill()
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Admin_Save_Skill(New VellaTo.GeneralDefinitions.Struct_Skill With {.ID = -1, .Name = "T58 Skill"})
        NodeJobTests.WaitFor(Function() api.Skills.Any(Function(k) k.Name = "T58 Skill"))
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim skills = Node(serverNode, "GlobalElements", "Skills")
                window.ScopeTree.SelectedNode = skills
                Assert.True(ConsoleHostTests.Pump(Function() RowOf(window, "T58 Skill") >= 0), "the skill is not listed")
                Assert.True(RowOf(window, "PRIVATE") < 0, "the private dummy skill is listed")
                ClickMenu(window, skills, "T58 Skill", "DELETE")
                Assert.True(ConsoleHostTests.Pump(Function() RowOf(window, "T58 Skill") < 0), "the deleted skill is still listed")
            End Sub)
    End Sub
End Class
