Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports System.Data.OleDb
Imports System.Timers

Imports System.Data.SqlClient
Imports DataRow = System.Data.DataRow
Imports System.Data
Imports VellaTo
Imports wellevex.CoreLib
Imports wellevex.Messaging
Imports wellevex.DataFlow
Imports wellevex.LicensingFramework.Messages
Imports wellevex.Tickets
Imports wellevex.Tickets.Messages
Imports wellevex.EMail.Messages
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralEnums
Imports MimeKit
Imports MailKit.Net.Smtp
Imports wellevex.Localization
Imports VellaTo.ChatMessaging
Imports wellevex.Collections
Imports VellaTo.SkillMessaging
Imports VellaTo.LanguageMessaging
Imports VellaTo.ConversationMessaging
Imports wellevex.EMail
Imports System.Buffers

''' <summary>
''' Represents an agent.
''' </summary>


Partial Public Class Agent : Inherits Struct_Agent : Implements wellevex.Messaging.IHandleMessage


#Region "Methods"

#Region "Private"

    Private Sub Response_Skills()
        Try
            Dim skillsMSG As New MSG_Skills With {.Skills = SkillAdminTasks.GetSkillDict}
            SendMessage(skillsMSG)
            Trace.Verbose("RESPONSE: SkillsSkills: ", skillsMSG.Skills.Count)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Public"

    ''' <summary>
    ''' Handles the message. Checks skill constraint and reports to the client.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Agent_Skill_Change_Allowed)
        Try

            Dim responseMsg As New MSG_Agent_Skill_Change_Allowed
            responseMsg.ConstraintReason = Me.SkillChangeAllowed
            responseMsg.AgentID = Message.AgentID
            Me.SendMessage(responseMsg)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the message.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Agent_EffectiveSkills)
        Trace.Verbose("Handling Message SkillChanged")
        AgentAdminTasks.UpdateEffectiveSkills(Me, Message.Skills)
        MyBase.HasManualEffectiveSkills = True
        InboundConversationDistribution.DistributeConversations()

    End Sub

    '''<summary>
    ''' Check if a Conversation with the guid exists and is nipo conversation
    '''</summary>
    '''<param name="guid">GUID of conversation</param>
    Private Function NipoConversationWithGUIDExists(guid As String) As Boolean
        Trace.Info("Check if Conversation with Guid ", guid, " is a Nipo Conversation")
        Dim inboundConversation As Conversation = Nothing
        If ConversationAdminTasks.Conversations.TryGetValue(guid, inboundConversation) Then
            Trace.Verbose("Conversation exists ", inboundConversation)
            If inboundConversation.IsCampaignConversation AndAlso inboundConversation.Campaign.ContactDatasourceType = ContactDatasourceType.Nipo Then
                Trace.Verbose(inboundConversation, " is a Nipo conversation")
                Return True
            End If
        End If
        Trace.Warning("Conversation ", guid, " is NOT Nipo conversation!")
        Return False
    End Function


    ''' <summary>
    ''' Sends message to TCP Client.
    ''' </summary>


    Public Sub SendMessage(ByVal Message As MessageBase)

        Try
            If Me.TCPConnection IsNot Nothing Then
                Me.TCPConnection.SendMessage(Message)
            End If
            Trace.Verbose("Send ", Message)

        Catch ex As Exception
            Trace.Error("Send message failed ", ex)
        End Try
    End Sub

    Private Sub Response_Languages()
        Try
            Dim languagesMSG As New MSG_Languages With {.Languages = LanguageAdminTasks.getLanguageDict}
            SendMessage(languagesMSG)
            Trace.Verbose("RESPONSE: LanguagesLanguages: ", languagesMSG.Languages.Count)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#End Region


#Region "Methods"

