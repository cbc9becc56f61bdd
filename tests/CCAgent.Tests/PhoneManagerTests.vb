Imports System.Threading

''' <summary>
''' The PBX phone manager (026) on the line manager of the PBX stand-in.
''' </summary>
Public Class PhoneManagerTests

    <Fact>
    Public Sub SignsOnAtThePbxAndReportsItsLines()
        Dim registered As New ManualResetEventSlim()
        Dim pbx As String = Nothing
        Using manager As New SwyxPhoneManager.Swyx_PhoneManager()
            manager.PBXMaster = "pbx.test"
            AddHandler manager.Registered, Sub(sender, e)
                                               pbx = e.PBX
                                               registered.Set()
                                           End Sub
            manager.Connect()
            Assert.True(registered.Wait(10000))
            Assert.Equal("pbx.test", pbx)
            Assert.True(manager.IsConnected())
            Assert.Equal("pbx.test", manager.ConnectedPBX)
            ' After the registration the line manager holds at least three lines.
            Assert.True(manager.GetNumberOfChannels() >= 3)
            manager.Close()
        End Using
    End Sub

End Class
