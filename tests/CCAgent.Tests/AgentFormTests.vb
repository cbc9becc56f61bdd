Imports System.Reflection

''' <summary>
''' The agent's form when its connection to the server ends.
''' </summary>
<Collection("Agent")>
Public Class AgentFormTests

    Friend Shared Function Field(Of T)(form As Agent, name As String) As T
        Return CType(GetType(Agent).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), T)
    End Function

    Private Shared Sub Pump()
        For i = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    <Fact>
    Public Sub RefusedForMissingLicenceKeepsTheWindowAndTellsTheAgent()
        Using form As New Agent()
            Dim api = Field(Of wellevex.Agent.AgentAPI)(form, "_API")
            form.Show()
            Pump()
            ' The server's refusal ends the connection with the reason it gave.
            api.ClientServerConnection_DisconnectedEvent(Nothing, wellevex.UnregisterReason.NoLicenseAvailable)
            Pump()
            Assert.True(Field(Of Boolean)(form, "ConnectionLostOccurred"))
            Dim info = Application.OpenForms.OfType(Of myCCControls.InfoForm)().Single()
            Assert.Contains(wellevex.Localization.Localizer.Localize("NoLicense"), info.Controls.Find("InfoLabel", True).Single().Text)
            info.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LostConnectionIsNotedWithoutNotice()
        Using form As New Agent()
            Dim api = Field(Of wellevex.Agent.AgentAPI)(form, "_API")
            form.Show()
            Pump()
            api.ClientServerConnection_DisconnectedEvent(Nothing, wellevex.UnregisterReason.ConnectionLost)
            Pump()
            Assert.True(Field(Of Boolean)(form, "ConnectionLostOccurred"))
            Assert.Empty(Application.OpenForms.OfType(Of myCCControls.InfoForm)())
        End Using
    End Sub

End Class
