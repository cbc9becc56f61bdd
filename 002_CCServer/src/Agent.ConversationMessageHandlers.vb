Imports wellevex
Imports wellevex.Messaging
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralMessaging
Imports VellaTo.ReportMessaging
Imports VellaTo.SpellCheckerDictionaryMessages

Partial Public Class Agent
    Inherits Struct_Agent
    Implements IHandleMessage

#Region "Properties (Public)"

#End Region

#Region "Methods (Public)"

    Public Sub HandleMessage(message As ConversationMessaging.MSG_Conversation_ConversationAttachedData)
        Dim tmpConversation As Conversation = Nothing
        If ConversationAdminTasks.Conversations.TryGetValue(message.GUID, tmpConversation) Then
            GlobalMessageHandlers.Handle_Message(tmpConversation, message)
        End If
    End Sub

    Public Sub HandleMessage(message As wellevex.Tickets.Messages.MSG_Request_ConversationContent)
        TicketMessageHandlers.HandleMessage(message, TCPConnection)
        GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Info, AdminErrorType.Port6007ConnectionFailed, Name, Nothing)
        Trace.[Error]("Couldn't sent MSG_request_ConversationContent via Port 6007.")
    End Sub

    Public Sub HandleMessage(message As wellevex.Tickets.Messages.MSG_Request_CorrespondingConversationContent)
        TicketMessageHandlers.HandleMessage(message, TCPConnection)
        GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Info, AdminErrorType.Port6007ConnectionFailed, Name, Nothing)
        Trace.[Error]("Couldn't sent MSG_request_ConversationContent via Port 6007.")
    End Sub


    Public Sub HandleMessage(message As MSG_ReportDesigns)
        Try
            message.Designs = ReportDesignAdminTasks.Get_ReportDesigns(ID)
            SendMessage(message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(message As MSG_Agent_AssignConversationToLine)
        Try
            If message.AgentID = ID Then
                If ConversationAdminTasks.Conversations.ContainsKey(message.ConversationGUID) Then
                    Dim conv = ConversationAdminTasks.Conversations.Item(message.ConversationGUID)
                    If conv IsNot Nothing Then
                        Dim agentLine As AgentLine = TryGetAgentLine(message.LineID)
                        If agentLine Is Nothing Then
                            agentLine = New AgentLine(Me, message.LineID)
                            Lines.Add(agentLine)
                        End If
                        If agentLine IsNot Nothing Then
                            agentLine.Conversation = conv
                            conv.Line = agentLine
                        End If
                    End If
                End If
            Else
                Trace.Info("Handle MSG_Agent_AssignConversationToLine failed. ", "Message.AgentID = ", message.AgentID, " <> ", ID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Change_ConversationID)
        Try
            If ConversationAdminTasks.Conversations.ContainsKey(Message.GUID) Then
                Dim conv = ConversationAdminTasks.Conversations.Item(Message.GUID)
                If conv IsNot Nothing Then
                    conv.ConversationID = Message.NewConversationID
                End If
                SendMessagesToAll.SendAll(Message)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Conversation_State)
        Try
            If ConversationAdminTasks.Conversations.ContainsKey(Message.GUID) Then
                Dim conv As Conversation = ConversationAdminTasks.Conversations.Item(Message.GUID)
                If Message.State = ConversationState.RequestForClassification Then
                    Dim icf As InboundConversation = InboundConversationAdminTasks.GetInboundConversationWithGUID(Message.GUID)
                    icf.InvokeClassifier()
                End If
                If conv IsNot Nothing Then conv.SetState(Message.State, ServerTime.Now)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Conversation_Register2)
        Dim callconversation As New Inboundcall(ConversationType.OutboundCall)
        With callconversation
            .Agent = Me
            .AddSkill(Message.Conversation.Skill.ID)
            .Language = Message.Conversation.Language
            .SetState(Message.Conversation.State, ServerTime.Now)
            .IsRegistered = True
            .IsManuallyCreated = True
        End With 'Registers the new conversation on the server
        SendMessagesToAll.SendAll_ConversationRegisterMessage(callconversation)
    End Sub

    Public Sub HandleMessage(Message As MSG_Conversation_RecordingState)
        Try
            If ConversationAdminTasks.Conversations.ContainsKey(Message.GUID) Then
                Dim conv As Struct_Conversation = ConversationAdminTasks.Conversations.Item(Message.GUID)
                If conv IsNot Nothing Then conv.IsRecording = Message.IsRecording
                SendMessagesToAll.SendAll(Message)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_WebChat_Feed)
        Try
            If ConversationAdminTasks.Conversations.ContainsKey(Message.GUID) Then
                Dim chat As WebChat = ConversationAdminTasks.Conversations.Item(Message.GUID)
                Message.Messages = chat.Feed
                Message.AgentID = ID
                Message.Comments = chat.Comments
                SendMessage(Message)
                Task.Factory.StartNew(Sub()
                                          chat.NotifyFeedRead(ID)
                                      End Sub)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_WebChat_Message)
        Try
            If ConversationAdminTasks.Conversations.ContainsKey(Message.GUID) Then
                Dim chat As WebChat = ConversationAdminTasks.Conversations.Item(Message.GUID)
                chat.AddAgentMessage(Message.ChatMessage)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_WebChat_Comment)
        Try
            If ConversationAdminTasks.Conversations.ContainsKey(Message.GUID) Then
                Dim chat As WebChat = ConversationAdminTasks.Conversations.Item(Message.GUID)
                chat.AddComment(Message.ChatComment)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_WebChat_Comments)
        Try
            If ConversationAdminTasks.Conversations.ContainsKey(Message.GUID) Then
                Dim chat As WebChat = ConversationAdminTasks.Conversations.Item(Message.GUID)
                chat.AddComment(Message.ChatComments)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public Sub HandleMessage(Message As MSG_SpellCheckerDictionary_By_ID)
        Try
            Message.SpellCheckerDictionary = SpellCheckerDictionariesAdminTasks.Get_SpellCheckerDictionary(Message.ID)
            SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public Sub HandleMessage(Message As MSG_SpellCheckerDictionaries_WithoutContents)
        Try
            Message.SpellCheckerDictionaries = SpellCheckerDictionariesAdminTasks.Get_SpellCheckerDictionaries_WithoutContents()
            SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(message As MSG_Agent_Request_GreetingFiles)
        Try
            SendMessage(GetRequiredGreetingFiles(message.ExistingInboundGreetingAudioFiles))
            Try
                GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Info, AdminErrorType.Port6007ConnectionFailed, Name, Nothing)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Trace.[Error]("Couldn't sent MSG_Agent_Request_GreetingFiles via Port 6007.")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The agent's greeting files. A file the client already holds (same skill, language and size)
    ''' goes without its audio data; every other file carries it.
    ''' </summary>
    Public Function GetRequiredGreetingFiles(existingFiles As List(Of AudioFile)) As MSG_Agent_GreetingFiles
        Dim Result As New MSG_Agent_GreetingFiles With {.ID = ID}
        If GreetingAudioFiles Is Nothing Then Return Result
        For Each AF As AudioFile In GreetingAudioFiles
            Dim Held = existingFiles IsNot Nothing AndAlso existingFiles.Any(Function(E) E.Skill?.ID = AF.Skill?.ID AndAlso E.Language?.ID = AF.Language?.ID AndAlso E.Size = AF.Size)
            Result.InboundGreetingAudioFiles.Add(If(Held, AF.CloneWithoutAudioData(), AF))
        Next
        Return Result
    End Function

    Public Sub HandleMessage(message As MSG_Agent_GreetingFiles)
        Try
            message.InboundGreetingAudioFiles = GreetingAudioFiles
            SendMessage(message)
            Try
                GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Info, AdminErrorType.Port6007ConnectionFailed, Name, Nothing)
                Trace.[Error]("Couldn't sent MSG_Agent_Request_GreetingFiles via Port 6007.")
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_QueueConversationPrivate)
        GlobalMessageHandlers.HandleMessage(Message, TCPConnection)
        GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Info, AdminErrorType.Port6007ConnectionFailed, Name, Nothing)
        Trace.[Error]("Couldn't sent MSG_Agent_QueueConversationPrivate via Port 6007.")
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_TransferConversationToSkillLanguage)
        GlobalMessageHandlers.HandleMessage(Message, TCPConnection)
        GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Info, AdminErrorType.Port6007ConnectionFailed, Name, Nothing)
        Trace.[Error]("Couldn't sent MSG_Agent_TransferConversationToSkillLanguage via Port 6007.")
    End Sub

    Public Sub HandleMessage(Message As MSG_Agents)
        Response_All_Agents()
    End Sub

    Public Sub HandleMessage(Message As MSG_CrystalReports)
        Response_All_Reports()
    End Sub

    Public Sub HandleMessage(Message As MSG_Conversation_DefaultTemplate)
        If ConversationAdminTasks.Conversations.ContainsKey(Message.GUID) Then
            Dim conv As Struct_Conversation = ConversationAdminTasks.Conversations.Item(Message.GUID)
            Select Case conv.ConversationType
                Case ConversationType.InboundEMail, ConversationType.OutboundFax, ConversationType.InboundFax, ConversationType.OutboundEMail
                    Dim mail As EMailBase = InboundConversationAdminTasks.GetEMailBaseWithGUID(Message.GUID)
                    If mail IsNot Nothing Then
                        SendMessage(New MSG_Conversation_DefaultTemplate With {.GUID = Message.GUID, .Template = mail.GetDefaultTemplate()})
                    End If
                Case ConversationType.WebChat
                    Dim chat As WebChat = TryCast(conv, WebChat)
                    If chat IsNot Nothing Then
                        Dim reply As New MSG_Conversation_DefaultTemplate
                        reply.GUID = Message.GUID
                        reply.Template = GeneralFunctions.GetTemplate(chat, TemplateType.[Default])
                        SendMessage(reply)
                    End If
            End Select
        End If
    End Sub

    Public Sub HandleMessage(message As wellevex.Tickets.Messages.MSG_EMail_MimeMessage)
        MimeMessageHandlers.HandleMessage(message, TCPConnection)
        Try
            GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Info, AdminErrorType.Port6007ConnectionFailed, Name, Nothing)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Trace.[Error]("Couldn't sent MSG_Conversation_MimeMessage via Port 6007.")
    End Sub

    Public Sub HandleMessage(message As wellevex.Tickets.Messages.MSG_EMail_GetOriginal_MimeMessage)
        MimeMessageHandlers.HandleMessage(message, TCPConnection)
        Try
            GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Info, AdminErrorType.Port6007ConnectionFailed, Name, Nothing)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Trace.[Error]("Couldn't sent MSG_EMail_GetOriginal_MimeMessage via Port 6007.")
    End Sub

    Public Sub HandleMessage(Message As wellevex.Tickets.Messages.MSG_Find_Tickets)
        TicketMessageHandlers.HandleMessage(Message, TCPConnection)
        Try
            GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Info, AdminErrorType.Port6007ConnectionFailed, Name, Nothing)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Trace.[Error]("Couldn't sent MSG_Find_Tickets via Port 6007.")
    End Sub

    Public Sub HandleMessage(Message As wellevex.Tickets.Messages.MSG_Find_TicketsByTicketString)
        TicketMessageHandlers.HandleMessage(Message, TCPConnection)
        Try
            GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Info, AdminErrorType.Port6007ConnectionFailed, Name, Nothing)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Trace.[Error]("Couldn't sent MSG_Find_Tickets via Port 6007.")
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_Set_IsEMailSupervised)
        Try
            Dim loggedInAgent = AgentAdminTasks.GetLoggedinAgent(Message.AgentID)
            If loggedInAgent IsNot Nothing Then
                loggedInAgent.Profile.IsEMailSupervised = Message.IsEMailSupervised
                loggedInAgent.EffectiveAgentProfile = AgentAdminTasks.CalculateEffectiveProfile(loggedInAgent)
                SendMessagesToAll.SendAll(Message)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_Chat_Intrusion)
        Try
            Dim AgentIDs = AgentAdminTasks.GetLoggedInAgentIDs
            If AgentIDs.Contains(Message.SupervisorAgentID) Then
                Dim CF As InboundConversation = Nothing
                InboundConversationAdminTasks.InboundConversations.TryGetValue(Message.ConversationGUID, CF)

                If CF IsNot Nothing AndAlso CF.ChannelType = ChannelType.WebChat Then
                    CF.IsSupervised = True
                    DirectCast(CF, WebChat).Supervisor = AgentAdminTasks.GetLoggedinAgent(Message.SupervisorAgentID)
                    CF.IntrusionMode = Message.IntrusionMode
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_Chat_Intrusion_End)
        Try
            Dim CF As InboundConversation = Nothing
            InboundConversationAdminTasks.InboundConversations.TryGetValue(Message.ConversationGUID, CF)
            If CF IsNot Nothing AndAlso CF.ChannelType = ChannelType.WebChat Then
                CF.IsSupervised = False
                DirectCast(CF, WebChat).Supervisor = Nothing
                CF.IntrusionMode = IntrusionMode.None
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As wellevex.EMail.Messages.MSG_Supervise_EMails)
        Try
            Dim CF As InboundConversation = Nothing
            InboundConversationAdminTasks.InboundConversations.TryGetValue(Message.GUID, CF)
            If CF IsNot Nothing AndAlso (CF.ChannelType = ChannelType.EMail Or CF.ChannelType = ChannelType.Fax) Then
                CF.IsSupervised = Message.State
                If Message.State = True Then
                    CF.AnsweringAgent = CF.Agent
                Else
                    CF.AnsweringAgent = Nothing
                End If
                If Message.SupervisorAgentID > 0 AndAlso AgentAdminTasks.GetLoggedInAgentIDs.Contains(Message.SupervisorAgentID) Then
                    '' Blocken, dass Agent zu früh erneut an Supervisor gereiht wird.
                    CF.DistributionSuspended = True
                    '' Änderung bewirken
                    CF.ClearResponsibleAgents()
                    Dim A As Agent = AgentAdminTasks.GetLoggedinAgent(Message.SupervisorAgentID)
                    CF.PreferredSupervisor = A
                    CF.UpdateAgentList()
                    CF.DistributionSuspended = False
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(message As MSG_Agent_TryCreateManualConversation)
        Select Case message.ConversationType
            Case ConversationType.OutboundFax, ConversationType.OutboundEMail
                Dim Result As ManualCreateResult
                Dim m As MimeKit.MimeMessage = Nothing
                If message.BaseMessage IsNot Nothing Then
                    Dim stream As New IO.MemoryStream(message.BaseMessage) With {.Position = 0}
                    m = MimeKit.MimeMessage.Load(stream)

                    Result = CreateManualEMailOrFax(message.ConversationType,
                                                    message.Skill,
                                                    message.Language,
                                                    message.Recipient,
                                                    message.Subject,
                                                    m)
                Else
                    Result = CreateManualEMailOrFax(message.ConversationType,
                                                    message.Skill,
                                                    message.Language,
                                                    message.Recipient,
                                                    message.Subject,
                                                    Nothing)
                End If

                If Result <> ManualCreateResult.Success Then

                    If m IsNot Nothing Then
                        Dim Retmessage As New MSG_Agent_CreateManualConversationResult() With {
                         .Recipient = If(m.[To] IsNot Nothing, m.[To].ToSemicolonSeparatedString(), String.Empty),
                         .Result = Result,
                         .Sender = If(m.Sender IsNot Nothing, m.Sender.ToString(), String.Empty),
                         .Subject = m.Subject
                     }
                        SendMessage(Retmessage)
                    Else
                        Dim Retmessage As New MSG_Agent_CreateManualConversationResult() With {
                         .Recipient = String.Empty,
                         .Result = Result,
                         .Sender = String.Empty,
                         .Subject = String.Empty
                     }
                        SendMessage(Retmessage)
                    End If

                End If
            Case ConversationType.OutboundCall
                TryCreateManualOutboundCall(message.ConversationID, message.ChannelID, message.Skill, message.Language, message.Recipient)
            Case ConversationType.InboundCall
                TryCreateManualInboundCall(message.ConversationID, message.ChannelID, message.Skill, message.Language, message.Sender, message.Recipient)

            Case ConversationType.InboundEMail
            Case ConversationType.InboundFax
        End Select
    End Sub

    Public Sub HandleMessage(Message As MSG_Conversation_Terminate)
        Trace.Verbose("Handling Message PhonecallTerminate ", Message.GUID)
        GlobalElements.TerminateConversation(Message.GUID)
    End Sub

    Public Sub HandleMessage(Message As MSG_Request_Server_Time)
        SendMessage(New MSG_ServerTime With {.Time = ServerTime.Now})
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_ExtendConversationTime)
        Task.Factory.StartNew(Sub()
                                  Dim conv As Struct_Conversation = Nothing
                                  ConversationAdminTasks.Conversations.TryGetValue(Message.GUID, conv)

                                  ExtendMaxCallTime(Message.GUID, Message.ExtendBy)
                              End Sub)
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_ClassifyConversation)
        Task.Factory.StartNew(Sub()
                                  Dim conv As Struct_Conversation = Nothing
                                  ConversationAdminTasks.Conversations.TryGetValue(Message.GUID, conv)

                                  SetClassificationOnCall(Message.Classification, Message.GUID)
                              End Sub)
    End Sub

    Public Sub HandleMessage(Message As ConversationMessaging.MSG_Conversation_QuickPick)
        Task.Factory.StartNew(Sub()
                                  Dim conv As Struct_Conversation = Nothing
                                  ConversationAdminTasks.Conversations.TryGetValue(Message.GUID, conv)

                                  QuickPick(Message.GUID)
                              End Sub)
    End Sub

#End Region

End Class
