' Runs the logon of an agent session and the per-agent reactions that follow it. Logon matches the
' agent ID to a PBX cluster member, builds the feature set requester, takes over the lines, sends
' the initial state and configuration messages, computes effective languages, skills and profile,
' and ends the session if no user feature was booked. Other members count line errors until the
' agent is switched to an error activity, work out and broadcast the idle state, send recording
' commands to the client, and pass the recording file path to the Nipo channel handler.
' SetNipoChannelHandler must run before HandleMessage can forward anything.
Imports System.Collections.Concurrent
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports System.Threading.Tasks
Imports DevExpress.XtraScheduler
Imports wellevex
Imports wellevex.CoreLib
Imports wellevex.LicensingFramework
Imports wellevex.LicensingFramework.Messages
Imports wellevex.Messaging
Imports wellevex.Messaging.MessageBase
Imports wellevex.Messaging.Mappings.Logging
Imports wellevex.PerformanceIndicators
Imports wellevex.Serializer
Imports wellevex.Tickets
Imports wellevex.Tickets.Messages
Imports wellevex.Net.Listener
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.CCExceptions
Imports wellevex.EMail.Messages
Imports Line = VellaTo.GeneralDefinitions.Line
Imports SkillLanguageTargetsClass.Messages
Imports SNMPAgent
Imports SwyxWareRelated = VellaTo.SwyxWareRelated

