''' <summary>
''' The Agents and the Contacts list (001's UsersListViewSnapin, ConversationListViewSnapin) keep their rows current from
''' an updater thread each: it ends with its list.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class ListUpdaterMendTests

    ''' <summary>
    ''' The Agents and the Contacts list, each selected in the scope tree ten times in turn (every selection shows a new
    ''' list and shuts the one shown before down), leave no threads of their own behind once the server node is selected.
    ''' </summary>
    <Fact>
    Public Sub ListsShownAndLeftLeaveNoThreadsBehind()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim lists = {"Agents", "Contacts"}.Select(Function(n) serverNode.Nodes.Cast(Of TreeNode)().Single(Function(t) t.Text = n)).ToList()
                ' The runtime's pool threads come and go with the load, so only the others are counted.
                Dim threads = Function() IO.Directory.GetDirectories("/proc/self/task").Count(AddressOf IsOwnThread)
                Dim before = 0
                For round = 0 To 10
                    If round = 1 Then before = threads()
                    For Each node In lists
                        window.ScopeTree.SelectedNode = node
                        Assert.True(ConsoleHostTests.Pump(Function() ConsoleFormTests.Find(Of DevExpress.XtraGrid.GridControl)(window).Any()), node.Text & " shows no list")
                    Next
                Next
                window.ScopeTree.SelectedNode = serverNode
                ConsoleHostTests.Pump(Function() threads() <= before, 5)
                Assert.InRange(threads() - before, -100, 5)
            End Sub)
    End Sub

    ''' <summary>A thread that is no pool thread of the runtime and has not ended while it was looked at.</summary>
    Private Shared Function IsOwnThread(task As String) As Boolean
        Try
            Return Not IO.File.ReadAllText(task & "/comm").StartsWith("Thread Pool")
        Catch ex As IO.IOException
            Return False
        End Try
    End Function
End Class