#Region "Public"

    Public Sub SendMessage(ByVal Message As Func(Of MessageBase))

        Try
            If Message Is Nothing Then
                Trace.Info("Can't send message. Message: -")
            Else
                If Me.TCPConnection Is Nothing Then
                    Trace.Info("Can't send ", Message, ". TCP connection down.")
                Else
                    Me.TCPConnection.SendMessage(Message)
                    Trace.Verbose("Send ", Message)
                End If
            End If
        Catch ex As Exception
            Trace.Error("Send message failed ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the message.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Agent_ControlLayouts, ByVal localOnly As Boolean)
        Try
            Trace.Verbose("Handling Message MSG_Agent_ControlLayouts")
            If MyBase.ID = Message.AgentID Then
                Trace.Verbose("Handling Message MSG_Agent_ControlLayouts")
                MyBase.ControlLayouts = Message.ControlLayouts
                AgentAdminTasks.SaveAgentControlLayouts(Me, MyBase.ControlLayouts, False)
                If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                    GlobalElements.MasterStandby_PeerServer.Send_Agent_ReplicationMessage(Me, Message)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region
#End Region

#Region "Methods"

#Region "Private"

#End Region

#Region "Public"
    ''' <summary>
    ''' Sends message bytes to TCP Client.
    ''' </summary>
    Public Sub SendMessageBytes(ByVal Message As Byte())
        Try
            If Me.TCPConnection IsNot Nothing Then
                Me.TCPConnection.SendMessage(Message)
            End If
        Catch ex As Exception
            Trace.Error("Send message failed ", ex)
        End Try
    End Sub
#End Region

#End Region

#Region "Methods"

#Region "Public"

    ''' <summary>
    ''' Sends MSG_Agent_Logoff to client.
    ''' </summary>
    Public Sub Response_Agent_Unregister(ByVal Agent As Struct_Agent, ByVal Reason As wellevex.UnregisterReason, ByVal Activator As ActionActivator)
        Try
            Dim responseMSG As MessageBase = New MSG_Agent_Logoff With {.AgentID = Agent.ID, .Reason = Reason, .Activator = Activator}
            SendMessage(responseMSG)

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>Administrator hat Chat geschlossen</summary>
    Public Sub HandleMessage(ByVal Message As MSG_CloseChat)
        For Each admin As Administration In AdministrationAdminTasks.LoggedinAdmins.Values
            If admin.Name = Message.Manager Then
                Dim chatMessageMsg As New MSG_CloseChat
                With chatMessageMsg
                    .Manager = Message.Manager
                    .AgentID = Me.ID
                End With
                admin.SendMessage(chatMessageMsg)
            End If
        Next
    End Sub
    Private Sub Response_Agent_SkillQualifications()
        Try
            Dim skillsMSG As New MSG_Agent_SkillQualifications With {.SkillQualifications = SkillQualificationAdminTasks.Get_SkillQualification_Dict}
            SendMessage(skillsMSG)
            Trace.Verbose("RESPONSE: SkillLevelsSkillLevels: ", skillsMSG.SkillQualifications.Count)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#End Region


#Region "Methods"

    Public Sub HandleMessage(ByVal Message As MSG_CloseManagerChat)
        Dim admin As Administration = AdministrationAdminTasks.LoggedinAdmins.Values.Where(Function(OneAdmin) OneAdmin.Name = Message.Manager).FirstOrDefault
        If admin IsNot Nothing Then
            Trace.Verbose("Response: CloseManagerChat ", admin, " Message: ", Message.Sender)
            admin.SendMessage(Message)
        End If

        Dim agent As Agent = AgentAdminTasks.GetLoggedInAgents.Where(Function(checkAgent) checkAgent.ID = Message.Sender).FirstOrDefault
        If agent IsNot Nothing Then
            Trace.Verbose("Response: CloseManagerChat ", agent, " Message: ", Message.Sender)
            agent.SendMessage(Message)
        End If
    End Sub
    Private Sub Response_Agent_LanguageQualifications()
        Try
            Dim langQualsMSG As New MSG_Agent_LanguageQualifications
            langQualsMSG.LanguageQualifications = New Dictionary(Of Integer, Struct_LanguageQualification)
            For Each langQual As Struct_LanguageQualification In LanguageQualificationAdminTasks.LanguageQualifications.Values
                langQualsMSG.LanguageQualifications.Add(langQual.ID, langQual)
            Next
            SendMessage(langQualsMSG)
            Trace.Verbose("RESPONSE: LanguageLevelsLanguageLevels: ", langQualsMSG.LanguageQualifications.Count)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Methods"

    Public Sub HandleMessage(ByVal Message As MSG_CloseSupervisorChat)
        Dim agent As Agent = AgentAdminTasks.GetLoggedInAgents.Where(Function(checkAgent) checkAgent.ID = Message.Supervisor).FirstOrDefault
        If agent IsNot Nothing Then
            Trace.Verbose("Response: CloseSupervisorChat ", agent, " Message: ", Message.Sender)
            agent.SendMessage(Message)
        End If
        Dim supagent As Agent = AgentAdminTasks.GetLoggedInAgents.Where(Function(checkAgent) checkAgent.ID = Message.Sender).FirstOrDefault
        If supagent IsNot Nothing Then
            Trace.Verbose("Response: CloseSupervisorChat ", supagent, " Message: ", Message.Sender)
            supagent.SendMessage(Message)
        End If
    End Sub

#End Region

#Region "Methods"

#Region "Public"

    ''' <summary>
    ''' Sends MSG_Agent_Request_Activity_Permission to client.
    ''' </summary>
    Public Sub Response_Agent_RequestActivity_Permission(ByVal Agent As Agent, ByVal Activity As Struct_Activity)

        Try
            Dim responseMSG As New MSG_Agent_Request_Activity_Permission With {.Activity = Activity, .Agent = Agent}
            SendMessage(responseMSG)

            If responseMSG.Activity IsNot Nothing Then
                Trace.Verbose("RESPONSE: RequestActivity: ", Localizer.Localize(responseMSG.Activity), " ", responseMSG.Agent.Name)
            Else
                Trace.Verbose("RESPONSE: RequestActivity: NOACTIVITY")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_SendManagerChatMessage)
        Dim admin As Administration = AdministrationAdminTasks.LoggedinAdmins.Values.Where(Function(OneAdmin) OneAdmin.Name = Message.Manager).FirstOrDefault
        If admin IsNot Nothing Then
            Trace.Verbose("Response: SendChatMessageToManager ", admin, " Message: ", Message.Message)
            admin.SendMessage(Message)
        End If
    End Sub

    Public Sub Response_Agent_RequestWrapup_Permission(ByVal Agent As Agent)

        Try
            Dim responseMSG As New MSG_Agent_Request_Wrapup_Permission With {.Agent = Agent}
            SendMessage(responseMSG)
            Trace.Verbose("RESPONSE: RequestWrapup")

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(ByVal Message As MSG_SendSupervisorChatMessage)
        Dim agent As Agent = AgentAdminTasks.GetLoggedInAgents.Where(Function(checkAgent) checkAgent.ID = Message.Supervisor).FirstOrDefault
        If agent IsNot Nothing Then
            Trace.Verbose("Response: SendChatMessageToSuperVisor ", agent, " Message: ", Message.Message)
            agent.SendMessage(Message)
        End If
    End Sub

    Public Sub Response_Agent_RequestLogoff_Permission(ByVal Agent As Agent)

        Try
            Dim responseMSG As New MSG_Agent_Request_Logoff_Permission With {.Agent = Agent}
            SendMessage(responseMSG)
            Trace.Verbose("RESPONSE: RequestLogoff")

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#End Region


#Region "Methods"

#Region "Public"

    Public Sub SendAgentConversationMessage(ByVal conversation As Struct_Conversation, ByVal channelID As String)
        Try
            If conversation IsNot Nothing Then
                Trace.Verbose("Send MSG_Agent_Conversation")
                Dim conversationMsg As New MSG_Agent_Conversation With {.Conversation = conversation, .ChannelID = channelID, .PreviousAgentIDs = wellevex.Tickets.Helper.ToIDList(conversation.PreviousConnectedAgents.Values)}
                SendMessage(conversationMsg)
            Else
                Trace.Verbose("SendAgentConversationMessage: Conversation is nothing.")
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends MSG_Agent_Conversation to client.
    ''' </summary>
    Public Sub SendAgentConversationMessage(ByVal conversation As Struct_Conversation)
        SendAgentConversationMessage(conversation, String.Empty)
    End Sub

#End Region

#End Region


#Region "Methods"

#Region "Public"

    Public Sub SendMimeMessage(message As wellevex.Tickets.Messages.MSG_GetMimeMessage)

        Try

            Dim tmd = TicketAdminTasks.MailFaxTicketService.GetTicketMessageData(message.MessageID).FirstOrDefault()
            If tmd IsNot Nothing Then
                message.SerializedMimeMessage = tmd.Data
            End If
            SendMessage(message)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(message As wellevex.EMail.Messages.MSG_EMail_Send_MimeMessage)
        Try
            MimeMessageHandlers.HandleMessage(message)
            GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Warning, AdminErrorType.Port6007ConnectionFailed, Me.Name, Nothing)
            Trace.Error("Couldn't sent MSG_Contact_SendMimeMessage via Port 6007.")

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(message As wellevex.EMail.Messages.MSG_EMail_RequestReview_MimeMessage)
        Try
            MimeMessageHandlers.HandleMessage(message)
            GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Warning, AdminErrorType.Port6007ConnectionFailed, Me.Name, Nothing)
            Trace.Error("Couldn't sent MSG_Conversation_RequestReview_MimeMessage via Port 6007.")

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(message As wellevex.EMail.Messages.MSG_EMail_RequestCorrections_MimeMessage)
        Try
            MimeMessageHandlers.HandleMessage(message)
            GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Warning, AdminErrorType.Port6007ConnectionFailed, Me.Name, Nothing)
            Trace.Error("Couldn't sent MSG_Conversation_RequestCorrections_MimeMessage via Port 6007.")

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(message As wellevex.EMail.Messages.MSG_EMail_Park_MimeMessage)
        Try
            MimeMessageHandlers.HandleMessage(message)
            GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Warning, AdminErrorType.Port6007ConnectionFailed, Me.Name, Nothing)
            Trace.Error("Couldn't sent MSG_Conversation_Park_MimeMessage via Port 6007.")

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HandleMessage(message As wellevex.Tickets.Messages.MSG_GetMimeMessage)
        Try
            GlobalMessageHandlers.HandleMessage(message, Me.TCPConnection)
            GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Warning, AdminErrorType.Port6007ConnectionFailed, Me.Name, Nothing)
            Trace.Error("Couldn't sent MSG_Contact_SendMimeMessage via Port 6007.")

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Sends MSG_Conversations to client.
    ''' </summary>



    Friend Sub Response_Contacts()

        Try
            Trace.Verbose("Send MSG_Contact_Dict")
            SendMessage(Function()
                            Dim responseMSG As New MSG_Conversations
                            responseMSG.Conversations = ConversationAdminTasks.GetConversationList
                            Return responseMSG
                        End Function)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region


#Region "Methods"

#Region "Private"


    Private Function SupervisorForRequest(ByVal ActivityType As Struct_Activity) As Agent

        Try
            Dim availableAgent As Agent = Nothing

            If ActivityType IsNot Nothing AndAlso ActivityType.AnswerBySupervisor Then
                availableAgent = AgentAdminTasks.GetLoggedInAgents.Where(Function(AG) AG.EffectiveAgentProfile.IsSupervisor AndAlso AG IsNot Me AndAlso AG.IsSimilarTo(Me)).FirstOrDefault
            End If

            If availableAgent Is Nothing Then
                availableAgent = AgentAdminTasks.GetLoggedInAgents.Where(Function(AG) AG.EffectiveAgentProfile.IsSupervisor AndAlso AG IsNot Me AndAlso AG.IsSimilarTo(Me) AndAlso AG.AnswerAgentRequests).FirstOrDefault
            End If

            Return availableAgent

        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    Private Function AdminForRequests(ByVal activityType As Struct_Activity) As Administration
        Try
            Dim supervisorAvailable As Boolean = (activityType IsNot Nothing AndAlso activityType.AnswerBySupervisor)

            For Each OneAdmin In AdministrationAdminTasks.LoggedinAdmins.Values
                Try
                    If OneAdmin IsNot Nothing Then
                        Trace.Info("Check Admin ", OneAdmin.Name)
                        If OneAdmin.IsRootAdmin Then
                            Trace.Info("Admin ", OneAdmin.Name, " IsRoot ", OneAdmin.IsRootAdmin)
                            If OneAdmin.HandleActivityRequests OrElse supervisorAvailable Then
                                Trace.Info("Admin ", OneAdmin.Name, " answeres Wrapup")
                                Return OneAdmin
                            End If
                        Else
                            For Each profileRelation In AdminACDAdminTasks.Get_AdministratorProfileRelations(OneAdmin.Name).Values
                                Try
                                    If profileRelation IsNot Nothing Then
                                        Trace.Info("AdminProfileRelation ", profileRelation.AdminID, ",", profileRelation.SkillID, ",", profileRelation.SkillProfileID)
                                        If HasAnySkillQualification(profileRelation.SkillID) Then
                                            Trace.Info("Admin ", OneAdmin.Name, " has skill ", profileRelation.SkillID, " in Profile ", profileRelation.ID)
                                            If OneAdmin.HandleActivityRequests OrElse supervisorAvailable Then
                                                Trace.Info("Admin ", OneAdmin.Name, " answeres Wrapup")
                                                Return OneAdmin
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            Next
                        End If
                    Else
                        If OneAdmin IsNot Nothing Then
                            Trace.Info("Check Admin ", OneAdmin.Name, " has no MyAdmin")
                        Else
                            Trace.Info("Check Admin NOTHING")
                        End If
                    End If
                Catch ex As Exception
                    Trace.Error(ex)

                End Try
            Next

        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing

    End Function

#End Region

#Region "Public"

    Public Sub UpdateInboundConversationsResponsibility()
        Try
            Parallel.ForEach(InboundConversationAdminTasks.InboundConversations.Values,
                              Sub(ByVal inboundConversation As InboundConversation)
                                  Try
                                      UpdateResponsibility(inboundConversation)
                                  Catch ex As Exception
                                      Trace.Error(ex)
                                  End Try

                              End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks if Agent is responsible.
    ''' </summary>
    ''' <param name="conversation">The conversation to check.</param>
    Private Sub UpdateResponsibility(ByVal conversation As InboundConversation)
        Try
            Trace.Verbose("Check if agent is responsible for", conversation)

            If conversation.Language IsNot Nothing AndAlso conversation.ACD IsNot Nothing AndAlso Me.HasLanguageQualification(conversation.Language, conversation.ACD.EscalationConfiguration.MinLanguageQualification) AndAlso Me.HasSkillQualification(conversation.ACD.ID, conversation.SkillQualificationType, conversation.ACD.EscalationConfiguration.MinSkillQualification) Then
                conversation.AddResponsibleAgent(Me)
                Trace.Verbose("Check if Agent responsible -> is responsible for", conversation)
            Else
                conversation.TryRemoveResponsibleAgent(Me)
                Trace.Verbose("Check if Agent responsible -> not responsible for", conversation)
            End If

            If conversation.GetNumberOfResponsibleAgents > 0 AndAlso conversation.State = ConversationState.NoAgentAvailable Then
                Trace.Verbose("Check if Agent responsible, force conversation to Waiting. Previously no agent available")
                conversation.SetState(ConversationState.Waiting, wellevex.ServerTime.Now)
            End If

            InboundConversationDistribution.DistributeConversations()

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#End Region

End Class
