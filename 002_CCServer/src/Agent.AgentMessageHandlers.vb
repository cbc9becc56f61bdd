Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AgentMessaging
Imports VellaTo.AdministratorMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.ReportMessaging
Imports VellaTo.SwyxWareRelated
Imports VellaTo.TimeLastStateStructures
Imports wellevex.Messaging
Imports VellaTo.GeneralEnums
Imports wellevex.Localization
Imports VellaTo.MessageSerializer
Imports wellevex.Logger
Imports wellevex.Messaging.TCP
Imports wellevex.Collections
Imports SkillLanguageTargetsClass
Partial Public Class Agent
    Inherits Struct_Agent
    Implements IHandleMessage

#Region "MSG_Agent"

    Public Sub HandleMessage(Message As MSG_Agent, localOnly As Boolean)
        Message.Agent.ID = ID
        AgentAdminTasks.AddOrUpdateAgent(Message.Agent, False, localOnly)
    End Sub

#End Region

#Region "MSG_Agent_MicrophoneMuted"

    Public Sub HandleMessage(Message As MSG_Agent_MicrophoneState)
        If Message.AgentID = ID Then
            MicrophoneMuted = Message.Muted
        End If
        SendMessagesToAll.SendAll(Message)
    End Sub

#End Region

#Region "MSG_Agent_CTIStateChanged"

    Public Sub HandleMessage(Message As MSG_Agent_CTIState)
        If Message.AgentID <> ID Then Exit Sub
        If (CTIState = Message.CTIState) Then Exit Sub
        CTIState = Message.CTIState
        SendMessagesToAll.SendAll(Message)
        If CTIState = VellaTo.GeneralEnums.CTIState.Registered Or CTIState = VellaTo.GeneralEnums.CTIState.ToRegister Then
            InboundConversationDistribution.DistributeConversations()
        End If
    End Sub

#End Region

#Region "MSG_Agent_OutgoingNumberSuppressState"

    Public Sub HandleMessage(ByVal Message As MSG_Agent_OutgoingNumberSuppressState)
        Try
            If Message.AgentID <> ID Then Exit Sub
            If (SuppressOutgoingNumber = Message.OutgoingNumberSuppressState) Then Exit Sub

            SuppressOutgoingNumber = Message.OutgoingNumberSuppressState

            AgentAdminTasks.SaveAgentState(Me, False)
            SendMessage(Message)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

#End Region

#Region "MSG_Agent_PBXLoginMode"

    Public Sub HandleMessage(Message As MSG_Agent_PBXLoginMode)
        If Message.AgentID = ID Then PBXLoginMode = Message.PBXLoginMode
        SendMessagesToAll.SendAll(Message)
    End Sub

#End Region

#Region "MSG_Agent_Config_Changed"

    Public Sub HandleMessage(Message As MSG_Agent_Config_Changed, localOnly As Boolean)
        If Message.Agent Is Nothing Then Exit Sub
        Message.Agent.ID = ID
        AgentAdminTasks.SaveAgentState(Message.Agent, localOnly)
        If Message.ResponseToAll Then
            Response_Agent_Configuration_All()
        Else
            Dim result As New MSG_Agent_Config_Changed()
            result.Agent = Me
            SendMessage(result)
        End If
    End Sub

#End Region

