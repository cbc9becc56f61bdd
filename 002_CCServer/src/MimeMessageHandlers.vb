' Dispatches email work by message type through overloads of HandleMessage, each finding the email
' conversation by the message GUID and doing nothing when none is found. Park, correction, review
' and send requests pass the parsed MIME message and comments on to that conversation and log any
' exception instead of rethrowing it; sending runs on a background task. The two ticket requests
' load the stored message, either the current or the original one, and answer on the given TCP
' connection with its raw bytes, ticket ID and comments, leaving any exception to the caller.
Imports wellevex.EMail
Imports wellevex.LicensingFramework
Imports wellevex.Messaging
Imports wellevex.Tickets
Imports VellaTo

Friend Module MimeMessageHandlers

    Public Sub HandleMessage(message As wellevex.EMail.Messages.MSG_EMail_Park_MimeMessage)
        Try
            GlobalElements.ServerTrace.Info("Handling MSG_Conversation_Park_MimeMessage ", message.GUID)
            Dim InboundConversation = InboundConversationAdminTasks.GetEMailBaseWithGUID(message.GUID)
            If InboundConversation IsNot Nothing Then
                InboundConversation.Park(message.SerializedMimeMessage.ToMimeMessage, message.Comments)
            End If
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(message As wellevex.EMail.Messages.MSG_EMail_RequestCorrections_MimeMessage)
        Try
            GlobalElements.ServerTrace.Info("Handling MSG_Conversation_RequestCorrections_MimeMessage ", message.GUID)
            Dim InboundConversation = InboundConversationAdminTasks.GetEMailBaseWithGUID(message.GUID)
            If InboundConversation IsNot Nothing Then
                Dim conversationAgent As Agent = InboundConversation.Agent
                If conversationAgent IsNot Nothing Then
                    ' Corrections are drafted only when an agent holds the conversation and either
                    ' that agent's effective profile or the conversation itself is marked
                    ' supervised; otherwise the request is dropped without a log entry.
                    If conversationAgent.EffectiveAgentProfile.IsEMailSupervised OrElse InboundConversation.IsSupervised Then
                        ' The agent passed to Draft is looked up from the message's AgentID, which
                        ' need not be the agent holding the conversation.
                        InboundConversation.Draft(message.SerializedMimeMessage.ToMimeMessage, message.Comments, AgentAdminTasks.GetAgent(message.AgentID))
                    End If
                End If
            End If
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(message As wellevex.EMail.Messages.MSG_EMail_RequestReview_MimeMessage)
        Try
            GlobalElements.ServerTrace.Info("Handling MSG_Conversation_RequestReview_MimeMessage ", message.GUID)
            Dim InboundConversation = InboundConversationAdminTasks.GetEMailBaseWithGUID(message.GUID)
            If InboundConversation IsNot Nothing Then
                Dim conversationAgent As Agent = InboundConversation.Agent
                If conversationAgent IsNot Nothing Then
                    ' Same gate as for corrections, but Review receives no agent.
                    If conversationAgent.EffectiveAgentProfile.IsEMailSupervised OrElse InboundConversation.IsSupervised Then
                        InboundConversation.Review(message.SerializedMimeMessage.ToMimeMessage, message.Comments)
                    End If
                End If
            End If
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub


    Public Sub HandleMessage(message As wellevex.EMail.Messages.MSG_EMail_Send_MimeMessage)

        ' HandleMessage returns as soon as the task is queued, so the caller never sees a send
        ' failure; the Try inside the task is the only place errors are caught and logged.
        Task.Factory.StartNew(Sub()
                                  Try
                                      GlobalElements.ServerTrace.Info("Handling MSG_Contact_SendMimeMessage ", message.GUID)
                                      Dim InboundConversation = InboundConversationAdminTasks.GetEMailBaseWithGUID(message.GUID)
                                      If InboundConversation IsNot Nothing Then
                                          InboundConversation.SendMimeMessage(message)
                                      End If
                                  Catch ex As Exception
                                      GlobalElements.ServerTrace.Error(ex)
                                  End Try
                              End Sub)
    End Sub


    Public Sub HandleMessage(message As wellevex.Tickets.Messages.MSG_EMail_MimeMessage, TCPConnection As TCPConnection)
        Dim EMailBase As EMailBase = InboundConversationAdminTasks.GetEMailBaseWithGUID(message.GUID)
        If EMailBase IsNot Nothing Then
            Dim mail As wellevex.Tickets.EMail = EMailBase.LoadMessage()
            Dim ByteArray As Byte() = mail.EMailData.Data
            ' The reply reuses the request GUID, and it sends Nothing rather than an empty list
            ' when the stored mail has no comments.
            TCPConnection.SendMessage(New wellevex.Tickets.Messages.MSG_EMail_MimeMessage With {.GUID = message.GUID, .SerializedMessage = ByteArray, .TicketID = EMailBase.TicketID, .Comments = If(mail.Comments IsNot Nothing, Helper.GetCommentsList(mail.Comments), Nothing)})
        End If
    End Sub

    Public Sub HandleMessage(message As wellevex.Tickets.Messages.MSG_EMail_GetOriginal_MimeMessage, TCPConnection As TCPConnection)
        Dim EMailBase As EMailBase = InboundConversationAdminTasks.GetEMailBaseWithGUID(message.GUID)
        If EMailBase IsNot Nothing Then
            ' Differs from the handler above only in loading the original message and replying
            ' with the GetOriginal message type.
            Dim mail As wellevex.Tickets.EMail = EMailBase.LoadOriginalMessage()
            Dim ByteArray As Byte() = mail.EMailData.Data
            TCPConnection.SendMessage(New wellevex.Tickets.Messages.MSG_EMail_GetOriginal_MimeMessage With {.GUID = message.GUID, .SerializedMessage = ByteArray, .TicketID = EMailBase.TicketID, .Comments = If(mail.Comments IsNot Nothing, Helper.GetCommentsList(mail.Comments), Nothing)})
        End If
    End Sub

End Module
