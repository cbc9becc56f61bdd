Imports ServerHost

''' <summary>The administrator form opened on another administrator's row.</summary>
<Collection(ServerCollection.Name)>
Public Class AdministratorCancelMendTests

    ''' <summary>
    ''' A full administrator double-clicks another administrator's row and clicks Cancel: the form
    ''' closes.
    ''' </summary>
    <Fact>
    Public Sub CancelClosesAnotherAdministratorsRecord()
        Dim api = NodeJobTests.LoggedIn()
        api.RequestSaveAdministrator(New VellaTo.GeneralDefinitions.Struct_Administrator With {.Name = "T119 Admin", .Password = "pw", .Culture = "en-US"})
        NodeJobTests.WaitFor(Function() api.Administrators.Values.Any(Function(a) a.Name = "T119 Admin"))
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim form = ConsoleFormTests.Open(Of CCAdministrationSnapin.AdministratorForm)(window, serverNode, "Administrators", "T119 Admin", Nothing)
                ConsoleHostTests.Pump(Function() False, 2) ' the profile applied
                ConsoleFormTests.ClickButton(form.Controls.Find("BTNCancel", True).Single())
                Assert.True(ConsoleHostTests.Pump(Function() form.IsDisposed OrElse Not form.Visible, 5), "Cancel does not close the form")
            End Sub)
    End Sub
End Class