#Region "MSG_Agent_ActivityAllowed"

    Public Sub HandleMessage(Message As MSG_Agent_Activity_Permission)
        Try
            If Message.ActivityType Is Nothing Then
                Trace.Info("Handling Message ActivityAllowed: NOACTIVITY")
            Else
                Trace.Info("Handling Message ActivityAllowed: ", Localizer.Localize(Message.ActivityType), "(", Message.ActivityType.IsBusyTime, ")")
            End If
            Dim supervisor As Agent = SupervisorForRequest(Message.ActivityType)
            If supervisor IsNot Nothing Then
                supervisor.Response_Agent_RequestActivity_Permission(Me, Message.ActivityType)
                Exit Sub
            End If
            Dim admin As Administration = AdminForRequests(Message.ActivityType)
            If admin IsNot Nothing Then
                admin.Response_Agent_RequestActivity(Me, Message.ActivityType)
                Exit Sub
            End If

            Dim allowed = ActivityAllowed()
            Trace.Info("Pause answered by Constraint System ", allowed)
            Response_ActivityAllowed(allowed, Message.ActivityType)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "MSG_Agent_Activity"

    Public Sub HandleMessage(message As MSG_Agent_Activity)
        Dim ActivityType As Struct_Activity = Nothing
        If message.ActivityType Is Nothing Then
            Trace.Info("Handling Message Activity: NOACTIVITY ", " State: ", message.ActivityState)
        Else
            ActivityType = message.ActivityType
            Trace.Info("Handling Message Activity: ", ActivityType, " State: " & ActivityType.ToString, " AllowCalls: " & ActivityType.AllowCalls, " Is BusyTime: " & ActivityType.IsBusyTime)
            If ActivityType.ID < 0 Then
                Try
                    If ActivityType.ID < 0 AndAlso ServerDataAdminTasks.MCCServerData.SpecialActivitiesHandling.Any(Function(sad) sad.Key.ID = ActivityType.ID) Then
                        Trace.Info("Handling Message Special Activity: ", ActivityType, " found")
                        If ServerDataAdminTasks.MCCServerData.SpecialActivitiesHandling.
                        Where(Function(sad) sad.Key.ID = ActivityType.ID).
                        FirstOrDefault().Value Then
                            Trace.Info("Handling Message Special Activity: ", ActivityType, " ALLOWED")
                            ActivityType = ServerDataAdminTasks.MCCServerData.SpecialActivitiesHandling.Keys.
                            Where(Function(sad) sad.ID = ActivityType.ID).FirstOrDefault
                            ActivityType.SkipInEscalation = ServerDataAdminTasks.MCCServerData.SpecialActivitiesHandling(ActivityType)
                            Trace.Info("Handling Message Special Activity: ", ActivityType, " to skip in escaltion ", ActivityType.SkipInEscalation)
                        Else
                            Trace.Info("Handling Message Special Activity: ", ActivityType, " DENIED")
                            Exit Sub
                        End If
                    Else
                        Trace.Info("Handling Message Special Activity: ", ActivityType, " not found")
                    End If
                Catch ex As Exception
                    Trace.[Error](ex)
                End Try

            End If
        End If
        If message.AgentID <> 0 Then
            Dim targetAgent As Agent = AgentAdminTasks.GetLoggedinAgent(message.AgentID)
            Dim activator As ActionActivator = ActionActivator.Unknown
            If message.AgentID = ID Then
                targetAgent = Me
                activator = ActionActivator.ByAgent
            ElseIf Not targetAgent Is Nothing Then
                activator = ActionActivator.BySuperVisor
            End If

            If targetAgent IsNot Nothing Then
                If message.ActivityState Then
                    targetAgent.StartActivity(ActivityType, activator, wellevex.ServerTime.Now)
                Else
                    targetAgent.StopActivity(activator, wellevex.ServerTime.Now)
                End If
            End If
        End If
    End Sub

#End Region

#Region "MSG_Agent_LogonPBX_Changed"

    Public Sub HandleMessage(Message As MSG_Agent_LogonPBX_Changed)
        Task.Factory.StartNew(Sub()
                              End Sub)

    End Sub

#End Region

#Region "MSG_Agent_Registration_Allowed"

    Public Sub HandleMessage(Message As MSG_Agent_Logoff_Permission, localOnly As Boolean)
        If Message.Agent IsNot Nothing Then
            Message.Agent.ID = ID
            Trace.Verbose("Received MSG_Agent_Unregister_Allowed with window location: (", Message.Agent.LastLocationX, "," & Message.Agent.LastLocationY & "), width: " & Message.Agent.LastWidth & ", height: " & Message.Agent.LastHeight)
            AgentAdminTasks.SaveAgentState(Message.Agent, localOnly)
        End If
        Trace.Verbose("Handling Message UnregisterAllowed: ", Message.ConstraintReason, "AgentID: ", Message.AgentID, " Reason: ", Message.Reason, " Activator: ", Message.Activator)
        Dim supervisor As Agent = SupervisorForRequest(Nothing)
        If supervisor IsNot Nothing Then
            supervisor.Response_Agent_RequestLogoff_Permission(Me)
        Else
            Dim admin As Administration = AdminForRequests(Nothing)
            If admin IsNot Nothing Then
                admin.Response_Agent_RequestLogoff(Me)
            Else
                Dim allowed = UnregisterAllowed()
                Response_UnregisterPermitted(allowed, Message.Reason, Message.Activator)
            End If
        End If
    End Sub

