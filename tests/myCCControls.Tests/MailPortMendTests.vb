Imports DevExpress.XtraEditors

Public Class MailPortMendTests

    <Fact>
    Public Sub TickingSslWithAnEmptyPortOffersTheSubmissionPort()
        Using form As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(0, 0), .Size = New Drawing.Size(520, 520)}
            Dim settings As New myCCControls.EMailConfigControl With {.Dock = DockStyle.Fill}
            form.Controls.Add(settings)
            form.Show()
            CType(settings.Controls.Find("UseSpecificSMTPServerSettingsCB", True).Single(), CheckEdit).Checked = True
            Dim ssl = settings.Controls.Find("SMTPSSLCB", True).Single()
            Dim port = CType(settings.Controls.Find("PortTB", True).Single(), TextEdit)
            Application.DoEvents()
            ' The user ticks the SSL box with the mouse, the port still empty.
            Dim at = ssl.PointToScreen(New Drawing.Point(8, ssl.Height \ 2))
            Using xdotool = Process.Start(New ProcessStartInfo("xdotool", $"mousemove {at.X} {at.Y} click 1") With {.UseShellExecute = False})
                xdotool.WaitForExit()
            End Using
            Dim watch = Stopwatch.StartNew()
            Do
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop Until CType(ssl, CheckEdit).Checked OrElse watch.ElapsedMilliseconds > 10000
            Assert.True(CType(ssl, CheckEdit).Checked, "the SSL box was not ticked")
            Assert.Equal("587", CStr(port.EditValue))
        End Using
    End Sub
End Class
