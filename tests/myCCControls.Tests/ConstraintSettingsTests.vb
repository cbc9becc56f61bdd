Imports DevExpress.XtraEditors
Imports VellaTo.GeneralDefinitions

Public Class ConstraintSettingsTests
    <Fact>
    Public Sub ShownConstraintsAreEditedAndSavedBack()
        Dim given As New Struct_SkillConstraints With {.UsePauseWarning = True, .PauseWarningThreshold = 4, .PauseWarningAVGCallWaitTimeThreshold = TimeSpan.FromMinutes(2)}
        Using form As New Form(), settings As New myCCControls.ConstraintSettingsControl(False, given) With {.Dock = DockStyle.Fill}
            form.Controls.Add(settings)
            form.Show()
            Application.DoEvents()
            Dim threshold = CType(FindControl(settings, "PauseWarningThresholdValue"), TextEdit)
            Dim waitTime = CType(FindControl(settings, "PauseWarningAVGCallWaitTimeThresholdValue"), DevExpress.XtraEditors.TimeSpanEdit)
            ' Loading showed the given values; the e-mail column stays hidden outside ACD mode.
            Assert.Equal("4", threshold.Text)
            Assert.Equal(TimeSpan.FromMinutes(2), waitTime.TimeSpan)
            Assert.False(FindControl(settings, "PauseWarningEMailRateThresholdValue").Visible)

            threshold.Text = "7"
            waitTime.TimeSpan = TimeSpan.FromSeconds(90)
            settings.SaveSettings()
            Assert.Equal(7, settings.Constraints.PauseWarningThreshold)
            Assert.Equal(TimeSpan.FromSeconds(90), settings.Constraints.PauseWarningAVGCallWaitTimeThreshold)
            Assert.True(settings.Constraints.UsePauseWarning)
        End Using
    End Sub

    <Fact>
    Public Sub NegativeOrUnreadableThresholdBecomesZero()
        Using form As New Form(), settings As New myCCControls.ConstraintSettingsControl(True, New Struct_SkillConstraints()) With {.Dock = DockStyle.Fill}
            form.Controls.Add(settings)
            form.Show()
            Application.DoEvents()
            Dim threshold = CType(FindControl(settings, "WrapupDenyThresholdValue"), TextEdit)
            threshold.Text = "-3"
            Assert.Equal("0", threshold.Text)
            threshold.Text = "many"
            Assert.Equal("0", threshold.Text)
        End Using
    End Sub

    Private Shared Function FindControl(parent As Control, name As String) As Control
        Return parent.Controls.Find(name, True).Single()
    End Function
End Class
