Imports System.Data.SqlClient
Imports ServerHost
Imports VellaTo

''' <summary>The server behind its licence check (test host) with the skill Sales (7) and the language English (3).</summary>
Public Class SalesServer
    Inherits LicensedServer

    Protected Overrides Sub Prepare()
        Using connection As New SqlConnection(ConnectionString)
            connection.Open()
            Dim skill As New SqlCommand("INSERT INTO Skills (ID, Name, Deleted, IsDummy) VALUES (@ID, @Name, 0, 0)", connection)
            skill.Parameters.AddWithValue("@ID", 7)
            skill.Parameters.AddWithValue("@Name", "Sales")
            skill.ExecuteNonQuery()
            Dim language As New SqlCommand("INSERT INTO Languages (ID, Language, Deleted, IsDummy) VALUES (@ID, @Name, 0, 0)", connection)
            language.Parameters.AddWithValue("@ID", 3)
            language.Parameters.AddWithValue("@Name", "English")
            language.ExecuteNonQuery()
        End Using
    End Sub
End Class

''' <summary>
''' The ACD as the PBX's call-routing script uses it, one instance per call. The test host's server is
''' started before any ACD code runs (its settings are in the test's own registry).
''' </summary>
Public Class ACDTests
    Implements IClassFixture(Of SalesServer)

    Private ReadOnly _server As SalesServer

    Public Sub New(server As SalesServer)
        _server = server
    End Sub

    <Fact>
    Public Sub BehindTheLicenceCheck_TheServerQueuesTheCallWithItsSkillAndLanguage()
        Dim acd As New Global.ACD.ACD(Net.IPAddress.Loopback.ToString())
        acd.RegisterEx3("4711", "0301234", "200", "Sales", "English")
        Assert.True(acd.IsRegistered)
        ' The script opens the call's skill, which a new skill's configuration leaves manually closed.
        acd.ManualOpen = True
        acd.CalendarOpen = True
        acd.QueueCall()
        Assert.Equal(1, acd.GetNumberOfCalls("Sales"))
        acd.Unregister()

        Dim tracked As String() = {}
        For attempt = 1 To 50
            tracked = _server.Rows("SELECT DISTINCT ConversationID, SkillID, LanguageID FROM ConversationTrackingDetails")
            If tracked.Length > 0 Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Assert.Equal({"4711|7|3"}, tracked)
    End Sub

    <Fact>
    Public Sub NoServerAnswers_TheCallIsNotRegisteredAndGoesToTheScriptsFallback()
        ' As the PBX's script creates it: by ProgId, asking this machine's dispatcher, which no server stands behind.
        Dim acd = CreateObject("ACD.ACD")
        Assert.Equal(RegistrationState.UnKnown, acd.RegisterEx3("4710", "0301234", "200", "Sales", "English"))
        Assert.False(acd.IsRegistered)
    End Sub

End Class