#End Region

#Region "MSG_Agent_RegisterCompleted"

    Public Sub HandleMessage(Message As MSG_Agent_RegisterCompleted)
        If Not Message.AgentID = ID Then Exit Sub
        IsRegistered = True
        InboundConversationDistribution.DistributeConversations()
    End Sub

#End Region

#Region "MSG_Agent_Logoff_Permission"
    Public Sub HandleMessage(message As MSG_Agent_Logoff)
        Try
            Trace.Verbose("Handling Message Logoff Reason: ", message.Reason, " Activator: ", message.Activator)
            TryLogoff(message.AgentID, message.Reason, message.Activator)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

#End Region

#Region "MSG_Agent_Wrapup"

    Public Sub HandleMessage(ByVal Message As MSG_Agent_Wrapup)
        Trace.Verbose("Handling Message Wrapup: ", Message.WrapupState)
        If Not (Message.AgentID = ID) Then
            If (AgentAdminTasks.GetLoggedInAgentIDs.Contains(Message.AgentID)) Then
                If Not (AgentAdminTasks.GetLoggedinAgent(Message.AgentID).Wrapup(ActionActivator.ByAgent) = Message.WrapupState) Then
                    AgentAdminTasks.GetLoggedinAgent(Message.AgentID).Wrapup(ActionActivator.ByAgent) = Message.WrapupState
                End If
            End If
        Else
            If Not (Message.WrapupState = Me.Wrapup(ActionActivator.ByAgent)) Then
                AgentHelperFunctions.SetAgentWrapup(Message.AgentID, Message.WrapupState, ActionActivator.ByAgent)
            End If

        End If
    End Sub

#End Region

#Region "MSG_Agent_WrapupChanged_Permission"

    Public Sub HandleMessage(Message As MSG_Agent_Wrapup_Permission)
        Trace.Verbose("Handling Message WrapupAllowed:")
        Dim supervisor As Agent = SupervisorForRequest(Nothing)
        If supervisor IsNot Nothing Then
            supervisor.Response_Agent_RequestWrapup_Permission(Me)
        Else
            Dim admin As Administration = AdminForRequests(Nothing)
            If admin IsNot Nothing Then
                admin.Response_Agent_RequestWrapup(Me)
            Else
                Dim allowed = WrapupAllowed()
                Trace.Info("Wrapup answered by Constraint System ", allowed)
                Response_WrapupPermitted(allowed)
            End If
        End If
    End Sub

    Public Sub Response_Agent_Warn_HandlingTime(conversation As Struct_Conversation, remainingTime As Integer)
        Try
            If Not ((conversation.State = ConversationState.Connected) Or (conversation.State = ConversationState.InConsult)) Then Exit Sub
            Dim result As New MSG_Agent_WarnHandlingTime With {
                .GUID = conversation.ID,
                .RemainingTime = remainingTime,
                .AgentID = ID
            }
            SendMessage(result)
            Trace.Verbose("RESPONSE: WarnConversationTime: ", result.GUID, ", ", result.RemainingTime)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
#End Region

#Region "MSG_Agent_TerminateDynamicWrapup"

    Public Sub HandleMessage(Message As MSG_Agent_TerminateDynamicWrapup)
        Try
            Trace.Verbose("Handling MSG_Agent_TerminateDynamicWrapup")
            TerminateDynamicWrapup(wellevex.ServerTime.Now)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

#End Region

#Region "MSG_Agent_Max_HandlingTime"

    Public Sub Response_Agent_Max_HandlingTime(conversation As Struct_Conversation)
        Try
            If Not ((conversation.State = ConversationState.Connected) Or (conversation.State = ConversationState.InConsult)) Then Exit Sub
            Dim result As New MSG_Agent_MaxHandlingTime With {
                .GUID = conversation.ID,
                .AgentID = ID
            }
            SendMessage(result)
            Trace.Verbose("RESPONSE: MaxConversationTime: ", result.GUID)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
#End Region