Partial Public Class Agent
    Inherits Struct_Agent
    Implements IHandleMessage


    ''' <summary>
    ''' Creates an inbound call conversation for this agent unless the call is a duplicate, an
    ''' internal call or an ACD call; failures are only traced.
    ''' </summary>
    Private Sub TryCreateManualInboundCall(conversationID As String, channelID As String, skill As Struct_Skill, language As Struct_Language, sender As String, recipient As String)
        Try
            Trace.Info("Try to create manual inbound call with ConversationID ", conversationID, ", sender ", sender, ", skill ", skill, ", language ", language)

            ' The call is skipped if this agent already owns a call conversation, if the sender
            ' number belongs to another logged-in agent, or if any ACD reports the sender as its
            ' own caller ID.
            If ConversationAdminTasks.Conversations.Values.Any(Function(Conversation As Conversation) Conversation.IsCall AndAlso DirectCast(Conversation.Agent, Struct_Agent) = Me) OrElse
               AgentAdminTasks.GetLoggedInAgents.Any(Function(Agent As Agent) Agent IsNot Me AndAlso Agent.HasPhoneNumber(sender)) OrElse
               ACDAdminTasks.AllACDs.Values.Any(Function(x) x.IsCallerIDEqual(sender)) Then
                Exit Sub
            End If

            CreateManualPhoneCall(ConversationType.InboundCall, conversationID, channelID, skill, language, sender, recipient)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts line errors; only the fourth error (counter 4 &gt; 3) resets the counter to 0 and
    ''' starts the error activity, so errors one to three only increase the count.
    ''' </summary>
    Public Sub OnError(errorType As AgentErrorType)
        Try
            LineErrorCounter += 1
            If LineErrorCounter > 3 Then
                LineErrorCounter = 0
                ' GetActivityOnError is called again for the trace, which builds a second,
                ' separate activity object; only its ErrorType is read.
                StartActivity(GetActivityOnError(errorType), Nothing, ServerTime.Now)
                Trace.Info("Agent cannot receive conversations; error type is ", GetActivityOnError(errorType).ErrorType)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a synthetic activity with ID -2 whose Description is the agent name; an exception is
    ''' traced and Nothing is returned.
    ''' </summary>
    Private Function GetActivityOnError(errorType As AgentErrorType) As Struct_Activity
        Try
            Dim activity As Struct_Activity
            activity = New Struct_Activity With {.Description = Name, .ID = -2}
            ' SkipInEscalation is copied from the special activity with the same ID (-2, AgentError).
            activity.SkipInEscalation = ServerDataAdminTasks.MCCServerData.SpecialActivitiesHandling.Keys.Where(Function(k) k.ID = activity.ID).FirstOrDefault.SkipInEscalation

            ' An error type other than the two handled here leaves Name and ErrorType at their
            ' defaults.
            Select Case errorType
                Case AgentErrorType.WrongExtension
                    activity.Name = "Wrong Extension"
                    activity.ErrorType = AgentErrorType.WrongExtension
                Case AgentErrorType.Unspecific
                    activity.Name = "Error"
                    activity.ErrorType = AgentErrorType.Unspecific
            End Select

            Return activity
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Asks the agent client to start recording the conversation with this GUID; the client chooses
    ''' the file name.
    ''' </summary>
    Public Sub StartRecording(guid As String)
        Try
            Trace.Info("Start recording for conversation ", guid)
            SendMessage(New MSG_Agent_StartCallRecording() With {
                .GUID = guid
            })
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the other overload, but the client is also given the file name to record to.
    ''' </summary>
    Public Sub StartRecording(guid As String, fileName As String)
        Try
            Trace.Info("Start recording for conversation ", guid, ", FileName ", fileName)
            SendMessage(New MSG_Agent_StartCallRecording() With {
                .GUID = guid,
                .FileName = fileName
            })
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the agent client to stop recording the conversation with this GUID.
    ''' </summary>
    Public Sub StopRecording(guid As String)
        Try
            Trace.Info("Stop recording for conversation ", guid)
            SendMessage(New MSG_Agent_StopCallRecording() With {
                .GUID = guid
            })
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exceptions are suppressed because an exception thrown on the finalizer thread would end the
    ''' process.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            StopTimers()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' When the booked licence features change, the languages, skills and profile are recalculated
    ''' and the whole agent is sent to its client again.
    ''' </summary>
    Private Sub FeatureSetRequester_BookedFeatureSetChanged(sender As Object, e As BookedFeatureSetChangedEventArgs) Handles AgentFeatureSetRequester.BookedFeatureSetChanged
        Try
            'earlier order matters: Calculate effective languages and skills before calculating effective profile
            AgentAdminTasks.UpdateEffectiveLanguages(Me, AgentAdminTasks.CalculateEffectiveLanguages(Me))
            AgentAdminTasks.UpdateEffectiveSkills(Me, AgentAdminTasks.CalculateEffectiveSkills(Me))
            ' Reporting licences are booked against the profile that was in effect before this
            ' change, because the new profile is only calculated on the next line.
            bookReportingLicenses(EffectiveAgentProfile)
            EffectiveAgentProfile = AgentAdminTasks.CalculateEffectiveProfile(Me)

            Dim msg As New MSG_Agent()
            msg.Agent = Me
            SendMessage(msg)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' The logon time is taken once so that line states, the Logon action and the wrapup or
    ''' activity stop all share the same timestamp.
    ''' </summary>
    Public Sub Logon(agentLines As KeyedCollection(Of Line), version As wellevex.Versioning.VersionNumber, pbxServer As String)
        Dim logonTime As DateTime = ServerTime.Now

        HasManualEffectiveLanguages = False
        HasManualEffectiveSkills = False

        Try
            Trace.Info("Register with AgentID ", ID, ", PBXServer ", pbxServer, ", ClientVersion ", version)

            Dim dmode As DTMFMode = 0
            Dim loggedOnPbxServer As String = String.Empty
            For Each clusterMember In ServerDataAdminTasks.MCCServerData.PBXClusterMembers
                ' Each cluster member owns a block of 10^18 IDs starting at its Offset, e.g.
                ' Offset 2000000000000000000 covers ID 2000000000000000005; the first match wins,
                ' and with no match the DTMF mode stays 0 and LoggedOnPBX stays empty.
                If clusterMember.Offset <= ID AndAlso ID < clusterMember.Offset + 1000000000000000000 Then
                    'the idea is that a cluster of highavailablity have to have 1 in ServerData -> SipGateways -> SIP1, -> SIP2 so that the cluster member is indifferent,
                    'but on cti level the DTMF mode for each cluster MEMBER is based on the specific cluster member
                    loggedOnPbxServer = pbxServer
                    dmode = clusterMember.DTMFMode
                    PBXClusterMember = clusterMember
                    Exit For
                End If
            Next

            ' The whole session setup runs under the shared agents lock, so other code that takes
            ' the same lock never sees a half-initialised agent.
            SyncLock AgentAdminTasks.AgentsLock
                ' The requester must exist before BookedFeatures is checked further down.
                AgentFeatureSetRequester = New FeatureSetRequester(UserType.Agent, Key, Name, MCCLicensingModule.Licensing)
                Response_TraceSettings()
                dtmfMode = dmode
                Me.Version = version
                LoggedOnPBX = loggedOnPbxServer
                UpdateTraceHead()
                LoadProfiles()

                Trace.Info("REGISTER: ", Name, ". LoggedinAgents ", AgentAdminTasks.GetLoggedInAgentCount)

                LoginDeviceIPAddress = TCPConnection.RemoteEndPoint

                Lines = agentLines
                For Each l In Lines.Values
                    ' The current line state is stamped again with the logon time, so state
                    ' durations start at logon.
                    l.SetState(l.Linestate, logonTime)
                Next
                Trace.Verbose("Number of lines: ", Lines.Count)

                WriteEffectiveValuesToTracefile()
                ' Open action records from an earlier session are closed before the new Logon
                ' action is written.
                AgentActionsWriter.AddMissingStopTimes(Me)
                LoginTime = logonTime
                Login = True

                CheckAndSetIdleState()
                GlobalElements.ActionWriter.WriteAgentAction(New AgentAction(Me, AgentActionType.Logon, ActionActivator.ByAgent, LoginTime, LoginTime))
                Response_Agent_Logon_All()

                ' The initial state is logon wrapup if it is configured, otherwise the configured
                ' logon activity, otherwise plain available with no wrapup.
                If GlobalElements.LogonWrapupState Then
                    Me.Wrapup(ActionActivator.ByAgent) = GlobalElements.LogonWrapupState
                    StopActivity(ActionActivator.ByAgent, logonTime)
                ElseIf GlobalElements.LogonToActivity IsNot Nothing Then
                    StartActivity(GlobalElements.LogonToActivity(), ActionActivator.ByAgent, ServerTime.Now)
                Else
                    Me.Wrapup(ActionActivator.ByAgent) = False
                    StopActivity(ActionActivator.ByAgent, logonTime)
                End If

                Response_ServerData()

                If BlendingSchemeID > 0 Then
                    Me.BlendingScheme = BlendingSchemeAdminTasks.Blendings(BlendingSchemeID)
                Else
                    Me.BlendingScheme = Nothing
                End If

                ' The agent is sent once here and again after the effective profile has been
                ' calculated.
                Response_Agent_All()
                SendMessage(New MSG_Agent_MaxMailFaxSize With {.MaxSize = ServerDataAdminTasks.MCCServerData.MaxMailSize})
                'earlier order matters: Calculate effective languages and skills before calculating effective profile
                AgentAdminTasks.UpdateEffectiveLanguages(Me, AgentAdminTasks.CalculateEffectiveLanguages(Me))
                AgentAdminTasks.UpdateEffectiveSkills(Me, AgentAdminTasks.CalculateEffectiveSkills(Me))

                EffectiveAgentProfile = AgentAdminTasks.CalculateEffectiveProfile(Me)
                Response_Agent_All() 'Do the response AFTER calculating the EAP. 

                Dim msgMaxSize As New MSG_Agent_MaxMailFaxSize With {.MaxSize = ServerDataAdminTasks.MCCServerData.MaxMailSize}
                SendMessage(msgMaxSize)
                ' With no booked user feature the agent is unregistered; Exit Sub releases the
                ' lock, and realtime statistics are never sent.
                If AgentFeatureSetRequester.BookedFeatures.Count = 0 Then
                    Trace.Info("No USER license available")
                    Response_Agent_Unregister(Me, UnregisterReason.NoLicenseAvailable, ActionActivator.ByServer)
                    Exit Sub 'no feature available, no-one can access this user, exit
                End If

                AddAgentToConversations()
                Dim Msg As New MSG_Agent_SkillLanguageTargets
                Msg.SkillLanguageTargets = GlobalElements.SkillLanguageTargets
                SendMessage(Msg)
                Response_Activities()
                SendAdministrators()
                Response_Script()
                Response_RejectOutboundCallOnPreviewTimeout()
                Response_Agent_ControlLayouts()

                Response_Licensing()

                'DONE ONLY once when agent logs in
                If Not HasAnySkillQualification(Integer.MaxValue) OrElse Not HasAnyLanguageQualification(Integer.MaxValue) Then
                    'The CFT will be empty, if the agent has been deleted from campaign. SR 4.00.011
                    'no skill qualifications and client allows no lang qualification, automatically log off user
                    If ServerDataAdminTasks.MCCServerData.UseForceAgentLogoutAtNoActivity Then Response_Agent_Logoff_All(UnregisterReason.NoActivityPossible, ActionActivator.ByServer)
                End If
            End SyncLock

            'response sent without SyncLock
            If EffectiveAgentProfile.IsSupervisor Then
                ' Supervisors get the realtime statistics over the connection without an agent
                ' filter, while other agents get them for themselves only.
                GlobalMessageHandlers.SendRealtimeStatistics(TCPConnection)
            Else
                GlobalMessageHandlers.SendRealtimeStatistics({Me}, TCPConnection)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the licensing data and the server version to the client; errors go to the admin trace,
    ''' not the agent trace.
    ''' </summary>
    Private Sub Response_Licensing()
        Try
            Dim mSG_LICENSING = New MSG_Licensing()
            mSG_LICENSING.Licensing = MCCLicensingModule.Licensing
            mSG_LICENSING.Version = New wellevex.Versioning.VersionNumber(ServerDataAdminTasks.MCCServerData.Version)

            SendMessage(mSG_LICENSING)
        Catch ex As Exception
            GlobalElements.AdminTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' The agent becomes idle only if it is not in wrapup, has no activity, its WrapupUntil has
    ''' passed and it is available for at least one channel type.
    ''' </summary>
    Public Sub CheckAndSetIdleState()
        Try
            Dim idleStateTime As DateTime = ServerTime.Now

            If Not Me.Wrapup(ActionActivator.ByAgent) AndAlso Not Activity AndAlso WrapupUntil < ServerTime.Now AndAlso IsAvailableForAtLeastOneChannelType() Then
                Trace.Info("Agent becomes idle and can receive contacts")
                SetIdle(True, idleStateTime)
            ElseIf Idle Then
                ' Leaving idle writes an Idle action from IdleStartTime to now before the flag is
                ' cleared.
                GlobalElements.ActionWriter.WriteAgentAction(New AgentAction(Me, AgentActionType.Idle, ActionActivator.ByAgent, IdleStartTime, idleStateTime))
                Trace.Info("Agent becomes busy and can not receive contacts")
                SetIdle(False, idleStateTime)
            End If

            ' The idle state is broadcast to all on every call, even when nothing changed.
            Dim msg As New MSG_Agent_Idle With {.AgentID = ID, .ChangeTime = idleStateTime, .IdleState = Idle}
            SendMessagesToAll.SendAll(msg)

        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' The handler stored here is what HandleMessage uses to forward recording paths.
    ''' </summary>
    Public Sub SetNipoChannelHandler(nipoChannelHandler As NipoChannelHandler)
        Trace.Info("Set NipoChannelHandler ", nipoChannelHandler)
        _nipoChannelHandler = nipoChannelHandler
    End Sub

    ''' <summary>
    ''' This handler and the three below all pass the new line to _ChangeLineState.
    ''' </summary>
    Private Sub Agent_LineChangedState(NewLine As Line)
        _ChangeLineState(NewLine)
    End Sub
    Private Sub Agent_LineChangedProductivity(NewLine As Line)
        _ChangeLineState(NewLine)
    End Sub

    Private Sub Agent_LineStateChanged(NewLine As Line)
        _ChangeLineState(NewLine)
    End Sub

    Private Sub Agent_LineProductivityChanged(NewLine As Line)
        _ChangeLineState(NewLine)
    End Sub

    ''' <summary>
    ''' True only for a conversation in Recording state whose agent is this same object (reference
    ''' comparison).
    ''' </summary>
    Private Function Agent_ConversationRecordingChannel(Conversation As InboundConversation) As Boolean
        Return Conversation.State = ConversationState.Recording AndAlso Conversation.Agent Is Me
    End Function

    Private Sub Agent_ConversationEnded(Conversation As Conversation)
        Try
            ' The best agent qualification is recalculated only for conversations with delayed
            ' escalation that list this agent's ID as a key among their responsible agents.
            If Conversation.HasDelayedEscalation AndAlso Conversation.ResponsibleAgents.ContainsKey(ID.ToString) Then
                Conversation.UpdateBestAgentQualification()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the recording file path only when a Nipo handler is set and a Nipo conversation
    ''' with this GUID exists.
    ''' </summary>
    Public Async Function HandleMessage(message As MSG_Conversation_RecordingStarted) As Task
        Try
            If _nipoChannelHandler IsNot Nothing AndAlso NipoConversationWithGUIDExists(message.GUID) Then
                ' The path is joined with a backslash, e.g. RecordingPath "D:\rec" and FileName
                ' "a.wav" give "D:\rec\a.wav".
                Dim fullyQualifiedRecordFilePath As String = $"{message.RecordingPath}\{message.FileName}"
                Await _nipoChannelHandler.SendAgentRecordFilePathMessageAsync(Me, fullyQualifiedRecordFilePath)
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Function

End Class
