Imports CCAdministrationShared
Imports Microsoft.ManagementConsole
Imports ServerHost

''' <summary>
''' The console host (stubs/ManagementConsole) with the snap-in (049 SnapinHolder, 001 per server):
''' the registered server gets its node, the login dialog is answered, the server's branches
''' appear in the host's scope tree and the server node's actions run.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class ConsoleHostTests

    Private ReadOnly Server As ServerCollection.Server

    Public Sub New(server As ServerCollection.Server)
        Me.Server = server
    End Sub

    ''' <summary>
    ''' Opens the console on 127.0.0.1, logs in and runs the job once the server node shows its
    ''' branches. Dialogs the snap-in opens (the login; the version/warranty notice) are answered
    ''' from a timer, which also runs inside a modal dialog's loop.
    ''' </summary>
    Friend Shared Sub WithConsole(job As Action(Of ConsoleWindow, TreeNode))
        Dim wasRegistered = SharedFunctions.Servers.Any(Function(s) s.Server = "127.0.0.1")
        SharedFunctions.AddServer("127.0.0.1")
        Dim window As New ConsoleWindow(GetType(CCAdministration.SnapinHolder)) With {.StartPosition = FormStartPosition.Manual} ' at the screen's corner: the windows of the tests before would cascade it past the screen's edge
        Dim loginAnswered = False
        Dim dialogs As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler dialogs.Tick, Sub()
                                     For Each form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If TypeOf form Is CCAdministrationSnapin.Login Then
                                             If loginAnswered OrElse Not form.Visible Then Continue For
                                             loginAnswered = True
                                             form.Controls.Find("UserNameValue", True).Single().Text = ServerDatabase.AdministratorName
                                             form.Controls.Find("PasswordValue", True).Single().Text = ServerDatabase.AdministratorPassword
                                             ConsoleFormTests.ClickButton(form.Controls.Find("BTNOK", True).Single())
                                         ElseIf TypeOf form Is myCCControls.VersionInfo Then
                                             form.Close()
                                         ElseIf (TypeOf form Is CCAdministrationSnapin.CleanDatabaseForm OrElse TypeOf form Is CCAdministrationSnapin.SaveForm) AndAlso form.Visible AndAlso form.Tag Is Nothing Then
                                             ' Database maintenance with its defaults, and its question: OK.
                                             form.Tag = True
                                             ConsoleFormTests.ClickButton(form.Controls.Find("BTN_OK", True).Single())
                                         End If
                                     Next
                                 End Sub
        Try
            dialogs.Start()
            window.Show()
            Dim serverNode As TreeNode = Nothing
            Pump(Function()
                     serverNode = window.ScopeTree.Nodes.Cast(Of TreeNode)().SelectMany(Function(root) root.Nodes.Cast(Of TreeNode)()).
                        FirstOrDefault(Function(n) n.Text.StartsWith("127.0.0.1"))
                     Return serverNode IsNot Nothing AndAlso serverNode.Nodes.Cast(Of TreeNode)().Any(Function(n) n.Text = "Agents")
                 End Function, 120)
            Assert.True(loginAnswered, "no login dialog appeared")
            Assert.NotNull(serverNode)
            job(window, serverNode)
        Finally
            ' A list the job showed is closed, which ends its updater; a form left open is closed
            ' while the timer still answers its save question.
            window.ScopeTree.SelectedNode = window.ScopeTree.Nodes(0)
            For Each form In Application.OpenForms.Cast(Of Form)().Where(Function(f) TypeOf f IsNot ConsoleWindow).ToList()
                form.Close()
            Next
            dialogs.Stop()
            ' Each server node unregisters and stops its AdminAPI. The window is hidden, not closed:
            ' closing shuts the snap-in down, and SnapinHolder.OnShutdown ends the process.
            For Each node In window.SnapIn.RootNode.Children.OfType(Of CCAdministrationSnapin.AdministrationSnapin)().ToList()
                node.Shutdown()
            Next
            window.Hide()
            If wasRegistered Then SharedFunctions.AddServer("127.0.0.1") Else SharedFunctions.RemoveServer("127.0.0.1")
        End Try
    End Sub

    ''' <summary>Runs the window's messages until the condition holds or the seconds have passed.</summary>
    Friend Shared Function Pump(condition As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
        Return True
    End Function

    <Fact>
    Public Sub AfterTheLoginTheServerNodeShowsTheAdministrationBranches()
        WithConsole(Sub(window, serverNode)
                        Dim branches = serverNode.Nodes.Cast(Of TreeNode)().ToDictionary(Function(n) n.Text, Function(n) n.Nodes.Cast(Of TreeNode)().Select(Function(c) c.Text).ToList())
                        Assert.Superset({"Administrators", "AdministratorProfiles", "Agents", "ACDs", "Campaigns", "Contacts"}.ToHashSet(), branches.Keys.ToHashSet())
                        Assert.Contains("Master", serverNode.Text)
                        ' The node builders of the global elements, the monitoring and the wallboard branches.
                        Assert.Empty({"VIPClasses", "VIPClass_Filters", "ContactClass_Filters", "RoutingGroups", "PerformanceIndicators", "Alarms", "AlarmHistory", "AlarmConfiguration", "WallboardDisplays", "WallboardConfigurations", "AgentProfiles"}.Select(AddressOf wellevex.Localization.Localizer.Localize).Except(branches.Values.SelectMany(Function(c) c)))
                    End Sub)
    End Sub

    ''' <summary>
    ''' The server node's actions (CreateActionItems), clicked in the actions pane: Config opens the
    ''' server settings editable, the licence manager opens, the activity-answer
    ''' state is stored with the administrator, a backup request is answered, the backup list opens,
    ''' the database maintenance is answered, Disconnect removes the server.
    ''' </summary>
    <Fact>
    Public Sub TheServerNodeActionsOpenTheirFormsAndSendTheirRequests()
        WithConsole(Sub(window, serverNode)
                        Dim node = DirectCast(serverNode.Tag, CCAdministrationSnapin.AdministrationSnapin)
                        ' The pane offers the actions once the server's data is in (Show only to a read-only administrator).
                        Assert.True(Pump(Function() node.ActionsPaneItems.OfType(Of Action)().Any(Function(a) CStr(a.Tag) = "CONFIG")), "no server actions")
                        ' The root double-clicked in the scope tree opens; the server node clicked there shows its actions as links in the host's actions pane.
                        Dim clickNode = Sub(treeNode As TreeNode, times As Integer) ConsoleFormTests.Click(window.ScopeTree.PointToScreen(treeNode.Bounds.Location + New Drawing.Size(5, treeNode.Bounds.Height \ 2)), 1, times)
                        If Not serverNode.IsVisible Then clickNode(serverNode.Parent, 2)
                        Assert.True(Pump(Function() serverNode.IsVisible), "the scope tree's root did not open")
                        clickNode(serverNode, 1)
                        Dim run = Sub(action As String, done As Func(Of Boolean), failure As String)
                                      ' The server's answers to the last action rebuild the pane; a click in a rebuild is lost, so the link must have stood a second.
                                      Dim link As LinkLabel = Nothing, since = DateTime.Now
                                      Assert.True(Pump(Function()
                                                           Dim shown = ConsoleFormTests.Find(Of LinkLabel)(window).SingleOrDefault(Function(l) l.Text = wellevex.Localization.Localizer.Localize(action))
                                                           If shown IsNot link Then link = shown : since = DateTime.Now
                                                           Return link IsNot Nothing AndAlso DateTime.Now > since.AddSeconds(1)
                                                       End Function), $"the actions pane shows no {action}")
                                      ConsoleFormTests.Click(link.PointToScreen(New Drawing.Point(5, link.Height \ 2)), 1)
                                      Assert.True(Pump(done), failure)
                                  End Sub
                        run("Config", Function() Application.OpenForms.OfType(Of CCAdministrationSnapin.ServerDataForm)().Any(Function(f) f.Controls.Find("BTNSave", True).Single().Visible), "Config opened no editable server settings")
                        run("LicManager", Function() Application.OpenForms.OfType(Of CCAdministrationSnapin.LicenseManager)().Any(Function(f) f.Controls.Find("FeatureGridControl", True).Single().Visible), "the licence manager shows no features")
                        run("ActivityAnswereState", Function() Server.Rows("SELECT COUNT(*) FROM Managers WHERE ID = 1 AND PauseAnswereState = 1").SequenceEqual({"1"}), "the state was not stored")
                        run("CreateBackup", Function() Application.OpenForms.OfType(Of CCAdministrationSnapin.InfoForm)().Any(Function(f) f.Text = wellevex.Localization.Localizer.Localize("Backup")), "no answer to the backup")
                        run("Backup", Function() Application.OpenForms.OfType(Of CCAdministrationSnapin.Backup)().Any(), "the backup list did not open")
                        Assert.Single(Application.OpenForms.OfType(Of CCAdministrationSnapin.Backup)())
                        run("MAINTENANCE", Function() Application.OpenForms.OfType(Of CCAdministrationSnapin.InfoForm)().Any(Function(f) f.Text = wellevex.Localization.Localizer.Localize("DatabaseCleanResult")), "no answer to the maintenance")
                        run("Disconnect", Function() Not window.SnapIn.RootNode.Children.Contains(node), "the server was not removed")
                        Assert.DoesNotContain(SharedFunctions.Servers, Function(s) s.Server = "127.0.0.1")
                    End Sub)
    End Sub
End Class