#Region "auto-generated"

    Public Sub HandleMessage(Message As MSG_Agent_Request_Activity_Permission)
        For Each loggedInAgent In AgentAdminTasks.GetLoggedInAgents
            If loggedInAgent.ID = Message.Agent.ID Then
                loggedInAgent.Response_ActivityAllowed(Message.ConstraintReason, Message.Activity)
                Exit For
            End If
        Next
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_Request_Wrapup_Permission)
        For Each loggedInAgent In AgentAdminTasks.GetLoggedInAgents
            If loggedInAgent.ID = Message.Agent.ID Then
                loggedInAgent.Response_WrapupPermitted(Message.ConstraintReason)
                Exit For
            End If
        Next
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_Request_Logoff_Permission)
        For Each loggedInAgent In AgentAdminTasks.GetLoggedInAgents
            If loggedInAgent.ID = Message.Agent.ID Then
                loggedInAgent.Response_UnregisterPermitted(Message.ConstraintReason, wellevex.UnregisterReason.RequestBySuperVisor, VellaTo.GeneralEnums.ActionActivator.BySuperVisor)
                Exit For
            End If
        Next
    End Sub

    Public Sub Response_Agent_HookOn(CallID As String, GUID As String)
        Try
            Dim result As New MSG_Agent_HookOnConversation With {
                .AgentID = ID,
                .GUID = GUID
            }
            SendMessage(result)
            Trace.Verbose("RESPONSE: HookOn: CallID: ", CallID, " GUID: ", GUID)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_Logoff_Permission)
        For Each loggedInAgent In AgentAdminTasks.GetLoggedInAgents
            If loggedInAgent.ID = Message.Agent.ID Then
                loggedInAgent.Response_UnregisterPermitted(Message.ConstraintReason, wellevex.UnregisterReason.RequestByClient, VellaTo.GeneralEnums.ActionActivator.ByAgent)
                Exit For
            End If
        Next
    End Sub

    Public Sub Response_Agent_HookOn(Line As Line)
        Try
            Dim result As New MSG_Agent_HookOnLine With {
                .AgentID = ID,
                .LineID = Line.ID
            }
            SendMessage(result)
            Trace.Verbose("RESPONSE: HookOnLine: ", result.LineID)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub Response_UnregisterPermitted(Allowed As ConstraintReason, Reason As wellevex.UnregisterReason, Activator As VellaTo.GeneralEnums.ActionActivator)
        Dim answer As MSG_Agent_Logoff_Permission
        Try
            answer = New MSG_Agent_Logoff_Permission()
            answer.AgentID = ID
            answer.ConstraintReason = Allowed
            answer.Activator = Activator
            answer.Reason = Reason
            answer.Agent = Me
            TCPConnectionLostExpected = Allowed IsNot Nothing
            SendMessage(answer)
            Trace.Verbose("RESPONSE: UnregisterAllowed: ", answer.ConstraintReason, "AgentID: ", answer.AgentID, " Reason: ", answer.Reason, " Activator: ", answer.Activator.ToString)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_LineState)
        Try
            Trace.Verbose("Handling MSG_Agent_LineState: ", Message.Line)
            ChangeLineState(Message.Line)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub Response_ActivityAllowed(Allowed As ConstraintReason, Activity As Struct_Activity)
        Try
            Dim result As New MSG_Agent_Activity_Permission With {
                .AgentID = ID,
                .ConstraintReason = Allowed,
                .ActivityType = Activity
            }
            SendMessage(result)
            If result.ActivityType Is Nothing Then
                Trace.Verbose("RESPONSE: ActivityAllowed: NOACTIVITY State: ", result.ConstraintReason)
            Else
                Trace.Verbose("RESPONSE: ActivityAllowed: ", result.ActivityType, " State: ", result.ConstraintReason)
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub Response_SkillChangeAllowed(ConstraintReason As ConstraintReason)
        Try
            Dim result As New MSG_Agent_Skill_Change_Allowed With {
                .AgentID = ID,
                .ConstraintReason = ConstraintReason
            }
            SendMessage(result)
            Trace.Verbose("RESPONSE: SkillChangeAllowed: ", result.ConstraintReason)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub Response_LanguageChangeAllowed(ConstraintReason As ConstraintReason)
        Try
            Dim result As New MSG_Agent_Language_Change_Allowed With {
                .AgentID = ID,
                .ConstraintReason = ConstraintReason
            }
            SendMessage(result)
            Trace.Verbose("RESPONSE: LanguageChangeAllowed: ", result.ConstraintReason)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub SetChannelWithInboundConversationToState(conversation As InboundConversation, channelState As ChannelState, changeTime As Date)
        Try
            Dim agentChannel = GetChannelWithInboundConversation(conversation)
            If agentChannel Is Nothing Then Exit Sub
            If channelState = agentChannel.State Then Exit Sub
            Trace.Info("Set ", agentChannel, " to inactive")
            Dim messageToPass As New MSG_Agent_Channelstate With {.AgentID = ID, .ChannelID = agentChannel.ID, .ChannelType = agentChannel.ChannelType, .ChannelState = channelState, .ChangeTime = changeTime}
            TCPConnection.EnqueueIncomingMessage(messageToPass)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub SetClientChannelToState(channelType As ChannelType, channelID As String, channelState As ChannelState, changeTime As Date)
        Try
            Trace.Info("Set Channel ", channelType, " with ID ", channelID, " to ", channelState, ".")
            Dim messageToPass As New MSG_Agent_Channelstate With {.AgentID = ID, .ChannelID = channelID, .ChannelType = channelType, .ChannelState = channelState, .ChangeTime = changeTime}
            TCPConnection.EnqueueIncomingMessage(messageToPass)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_Channelstate)
        If Message Is Nothing Then Exit Sub
        If Not ((Message.AgentID = ID)) Then Exit Sub
        Trace.Info("Channelstate ", Message.ChannelID, " change requested: ", Message.ChannelState, " (", Message.ChannelType, ")")
        Dim foundChannel As Channel = GetChannelWithID(Message.ChannelID)
        If foundChannel IsNot Nothing Then
            Dim changeTime As DateTime = wellevex.ServerTime.Now
            foundChannel.SetState(Message.ChannelState, changeTime)
        End If
        InboundConversationDistribution.DistributeConversations()
    End Sub

