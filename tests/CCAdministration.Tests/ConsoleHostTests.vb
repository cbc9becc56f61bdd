Imports CCAdministrationShared
Imports Microsoft.ManagementConsole
Imports ServerHost

''' <summary>
''' The console host (stubs/ManagementConsole) with the snap-in (049 SnapinHolder, 001 per server):
''' the registered server gets its node, the login dialog is answered, and the server's branches
''' appear in the host's scope tree.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class ConsoleHostTests

    <Fact>
    Public Sub AfterTheLoginTheServerNodeShowsTheAdministrationBranches()
        Dim wasRegistered = SharedFunctions.Servers.Any(Function(s) s.Server = "127.0.0.1")
        SharedFunctions.AddServer("127.0.0.1")
        Dim window As New ConsoleWindow(GetType(CCAdministration.SnapinHolder))
        Dim closed As New List(Of String)
        Dim loginAnswered = False
        ' Dialogs the snap-in opens (the login; the version/warranty notice) are answered from a
        ' timer, which also runs inside a modal dialog's loop.
        Dim dialogs As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler dialogs.Tick, Sub()
                                     For Each form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If TypeOf form Is CCAdministrationSnapin.Login Then
                                             If loginAnswered OrElse Not form.Visible Then Continue For
                                             loginAnswered = True
                                             form.Controls.Find("UserNameValue", True).Single().Text = ServerDatabase.AdministratorName
                                             form.Controls.Find("PasswordValue", True).Single().Text = ServerDatabase.AdministratorPassword
                                             Call CType(form.Controls.Find("BTNOK", True).Single(), Button).PerformClick()
                                         ElseIf TypeOf form Is myCCControls.VersionInfo OrElse TypeOf form Is CCAdministrationSnapin.InfoForm Then
                                             closed.Add(form.Text)
                                             form.Close()
                                         End If
                                     Next
                                 End Sub
        Try
            dialogs.Start()
            window.Show()
            Dim serverNode As TreeNode = Nothing
            Dim deadline = DateTime.Now.AddSeconds(120)
            Do While DateTime.Now < deadline
                Application.DoEvents()
                Thread.Sleep(50)
                serverNode = window.ScopeTree.Nodes.Cast(Of TreeNode)().SelectMany(Function(root) root.Nodes.Cast(Of TreeNode)()).
                    FirstOrDefault(Function(n) n.Text.StartsWith("127.0.0.1"))
                If serverNode IsNot Nothing AndAlso serverNode.Nodes.Cast(Of TreeNode)().Any(Function(n) n.Text = "AdministratorProfiles") Then Exit Do
            Loop
            Assert.True(loginAnswered, "no login dialog appeared")
            Assert.NotNull(serverNode)
            Dim branches = serverNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToList()
            Assert.True(branches.Contains("Administrators") AndAlso branches.Contains("AdministratorProfiles"),
                        "server node children: " & String.Join(", ", branches) & "; dialogs closed: " & String.Join(", ", closed))
            Assert.Contains("Master", serverNode.Text)
        Finally
            dialogs.Stop()
            ' Each server node unregisters and stops its AdminAPI. The window is hidden, not closed:
            ' closing shuts the snap-in down, and SnapinHolder.OnShutdown ends the process.
            For Each node In window.SnapIn.RootNode.Children.OfType(Of CCAdministrationSnapin.AdministrationSnapin)().ToList()
                node.Shutdown()
            Next
            window.Hide()
            If Not wasRegistered Then SharedFunctions.RemoveServer("127.0.0.1")
        End Try
    End Sub
End Class
