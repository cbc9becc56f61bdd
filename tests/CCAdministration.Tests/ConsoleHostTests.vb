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
        Dim window As New ConsoleWindow(GetType(CCAdministration.SnapinHolder))
        Dim loginAnswered = False
        Dim dialogs As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler dialogs.Tick, Sub()
                                     For Each form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If TypeOf form Is CCAdministrationSnapin.Login Then
                                             If loginAnswered OrElse Not form.Visible Then Continue For
                                             loginAnswered = True
                                             form.Controls.Find("UserNameValue", True).Single().Text = ServerDatabase.AdministratorName
                                             form.Controls.Find("PasswordValue", True).Single().Text = ServerDatabase.AdministratorPassword
                                             Call CType(form.Controls.Find("BTNOK", True).Single(), Button).PerformClick()
                                         ElseIf TypeOf form Is myCCControls.VersionInfo Then
                                             form.Close()
                                         ElseIf (TypeOf form Is CCAdministrationSnapin.CleanDatabaseForm OrElse TypeOf form Is CCAdministrationSnapin.SaveForm) AndAlso form.Visible AndAlso form.Tag Is Nothing Then
                                             ' Database maintenance with its defaults, and its question: OK, once the tick has returned.
                                             form.Tag = True
                                             Dim ok = CType(form.Controls.Find("BTN_OK", True).Single(), Button)
                                             form.BeginInvoke(New MethodInvoker(AddressOf ok.PerformClick))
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
    ''' The server node's actions (CreateActionItems) as the console runs them: Config and Show open
    ''' the server settings editable and read-only, the licence manager opens, the activity-answer
    ''' state is stored with the administrator, a backup request is answered, the backup list opens,
    ''' the database maintenance is answered, Disconnect removes the server.
    ''' </summary>
    <Fact>
    Public Sub TheServerNodeActionsOpenTheirFormsAndSendTheirRequests()
        WithConsole(Sub(window, serverNode)
                        Dim node = DirectCast(serverNode.Tag, CCAdministrationSnapin.AdministrationSnapin)
                        ' The pane offers the actions once the server's data is in (Show only to a read-only administrator).
                        Assert.True(Pump(Function() node.ActionsPaneItems.OfType(Of Action)().Any(Function(a) CStr(a.Tag) = "CONFIG")), "no server actions")
                        Dim run = Sub(tag As String) GetType(ScopeNode).GetMethod("DoAction", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(node, {New Action With {.Tag = tag}})
                        Dim saveShown = Function() Application.OpenForms.OfType(Of CCAdministrationSnapin.ServerDataForm)().Select(Function(f) f.Controls.Find("BTNSave", True).Single().Visible).ToList()
                        run("CONFIG")
                        run("SHOW")
                        Assert.Equal({True, False}, saveShown())
                        run("LICMANAGER")
                        Assert.True(Pump(Function() Application.OpenForms.OfType(Of CCAdministrationSnapin.LicenseManager)().Single().Controls.Find("FeatureGridControl", True).Single().Visible), "the licence manager shows no features")
                        run("ACTIVITYANSWERESTATE")
                        Assert.True(Pump(Function() Server.Rows("SELECT COUNT(*) FROM Managers WHERE ID = 1 AND PauseAnswereState = 1").SequenceEqual({"1"})), "the state was not stored")
                        run("CREATEBACKUP")
                        Assert.True(Pump(Function() Application.OpenForms.OfType(Of CCAdministrationSnapin.InfoForm)().Any(Function(f) f.Text = wellevex.Localization.Localizer.Localize("Backup"))), "no answer to the backup")
                        run("BACKUP")
                        Assert.Single(Application.OpenForms.OfType(Of CCAdministrationSnapin.Backup)())
                        run("MAINTENANCE")
                        Assert.True(Pump(Function() Application.OpenForms.OfType(Of CCAdministrationSnapin.InfoForm)().Any(Function(f) f.Text = wellevex.Localization.Localizer.Localize("DatabaseCleanResult"))), "no answer to the maintenance")
                        run("DISCONNECT")
                        Assert.DoesNotContain(node, window.SnapIn.RootNode.Children)
                        Assert.DoesNotContain(SharedFunctions.Servers, Function(s) s.Server = "127.0.0.1")
                    End Sub)
    End Sub
End Class
