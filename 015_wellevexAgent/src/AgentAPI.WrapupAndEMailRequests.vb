' Builds the agent's requests to the server and turns the server's answers into cached state and
' raised events, covering conversation attached data, mail/fax recipients, wrapup, greeting files,
' boilerplates, spell checker dictionaries, reports and MIME messages. Incoming HandleMessage
' overloads mostly look the conversation up by ID in Conversations, drop the message when it is
' unknown, and wrap event raising in Try/Catch so a failing subscriber is only logged to Trace.
' Most requests go out through SendMessage on the agent connection. Greeting files and MIME
' message fetches instead use a SingleMessageSender on its own connection to port 6007, whose
' fallback delegate sends the same message through SendMessage. Outgoing e-mail actions are routed
' to the channel that holds the conversation, and received MIME messages are kept in concurrent
' dictionaries keyed by conversation GUID.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Threading.Tasks
Imports wellevex.Client
Imports wellevex.CoreLib
Imports wellevex.DataFlow
Imports wellevex.EMail
Imports wellevex.Messaging
Imports wellevex.Messaging.Extensions
Imports wellevex.Tickets.Messages
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.WebApp
Imports MimeKit
Imports ReportMessaging = VellaTo.ReportMessaging

Partial Public Class AgentAPI
  Inherits ClientAPI

  Public Overloads Sub HandleMessage(Message As MSG_Conversation_ConversationAttachedData)
    ' The base handler runs first, so the conversation's AttachedData read below is whatever state
    ' it holds after that call, not a copy taken from the message.
    MyBase.HandleMessage(Message)
    Dim conv = Conversations.TryGetValue(Message.GUID)
    ' The event fires only for a known conversation that belongs to this agent; otherwise the
    ' message has only the base handler's effect.
    If conv Is Nothing OrElse conv.Agent <> CType(Agent, Struct_Agent) Then Return
    Try
      RaiseEvent my_ConversationAttachedDataReceived(Me, New ConversationAttachedDataEventArgs With {.AttachedData = conv.AttachedData, .Conversation = conv})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Overloads Sub HandleMessage(message As MSG_Conversation_InvalidMailFaxRecipients)
    Try
      Dim conv = Conversations.TryGetValue(message.ID)
      ' Filters on the agent ID carried in the message rather than on the conversation's agent, so
      ' a known conversation is still ignored when the message names another agent.
      If conv Is Nothing OrElse Not Agent.ID = message.AgentID Then Return
      Trace.Info("Received a MSG_Contact_CorrectReceiversMessage for agent ", conv.Agent.ID)
      RaiseEvent MyAgent_ConversationRecipientNotReachableError(Me, New ConversationAgentEventArgs With {.Conversation = conv, .Agent = conv.Agent})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' The answer arrives as MSG_Conversation_MailFaxRecipients and is raised as My_MailRecipients by
  ''' the handler further down.
  ''' </summary>
  Public Sub Request_ConversationRecipients(conversation As Struct_Conversation)
    Dim msg As New MSG_Conversation_RequestMailFaxRecipients
    msg.ID = conversation.ID
    SendMessage(msg)
  End Sub

  ''' <summary>
  ''' Only Bcc can be changed for an inbound answer, while the outbound variant below also replaces
  ''' To.
  ''' </summary>
  Public Sub SendMessageConversation_ChangeInboundMailFaxRecipients(conversation As Struct_Conversation, bcc As String)
    Dim msg As New MSG_Conversation_RetrySendInboundMailFaxAnswerWithChangedRecipients
    msg.ID = conversation.ID
    msg.Bcc = bcc
    SendMessage(msg)
  End Sub

  Public Sub SendMessageConversation_ChangeOutboundMailFaxRecipients(conversation As Struct_Conversation, [to] As String, bcc As String)
    Dim msg As New MSG_Conversation_RetrySendOutboundMailFaxWithChangedRecipients
    msg.ID = conversation.ID
    msg.To = [to]
    msg.Bcc = bcc
    SendMessage(msg)
  End Sub

  Public Sub Request_Wrapup_Permission()
    Request_Wrapup_Permission(Agent)
  End Sub

  Public Overloads Sub HandleMessage(message As MSG_Conversation_MailFaxRecipients)
    Try
      Dim conv = Conversations.TryGetValue(message.ID)
      If conv Is Nothing Then Return
      ' Unlike the attached data handler, this does not check that the conversation belongs to
      ' this agent.
      RaiseEvent My_MailRecipients(Me, New ConversationMailRecipientsEventArgs With {.Conversation = conv, .To = message.To, .Bcc = message.Bcc})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Sets an explicit wrapup state for any agent, whereas the overload taking only an agent toggles
  ''' the current state.
  ''' </summary>
  Public Sub Request_Wrapup(State As Boolean, Agent As Struct_Agent)
    Dim Request_Wrapup As New MSG_Agent_Wrapup
    Request_Wrapup.WrapupState = State
    Request_Wrapup.AgentID = Agent.ID
    SendMessage(Request_Wrapup)
  End Sub

  Public Sub Request_Wrapup(State As Boolean)
    Request_Wrapup(State, Agent)
  End Sub

  Public Sub Request_Wrapup(Agent As Struct_Agent)
    ' Clears the pending wrapup flag before sending; only this toggling overload touches it.
    wrapupRequested = False
    Dim Request_Wrapup As New MSG_Agent_Wrapup
    ' Toggles the agent's current state: when Agent.Wrapup is True the request carries WrapupState
    ' False, and the reverse.
    Request_Wrapup.WrapupState = Not Agent.Wrapup
    Request_Wrapup.AgentID = Agent.ID
    SendMessage(Request_Wrapup)
  End Sub

  Public Sub Request_Wrapup()
    Request_Wrapup(Agent)
  End Sub

  Public Sub Request_TerminateDynamicWrapup(Agent As Struct_Agent)
    Dim msg As New MSG_Agent_TerminateDynamicWrapup
    msg.AgentID = Agent.ID
    SendMessage(msg)
  End Sub

  Public Sub Request_TerminateDynamicWrapup()
    Request_TerminateDynamicWrapup(Agent)
  End Sub

  Public Overloads Sub HandleMessage(Message As MSG_Agent_GreetingFiles)
    Try
      ' The list is assigned on a task, so this handler returns before GreetingFiles changes and a
      ' reader right after it may still see the old list.
      Task.Factory.StartNew(Sub()
                              Try
                                GreetingFiles = Message.InboundGreetingAudioFiles
                              Catch ex As Exception
                                Trace.Error(ex)
                              End Try
                            End Sub)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Reports the greeting files already in GreetingFilesPath to the server, each described only by
  ''' its skill, language and size in bytes; a missing folder yields an empty list.
  ''' </summary>
  Public Sub Request_GreetingFiles()
    Try
      Dim ExistingInboundGreetingAudioFiles = New List(Of AudioFile)
      If Directory.Exists(GreetingFilesPath) Then
        For Each File In Directory.GetFiles(GreetingFilesPath)
          Dim fiinfo As New FileInfo(File)
          ' A file name is read as skill ID, underscore, language ID: "A_B_x" gives "A" and "B",
          ' while "A_B.wav" gives "A" and "B.wav". A name without an underscore makes index 1
          ' throw, which the outer Catch logs, so no request is sent at all.
          Dim IDPart = fiinfo.Name.Split(New Char() {"_"c})(0)
          Dim LanguageIDPart = fiinfo.Name.Split(New Char() {"_"c})(1)
          Dim Skill = (From SK In Skills.Values Where SK.ID = IDPart).FirstOrDefault
          ' A file whose prefix matches no skill ID is filed under the first private skill; when
          ' there is none either, Skill stays Nothing.
          If Skill Is Nothing Then Skill = (From SK In Skills.Values Where SK.IsPrivate).FirstOrDefault
          Dim LG = (From L In Languages.Values Where L.ID = LanguageIDPart).FirstOrDefault
          ' The same fallback is used for languages: no ID match takes the first private language,
          ' or Nothing.
          If LG Is Nothing Then LG = (From L In Languages.Values Where L.IsPrivate).FirstOrDefault
          Dim InboundGreetingAudiofile As New AudioFile With {.Language = LG, .Skill = Skill, .Size = fiinfo.Length}
          ExistingInboundGreetingAudioFiles.Add(InboundGreetingAudiofile)
        Next
      End If

      ' The request goes on its own connection; only when that fails does the fallback delegate
      ' log it and send it over the agent connection.
      Dim MessageSender As New SingleMessageSender(ClientServerConnection.HostName, 6007, "MSG-CL-Ag-G:", Trace.Switch, Trace.Head,
                                                   New MSG_Agent_Request_GreetingFiles With {.ID = ID, .ExistingInboundGreetingAudioFiles = ExistingInboundGreetingAudioFiles}, MessageDispatcher,
                                                   Sub(m As MessageBase)
                                                     Trace.Info("Send message ", m, " (fallback,", ClientServerConnection.HostName, ":", PortToUse, ")")
                                                     SendMessage(m)
                                                   End Sub)

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Sub Request_CrystalReports()
    Dim Request_CrystalReports_Message As New ReportMessaging.MSG_CrystalReports
    SendMessage(Request_CrystalReports_Message)
  End Sub

  Public Sub Request_Reports()
    Dim Request_Reports_Message As New ReportMessaging.MSG_Reports
    SendMessage(Request_Reports_Message)
  End Sub

  Public Sub Request_Agents()
    SendMessage(New MSG_Agents)
  End Sub

  Public Sub Request_BoilerPlatesWithoutContents()
    SendMessage(New BoilerPlateMessages.MSG_BoilerPlates_WithoutContents)
  End Sub

  Public Sub Request_GetBoilerPlate(ID As Integer)
    SendMessage(New BoilerPlateMessages.MSG_BoilerPlate_By_ID With {.ID = ID})
  End Sub

  Public Overloads Sub HandleMessage(Message As BoilerPlateMessages.MSG_BoilerPlates_WithoutContents)
    ' The list without contents replaces the whole collection, so boilerplates missing from it
    ' disappear locally.
    BoilerPlates.Replace(Message.BoilerPlates)
  End Sub

  Public Overloads Sub HandleMessage(Message As BoilerPlateMessages.MSG_BoilerPlate_By_ID)
    ' A single boilerplate fetched by ID updates or adds just that entry and leaves the rest of
    ' the collection alone.
    BoilerPlates.AddOrUpdate(Message.BoilerPlate)
  End Sub

  ''' <summary>
  ''' Sends one message on its own connection to the general port 6007; if that fails it goes
  ''' over the agent connection.
  ''' </summary>
  Public Sub SendSingleMessage(Message As MessageBase)
    Try
      Dim MessageSender As New SingleMessageSender(ClientServerConnection.HostName, 6007, "MSG-CL-Ag-G:", Trace.Switch, Trace.Head, Message, MessageDispatcher,
                                             Sub(m As MessageBase)
                                               Trace.Info("Send message ", m, " (fallback,", ClientServerConnection.HostName, ":", PortToUse, ")")
                                               SendMessage(m)
                                             End Sub)
      ' Answers that come back on the single connection are passed to
      ' SingleMessageSenderAnswerHandled.
      AddHandler MessageSender.AnswerHandled, AddressOf SingleMessageSenderAnswerHandled
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Sub ClearSpellCheckerDictionaries()
    SpellCheckerDictionaries.Clear()
  End Sub

  ''' <summary>
  ''' Asks the server for the spell checker dictionaries without their contents.
  ''' </summary>
  Public Sub Request_SpellCheckerDictionariesWithoutContents()
    SendMessage(New SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionaries_WithoutContents)
  End Sub

  ''' <summary>
  ''' The dictionaries without their contents: the answer to the logon's request, and sent to all agents after a
  ''' console saved one.
  ''' </summary>
  Public Overloads Sub HandleMessage(Message As SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionaries_WithoutContents)
    SpellCheckerDictionaries.Replace(Message.SpellCheckerDictionaries)
  End Sub

  ''' <summary>
  ''' Sent to all agents after a console deleted a dictionary, named by its original name.
  ''' </summary>
  Public Overloads Sub HandleMessage(Message As SpellCheckerDictionaryMessages.MSG_Delete_SpellCheckerDictionary_By_Culture)
    ' ToList takes a snapshot first, so entries can be removed from the collection while the loop
    ' runs; every dictionary with that original name is removed, and none when nothing matches.
    For Each Dictionary In SpellCheckerDictionaries.Where(Function(d) d.DictionaryOriginalName = Message.OriginalDictionaryName).ToList()
      SpellCheckerDictionaries.Remove(Dictionary)
    Next
  End Sub

  Public Sub Request_ReportDesigns()
    Dim Request_ReportDesigns_Message As New ReportMessaging.MSG_ReportDesigns
    SendMessage(Request_ReportDesigns_Message)
  End Sub

  Public Sub Save_SupervisorReportDesign(Design As Struct_ReportDesign)
    Try
      Dim Save_SupReportDesign As New ReportMessaging.MSG_Save_ReportDesign
      Save_SupReportDesign.Design = Design
      SendMessage(Save_SupReportDesign)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' The edited message comes back as MSG_EMail_MimeMessage and is raised as
  ''' my_AgentMimeMessageReceived without being cached.
  ''' </summary>
  Public Sub Request_Conversation_MimeMessage(GUID As String)
    Try
      Dim MessageSender As New SingleMessageSender(ClientServerConnection.HostName, 6007, "MSG-CL-Ag-G:", Trace.Switch, Trace.Head, New MSG_EMail_MimeMessage With {.GUID = GUID}, MessageDispatcher,
                                      Sub(m As MessageBase)
                                        Trace.Info("Send message ", m, " (fallback,", ClientServerConnection.HostName, ":", PortToUse, ")")
                                        SendMessage(m)
                                      End Sub)
      AddHandler MessageSender.AnswerHandled, AddressOf SingleMessageSenderAnswerHandled
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' The answer is cached in CommentedOriginalMimeMessges before its event is raised.
  ''' </summary>
  Public Sub Request_Conversation_Original_MimeMessage(GUID As String)
    Try
      Dim MessageSender As New SingleMessageSender(ClientServerConnection.HostName, 6007, "MSG-CL-Ag-G:", Trace.Switch, Trace.Head, New MSG_EMail_GetOriginal_MimeMessage With {.GUID = GUID}, MessageDispatcher,
                                             Sub(m As MessageBase)
                                               Trace.Info("Send message ", m, " (fallback,", ClientServerConnection.HostName, ":", PortToUse, ")")
                                               SendMessage(m)
                                             End Sub)
      AddHandler MessageSender.AnswerHandled, AddressOf SingleMessageSenderAnswerHandled
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Looks a message up by its message ID rather than by conversation GUID; the answer is handled
  ''' as MSG_GetMimeMessage.
  ''' </summary>
  Public Sub Request_Ticket_MimeMessage(Messageid As String)
    Try
      Dim MessageSender As New SingleMessageSender(ClientServerConnection.HostName, 6007, "MSG-CL-Ag-G:", Trace.Switch, Trace.Head, New MSG_GetMimeMessage With {.MessageID = Messageid}, MessageDispatcher,
                                    Sub(m As MessageBase)
                                      Trace.Info("Send message ", m, " (fallback,", ClientServerConnection.HostName, ":", PortToUse, ")")
                                      SendMessage(m)
                                    End Sub)
      AddHandler MessageSender.AnswerHandled, AddressOf SingleMessageSenderAnswerHandled
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Sub Send_EMail(EMail As Byte(), GUID As String, ReplyToAll As Boolean, comments As IEnumerable(Of Struct_Comment))
    ' Every send, park, review and correction call follows this pattern: find the channel holding
    ' the GUID, make sure its current conversation is still that GUID, and otherwise return
    ' silently without any error.
    Dim channel = GetChannelWithConversation(GUID)
    If channel Is Nothing Then Return
    If channel.Conversation Is Nothing OrElse channel.Conversation.ID <> GUID Then Return
    channel.Send_MimeMessage(EMail, ReplyToAll, comments)
  End Sub

  Public Sub Send_EMail(EMail As MimeMessage, GUID As String, ReplyToAll As Boolean, comments As IEnumerable(Of Struct_Comment))
    Dim channel = GetChannelWithConversation(GUID)
    If channel Is Nothing Then Return
    If channel.Conversation Is Nothing OrElse channel.Conversation.ID <> GUID Then Return
    ' MimeMessage overloads only convert the message to bytes and then take the same path as the
    ' byte array overloads.
    channel.Send_MimeMessage(EMail.ToByteArray, ReplyToAll, comments)
  End Sub

  Public Sub Park_EMail(EMail As Byte(), GUID As String, comments As IEnumerable(Of Struct_Comment))
    Dim channel = GetChannelWithConversation(GUID)
    If channel Is Nothing Then Return
    If channel.Conversation Is Nothing OrElse channel.Conversation.ID <> GUID Then Return
    channel.Park_MimeMessage(EMail, comments)
  End Sub

  Public Sub Park_EMail(EMail As MimeMessage, GUID As String, comments As IEnumerable(Of Struct_Comment))
    Dim channel = GetChannelWithConversation(GUID)
    If channel Is Nothing Then Return
    If channel.Conversation Is Nothing OrElse channel.Conversation.ID <> GUID Then Return
    channel.Park_MimeMessage(EMail.ToByteArray, comments)
  End Sub

  Public Sub Request_Review_EMail(EMail As Byte(), GUID As String, comments As IEnumerable(Of Struct_Comment))
    Dim channel = GetChannelWithConversation(GUID)
    If channel Is Nothing Then Return
    If channel.Conversation Is Nothing OrElse channel.Conversation.ID <> GUID Then Return
    channel.RequestReview_MimeMessage(EMail, comments)
  End Sub

  Public Sub Request_Review_EMail(EMail As MimeMessage, GUID As String, comments As IEnumerable(Of Struct_Comment))
    Dim channel = GetChannelWithConversation(GUID)
    If channel Is Nothing Then Return
    If channel.Conversation Is Nothing OrElse channel.Conversation.ID <> GUID Then Return
    channel.RequestReview_MimeMessage(EMail.ToByteArray, comments)
  End Sub

  Public Sub Request_Corrections_EMail(EMail As Byte(), GUID As String, comments As IEnumerable(Of Struct_Comment))
    Dim channel = GetChannelWithConversation(GUID)
    If channel Is Nothing Then Return
    If channel.Conversation Is Nothing OrElse channel.Conversation.ID <> GUID Then Return
    channel.RequestCorrections_MimeMessage(EMail, comments)
  End Sub

  Public Sub Request_Corrections_EMail(EMail As MimeMessage, GUID As String, comments As IEnumerable(Of Struct_Comment))
    Dim channel = GetChannelWithConversation(GUID)
    If channel Is Nothing Then Return
    If channel.Conversation Is Nothing OrElse channel.Conversation.ID <> GUID Then Return
    channel.RequestCorrections_MimeMessage(EMail.ToByteArray, comments)
  End Sub

  Public Overloads Sub HandleMessage(message As MSG_CorrespondingMailFaxContent)
    Try
      Dim commentedMimeMessage = New CommentedMimeMessage(message.Data.Data) With {.Comments = message.Comments}
      ' With AddOrUpdate the newest content for a GUID always replaces an earlier entry, and the
      ' cache is filled before the base handler sees the message.
      CommentedCorrespondingMimeMessages.AddOrUpdate(message.GUID, commentedMimeMessage, Function(key As String, value As CommentedMimeMessage) commentedMimeMessage)
      MyBase.HandleMessage(message)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Overloads Sub HandleMessage(Message As MSG_EMail_MimeMessage)
    Try
      ' Built without comments, unlike the original and corresponding message handlers, which copy
      ' Comments from the message.
      Dim NewCommentedMessage = New CommentedMimeMessage(Message.SerializedMessage)
      RaiseEvent my_AgentMimeMessageReceived(Me, New AgentMimeMessageReceivedEventArgs With {.Agent = Agent, .CommentedMimeMessage = NewCommentedMessage, .GUID = Message.GUID, .TicketID = Message.TicketID})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Overloads Sub HandleMessage(Message As MSG_EMail_GetOriginal_MimeMessage)
    Try
      Dim NewCommentedMessage = New CommentedMimeMessage(Message.SerializedMessage) With {.Comments = Message.Comments}
      ' The latest original for the GUID wins, and the cache is filled before subscribers hear of
      ' it, so they can already read it from the dictionary.
      CommentedOriginalMimeMessges.AddOrUpdate(Message.GUID, NewCommentedMessage, Function(key As String, value As CommentedMimeMessage) NewCommentedMessage)
      RaiseEvent my_AgentOriginalMimeMessageReceived(Me, New AgentMimeMessageReceivedEventArgs With {.Agent = Agent, .CommentedMimeMessage = NewCommentedMessage, .GUID = Message.GUID, .TicketID = Message.TicketID})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Overloads Sub HandleMessage(Message As MSG_GetMimeMessage)
    Try
      ' The serialized message is parsed inside the Try, so a parse failure is only logged and the
      ' event is not raised.
      RaiseEvent my_AgentMimeMessageByMessageIDReceived(Me, New AgentGetMimeMessageEventArgs With {.Agent = Agent, .MimeMessage = Message.SerializedMimeMessage.ToMimeMessage})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Overloads Sub HandleMessage(Message As MSG_Agent_CreateManualConversationResult)
    Try
      RaiseEvent my_AgentManualCreateResultReceived(Me, New ManualCreateConversationResultReceivedEventArgs With {.Agent = Agent,
                                                 .Recipient = Message.Recipient,
                                                 .Result = Message.Result,
                                                 .Sender = Message.Sender,
                                                 .Subject = Message.Subject})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Sub Request_RegisterCompleted()
    Try
      Trace.Info("Request RegisterCompleted")
      ' Uses this client's own ID rather than Agent.ID.
      SendMessage(New MSG_Agent_RegisterCompleted With {.AgentID = ID})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Overrides Sub Request_Register()
    Try
      Trace.Info("Request register")
      ' The logon carries a fresh agent struct with only the ID and an empty Lines collection,
      ' together with the PBX server and the client version.
      SendMessage(New MSG_Agent_Logon With {.Agent = New Struct_Agent With {.ID = ID, .Lines = New KeyedCollection(Of Line)}, .PBXServer = PBX, .Version = Version})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Overridable Sub Request_Logoff_Permission()
    Try
      ' The flag makes only the first call send a request; while it stays True, later calls send
      ' nothing.
      If Not logoffRequested Then
        logoffRequested = True
        SendMessage(New MSG_Agent_Logoff_Permission With {.Agent = Agent, .AgentID = ID, .Activator = ActionActivator.ByAgent, .Reason = UnregisterReason.RequestByClient})
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Overloads Sub HandleMessage(Message As SkillLanguageTargetsClass.Messages.MSG_Agent_SkillLanguageTargets)
    ' The field is set outside the Try, so it is updated even when a subscriber to the event below
    ' throws.
    SkillLanguageTargets = Message.SkillLanguageTargets

    Try
      RaiseEvent my_AgentSkillLanguageTargetsChanged(Me, New AgentSkillLanguagTargetsEventArgs With {.Agent = Agent, .SkillLanguageTargets = Message.SkillLanguageTargets})
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

End Class
