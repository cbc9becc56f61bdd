Imports DevExpress.XtraEditors
Imports VellaTo.GeneralDefinitions

Public Class MailAndReportSettingsTests

    <Fact>
    Public Sub PopSettingsWithAPortThatIsNoNumberFailTheCheck()
        Using settings As New myCCControls.MailSettingsControl()
            Dim lastResult As Boolean? = Nothing
            AddHandler settings.POPServerChanged, Sub(ok) lastResult = ok
            CType(FindControl(settings, "POPServerTB"), TextEdit).EditValue = "pop.example.org"
            CType(FindControl(settings, "POPUserEB"), TextEdit).EditValue = "agent"
            CType(FindControl(settings, "POPPortEB"), TextEdit).EditValue = "pop3"
            Assert.False(lastResult)
            Assert.False(FindControl(settings, "BTNPOPTest").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CrystalRenderingWithoutCountIsRefusedAndWithoutSenderAccepted()
        Using settings As New myCCControls.CrystalReportRenderingSettings(New VellaTo.Permissions.Permission, New Struct_CrystalReport_AutoRenderConfig)
            Dim count = CType(FindControl(settings, "RenderTimeBaseCount"), TextEdit)
            ' No sender address is set; the server then sends from its own default.
            count.Text = "2"
            settings.SaveSettings()
            Assert.True(settings.ConfigurationOK)
            Assert.Equal(2, settings.RenderingSettings.CrystalReport_Group_Time_Count)

            count.Text = ""
            settings.SaveSettings()
            Assert.False(settings.ConfigurationOK)
        End Using
    End Sub

    Private Shared Function FindControl(parent As Control, name As String) As Control
        Return parent.Controls.Find(name, True).Single()
    End Function
End Class
