Imports CCServer
Imports ServerHost
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

''' <summary>
''' The ACD as the PBX's call-routing script uses it, one instance per call, against the server (002)
''' in this process: first without its licence, then behind the licence check (the test host).
''' </summary>
Public Class ACDTests

    Private Shared ReadOnly Loopback As String = Net.IPAddress.Loopback.ToString()

    <Fact>
    Public Sub WithoutLicenceTheCallIsNotRegistered_BehindTheCheckTheServerQueuesItWithSkillAndLanguage()
        Using db As New ServerDatabase, service As New HostedServer
            service.Start()
            Assert.True(HostedServer.WaitForPort(6001, 60), "the admin port did not open")
            ' No server answers on the ACD port: the call is not registered and goes to the script's fallback.
            Dim unanswered As New Global.ACD.ACD(Loopback)
            Assert.Equal(RegistrationState.UnKnown, unanswered.RegisterEx3("4710", "0301234", "200", "Sales", "English"))
            Assert.False(unanswered.IsRegistered)

            HostedServer.GrantLicence()
            Assert.True(HostedServer.WaitForPort(6002, 60), "the licensed server did not open its ACD port")
            AddSkillAndLanguage("Sales", "English")
            Dim acd As New Global.ACD.ACD(Loopback)
            acd.RegisterEx3("4711", "0301234", "200", "Sales", "English")
            Assert.True(acd.IsRegistered)
            acd.QueueCall()
            Assert.Equal("Sales English", QueuedCall("4711"))
            acd.Unregister()
            service.StopServer()
        End Using
    End Sub

    ''' <summary>The server's modules are reached only here, after the test host has set the server's settings.</summary>
    Private Shared Sub AddSkillAndLanguage(skill As String, language As String)
        SkillAdminTasks.Save_Skill(New Struct_Skill With {.Name = skill}, False)
        LanguageAdminTasks.Save_Language(New Struct_Language With {.Name = language}, False)
    End Sub

    ''' <summary>Skill and language of the server's inbound conversation once it is queued (no agent to take it).</summary>
    Private Shared Function QueuedCall(conversationID As String) As String
        For attempt = 1 To 50
            Dim queued = ConversationAdminTasks.Conversations.Values.OfType(Of InboundConversation).FirstOrDefault(
                Function(c) c.ConversationID = conversationID AndAlso c.State = ConversationState.NoAgentAvailable)
            If queued IsNot Nothing Then Return queued.ACD.Name & " " & queued.Language.Name
            Threading.Thread.Sleep(200)
        Next
        Return Nothing
    End Function

End Class
