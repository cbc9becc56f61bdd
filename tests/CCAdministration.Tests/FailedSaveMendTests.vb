Imports ServerHost
Imports wellevex.Localization

''' <summary>A save that fails in the server settings: the Save click keeps the form open.</summary>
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
End Class