#End Region

    Public Sub Response_All_Reports()
        Dim result As New MSG_CrystalReports
        result.Reports = CrystalReportAdminTasks.Get_CrystalReports
        SendMessage(result)
        GlobalElements.AdminTrace.Verbose("RESPONSE: MSG_Admin_Get_Reports")
    End Sub

    Public Sub HandleMessage(Message As MSG_LoggedinAgents)
        Trace.Verbose("NO Handling Message AllAgents:")
    End Sub

    Private Sub SendAdministrators()
        Dim admins As New MSG_Admins With {.Admins = AdministrationAdminTasks.GetAdminDict}
        SendMessage(admins)
    End Sub

    Private Sub Response_Activities()
        Try
            Dim result As New MSG_Agent_Activities With {.Activities = ActivityAdminTasks.Get_All_Activities}
            SendMessage(result)
            Trace.Verbose("RESPONSE: Activities: ", result.Activities.Count)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Conversations)
        Trace.Verbose("Handling Message AllPhoneCalls:")
        Response_Contacts()
    End Sub

    Public Sub Response_WrapupPermitted(Allowed As ConstraintReason)
        Try
            Dim answer As New MSG_Agent_Wrapup_Permission With {
                .AgentID = ID,
                .ConstraintReason = Allowed
            }
            SendMessage(answer)
            Trace.Verbose("RESPONSE: WrapupAllowed: ", answer.ConstraintReason)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_Language_Change_Allowed)
        Try
            Dim result As New MSG_Agent_Language_Change_Allowed
            result.ConstraintReason = LanguageChangeAllowed()
            result.AgentID = Message.AgentID
            SendMessage(result)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Private Sub Response_All_Agents()
        Try
            SendMessage(
              Function()
                  Return New MSG_Agents() With {.Agents = AgentAdminTasks.GetAgentDict()}
              End Function
            )
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Sub HandleMessage(Message As MSG_Agent_EffectiveLanguages)
        Trace.Verbose("Handling Message LanguagesChanged")
        AgentAdminTasks.UpdateEffectiveLanguages(Me, Message.Languages)
        HasManualEffectiveLanguages = True
        InboundConversationDistribution.DistributeConversations()
    End Sub
End Class
