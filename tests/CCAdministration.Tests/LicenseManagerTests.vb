Imports wellevex.LicensingFramework
Imports wellevex.Localization

''' <summary>
''' The licence manager (001 LicenseManager) shows the server's answer to a key it sent: the answer
''' comes in through the console's AdminAPI as its connection hands it on, off the window's thread.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class LicenseManagerTests

    ''' <summary>A key the server already has in its list (KeyAlreadyAdded) is answered "KeyInList".</summary>
    <Fact>
    Public Sub AKeyAlreadyInTheListIsAnsweredKeyInList()
        Dim api = NodeJobTests.LoggedIn()
        Dim manager As New CCAdministrationSnapin.LicenseManager(api)
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        ' The message box is modal: it is read and answered OK from a timer, which also runs inside its loop.
        Dim shown As String = Nothing, answer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f IsNot manager AndAlso Not before.Contains(f) AndAlso f.Text <> Localizer.Localize("Licenses"))
                                    If box Is Nothing OrElse shown IsNot Nothing Then Return
                                    shown = box.Text
                                    ConsoleFormTests.ClickButton(CType(box.AcceptButton, Control))
                                End Sub
        Try
            manager.Show()
            answer.Start()
            Tasks.Task.Run(Sub() api.HandleMessage(New Messages.MSG_AddLicense With {.Result = AddLicenseCodeResult.KeyAlreadyAdded}))
            Assert.True(ConsoleHostTests.Pump(Function() shown IsNot Nothing), "the answer showed no message")
            Assert.Equal(Localizer.Localize("KeyInList"), shown)
        Finally
            answer.Dispose()
            manager.Close()
            api.Request_Admin_Unregister()
            api.Stop()
        End Try
    End Sub
End Class
