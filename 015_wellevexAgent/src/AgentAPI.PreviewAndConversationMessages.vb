' Handles the agent's side of conversation dispatch, preview dialing and agent state messages from
' the server. Incoming HandleMessage overloads mostly let the base class apply the change first,
' then raise an agent-specific event only when the message concerns this agent's ID. A dispatched
' conversation flows from HandleMessage(MSG_Agent_Conversation) into OnContactDispatched, which
' either arms the one-shot PreviewTimer or dials at once. When the timer elapses, the pending
' preview call is dialed or rejected depending on RejectOutboundCallOnPreviewTimeout. Requests
' such as reject, logoff and extend handling time are sent to the server through SendMessage.
Option Compare Binary
Option Strict On
Option Explicit On

Imports System.Linq
Imports System.Net.Mail
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.EMail
Imports wellevex.EMail.Messages
Imports wellevex.Localization
Imports wellevex.Messaging
Imports wellevex.PhoneManager
Imports wellevex.Tickets
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.ArchiveMessaging
Imports VellaTo.Archiving.ClientQueryBase
Imports VellaTo.ClientMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.CustomerRecording.Messaging
Imports VellaTo.CustomerRelated.Messaging
Imports VellaTo.CustomField
Imports VellaTo.CustomField.Messaging
Imports VellaTo.CustomFieldSets
Imports VellaTo.CustomFieldSets.Messaging
Imports VellaTo.DialerResultCodes
Imports VellaTo.DialerResultCodes.Messaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports System.Timers
Imports wellevex.DataFlow
Imports wellevex.DataFlow.Extensions
Imports wellevex.DispatcherClient
Imports VellaTo.MeetingRoom.Client
Imports VellaTo.MeetingRoom.Messaging
Imports VellaTo.TelephonyRelated
Imports VellaTo.TelephonyRelated.Messaging
Imports wellevex.Messaging.Mappings
Imports wellevex.Messaging.Serializer

Partial Public Class AgentAPI
    Inherits Client.ClientAPI

    ''' <summary>
    ''' Announces a recording for every phone line currently recording, so it can send several
    ''' messages or none.
    ''' </summary>
    Private Sub SendRecordingStartedMessage()
        For Each currentLine In PhoneManager.PhoneLines.Values.Where(Function(line) line.IsRecording)
            SendRecordingStartedMessage(currentLine)
        Next currentLine
    End Sub

    Private Sub SendRecordingStartedMessage(
            currentLine As BasePhoneManagerLine)
        ' The recording folder comes from server settings, while the file name is per line.
        Trace.Info("SendRecordingStartedMessage RecordingFileLocation: ", ServerSettings.RecordingFileLocation, " FileName: ", currentLine.RecordingFileName)

        ' The line's ConversationGuid ties the recording to its conversation on the server side.
        SendMessage( New MSG_Conversation_RecordingStarted With {
                         .AgentID = Agent.ID,
                         .GUID = currentLine.ConversationGuid,
                         .FileName = currentLine.RecordingFileName,
                         .RecordingPath = ServerSettings.RecordingFileLocation
                         })
    End Sub

    ''' <summary>
    ''' Keeps phone calls owned by this agent that are Connected or in Preview. The agent must be
    ''' the same instance as Agent and also match this API's ID. Where returns a deferred query, so
    ''' each enumeration re-reads Conversations.
    ''' </summary>
    Private Function GetAgentActiveConversations() As IEnumerable(Of Struct_Conversation)
        Return Conversations.Values.Where(
                            Function(conversation As Struct_Conversation) _
                            conversation.Agent IsNot Nothing AndAlso conversation.Agent Is Agent _
                            AndAlso conversation.Agent.ID = ID AndAlso
                            conversation.ChannelType = ChannelType.PhoneCall AndAlso
                            (conversation.State = ConversationState.Connected Or
                            conversation.State = ConversationState.Preview)
                        )
    End Function

#Region "#### Preview Timer Handling..."

    ''' <summary>
    ''' One-shot timer that gives the agent time to look at a preview call before it is dialed or
    ''' rejected automatically.
    ''' </summary>
    Private WithEvents PreviewTimer As Timer

    Private Sub PreviewTimer_Elapsed(sender As Object, e As ElapsedEventArgs) _
        Handles PreviewTimer.Elapsed

        ' This runs on a timer thread, so exceptions are logged here instead of being left
        ' unhandled.
        Try
            Trace.Info("PreviewTimer elapsed.")

            ' The same timeout leads to opposite outcomes: with the flag set the call is rejected
            ' with PreviewTimeout, otherwise it is dialed.
            If RejectOutboundCallOnPreviewTimeout Then
                RejectPreviewCall()
            Else 
                DialPreviewCall()
            End If
        Catch ex As Exception

            Trace.Error(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Returns the first conversation assigned to this agent that is a preview-dialable call, or
    ''' Nothing when there is none.
    ''' </summary>
    Public ReadOnly Property PreviewConversation() As Struct_Conversation
        Get
            Try
                Return Conversations.Values.Where(
                        Function(conversationEntry As Struct_Conversation)
                            ' An exception while checking one entry is logged and that entry
                            ' counts as no match, so the scan goes on with the rest.
                            Try
                                Return conversationEntry.Agent = Agent AndAlso
                                       conversationEntry.IsPreviewDialableCall
                            Catch ex As Exception
                                Trace.Error(ex)
                            End Try
                            Return False
                        End Function).FirstOrDefault

            Catch ex As Exception
                Trace.Error(ex)
            End Try

            ' Also reached when the whole query fails, so callers must handle Nothing.
            Return Nothing
        End Get
    End Property

    Public Sub DialPreviewCall()
        Try
            Dim conversation = PreviewConversation
            ' Shares its guard with RejectPreviewCall: nothing happens when no preview
            ' conversation exists, it is no longer dialable, or its VIPClass ID is -100. This
            ' keeps a late timer tick from acting on a call the agent already handled.
            If conversation Is Nothing OrElse Not conversation.InPreviewDialableState OrElse
                (conversation.VIPClass IsNot Nothing AndAlso conversation.VIPClass.ID = -100) Then Return

            DialPreviewConversation(conversation)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub RejectPreviewCall()
        Try
            Dim conversation = PreviewConversation
            If conversation Is Nothing OrElse Not conversation.InPreviewDialableState OrElse
                (conversation.VIPClass IsNot Nothing AndAlso conversation.VIPClass.ID = -100) Then Return

            ' The reject time comes from ServerTime, so it is given in the server's clock and not
            ' the local one.
            Dim message = New MSG_Agent_RejectConversation() With {
                .GUID = conversation.GUID,
                .RejectReason = RejectReason.PreviewTimeout,
                .RejectTime = ServerTime.Now
            }

            SendMessage(message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only calls that are preview-dialable and were never connected can start a preview countdown.
    ''' Anything else leaves the timer untouched.
    ''' </summary>
    Private Sub OnContactDispatched(previewConversation As Struct_Conversation)
        If previewConversation Is Nothing OrElse Not previewConversation.IsCall OrElse
            Not previewConversation.IsPreviewDialableCall OrElse
            previewConversation.WasConnected Then Return

        ' ACD settings take precedence over a campaign. An ACD conversation that is neither
        ' Callback nor WebCallback starts no timer and is not dialed here.
        If previewConversation.ACD IsNot Nothing Then
            Select Case previewConversation.ConversationType
                Case ConversationType.Callback
                    executePreviewDial(previewConversation.ACD.CallBack_PreviewTimeSpan.TotalMilliseconds, previewConversation)
                Case ConversationType.WebCallback
                    executePreviewDial(previewConversation.ACD.WebCallBack_PreviewTimeSpan.TotalMilliseconds, previewConversation)
            End Select
        ElseIf previewConversation.Campaign IsNot Nothing AndAlso previewConversation.ConversationType = ConversationType.PreviewDialer Then
            ' The campaign value is multiplied by 1000 because the timer interval is in
            ' milliseconds, so 20 becomes 20000 ms.
            executePreviewDial(previewConversation.Campaign.MaxTransferTimeToAgent * 1000, previewConversation)
        End If
    End Sub

    ''' <summary>
    ''' The interval is in milliseconds, e.g. a 15-second callback preview span gives 15000.
    ''' </summary>
    Private Sub executePreviewDial(timeInterval As Double, previewConversation As Struct_Conversation)

        Try
            ' Zero or a negative interval means no preview wait, so the call is dialed right away.
            If timeInterval > 0 Then
                PreviewTimer.Interval = timeInterval
                ' AutoReset False makes the timer fire once per dispatch. Starting it again resets
                ' the countdown to the new interval.
                PreviewTimer.AutoReset = False
                Trace.Info("OnContactDispatched - ", previewConversation.ConversationType, " PreviewTimer started with interval:  ", PreviewTimer.Interval, "[ms].")
                PreviewTimer.Start()
            Else
                DialPreviewCall()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region


    Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_Invoke_ClassifierSelection)
        ' A classifier request for an unknown conversation is ignored.
        Dim convers = Conversations.TryGetValue(Message.ConversationID)

        If convers Is Nothing Then
            Return
        End If

        RaiseEvent InvokeClassifier(Me, New InvokeClassifierSelectorEventArgs() With {.Conversation = convers})
    End Sub

    Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_Conversation)
        ' Only conversations already in the local collection are updated. Others are ignored.
        Dim currentConversation = Conversations.TryGetValue(Message.Conversation.ID)

        If currentConversation IsNot Nothing Then
            'Copy needed fields:
            currentConversation.WasConnected = Message.Conversation.WasConnected

            ' The list is rebuilt each time. Previous agent IDs that are not in the local Agents
            ' collection are dropped without notice.
            currentConversation.PreviousConnectedAgents.Clear()
            If Message.PreviousAgentIDs IsNot Nothing Then
                For Each StoredID As Struct_Agent In (From A In Agents.Values
                                      Where (Message.PreviousAgentIDs.Contains(A.ID)))
                    currentConversation.PreviousConnectedAgents.Add(StoredID)
                Next
            End If

            'Now work on specific actions for conversation types:
            Select Case currentConversation.ConversationType
                Case ConversationType.InboundCall,
                     ConversationType.PreviewDialer,
                     ConversationType.Callback,
                     ConversationType.WebCallback,
                     ConversationType.InboundEMail,
                     ConversationType.InboundFax,
                     ConversationType.WebChat,
                     ConversationType.SMS
                    ' Conversations of these types are dispatched only when assigned to this
                    ' agent, and bound to the agent's channel when the server names one.
                    If currentConversation.Agent = Agent Then
                        Try
                            ' The channel is bound before dispatch handling so that event handlers
                            ' already see the conversation on the agent's channel.
                            If Message.ChannelID IsNot Nothing AndAlso Agent.Channels.ContainsKey(Message.ChannelID) Then CType(Agent.Channels(Message.ChannelID), ClientChannel).Conversation = currentConversation
                            OnContactDispatched(currentConversation)
                            RaiseEvent my_AgentConversationDispatched(Me, New ConversationEventArgs() With {.Conversation = currentConversation})
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End If

                Case Else
                    Try
                        ' For the other types, dispatch runs regardless of which agent owns the
                        ' conversation, and the channel is bound only after the event is raised.
                        OnContactDispatched(currentConversation)
                        RaiseEvent my_AgentConversationDispatched(Me, New ConversationEventArgs() With {.Conversation = currentConversation})
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try

                    If Message.ChannelID IsNot Nothing Then
                        If Agent.Channels.ContainsKey(Message.ChannelID) = True Then
                            Dim currentChannel As ClientChannel = CType(Agent.Channels(Message.ChannelID), ClientChannel)
                            'first thing, always assign conversations to channel of an agent:!
                            currentChannel.Conversation = currentConversation

                            ' A conversation quick-picked by this agent puts the channel into
                            ' Preview state, the same object comparison used when matching agents.
                            If currentConversation.QuickPickedBy Is Agent Then
                                currentChannel.RequestChannelStateChange(ChannelState.Preview)
                            End If
                        End If
                    End If
            End Select

            ' Visibility is recomputed after every update, whichever branch ran, since ownership
            ' and previous agents may have changed.
            currentConversation.MatchesLocalVisibilityFilter = ShowConversation(currentConversation)
        End If
    End Sub

    ''' <summary>
    ''' Sends the reject keyed by the conversation's ID. The trace line runs only if sending did not
    ''' throw.
    ''' </summary>
    Public Sub MSG_RejectConversation(ByVal conversation As Struct_Conversation, ByVal reason As RejectReason)
        Try
            Dim Message As New MSG_Agent_RejectConversation() With {
                    .GUID = conversation.ID,
                    .RejectReason = reason,
                    .RejectTime = ServerTime.Now
                }

            SendMessage(Message)
            Trace.Verbose("REQUEST: Reject Conversation '", Message.GUID, "' with reason ", reason, " of Type ", conversation.ConversationType)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Request_UnregisterAgent()
        ' Default logoff uses the Normal reason.
        Request_UnregisterAgent(UnregisterReason.Normal)
    End Sub

    ''' <summary>
    ''' Marked as started by the agent itself. The server is told the reason given by the caller.
    ''' </summary>
    Public Sub Request_UnregisterAgent(ByVal Reason As UnregisterReason)
        Try
            SendMessage(
                New MSG_Agent_Logoff() With {
                        .Activator = ActionActivator.ByAgent,
                        .AgentID = ID,
                        .Reason = Reason
                    }
            )
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' This and the similar handlers below let the base class apply the state first, then raise the
    ''' event only for this agent. Handler exceptions are logged so the message loop keeps running.
    ''' </summary>
    Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_MicrophoneState)
        MyBase.HandleMessage(Message)
        If Message.AgentID = ID Then
            Try
                RaiseEvent my_AgentMicrophoneMutChanged(Me, New AgentMicrophoneMuteChangeEventArgs() With {.Agent = Agent, .Muted = Message.Muted})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If
    End Sub

    Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_CTIState)
        MyBase.HandleMessage(Message)
        If Message.AgentID = ID Then
            Try
                RaiseEvent my_AgentCTIStateChanged(Me, New AgentCTIStateEventArgs() With {.Agent = Agent, .CTIState = Message.CTIState})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If
    End Sub

    Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_OutgoingNumberSuppressState)
        MyBase.HandleMessage(Message)
        If Message.AgentID = ID Then
            ' Unlike its neighbours, this event is raised outside a Try block, so a handler
            ' exception reaches the caller.
            RaiseEvent my_AgentOutgoingNumberSuppressStateChanged(Me,
                                                                New AgentOutgoingNumberSuppressStateEventArgs() With {
                                                                    .Agent = Agent,
                                                                    .OutgoingNumberSuppressState = Message.OutgoingNumberSuppressState
                                                                })
        End If
    End Sub


    ''' <summary>
    ''' Hooks on only the first phone line linked to the conversation. Conversations that are not
    ''' calls, or that have no line, are left alone.
    ''' </summary>
    Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_HookOnConversation)
        Try
            Dim convers = Conversations.TryGetValue(Message.GUID)
            If convers IsNot Nothing Then
                If convers.IsCall = True Then
                    Dim line = PhoneManager.PhoneLines.Values.Where(Function(ln As BasePhoneManagerLine) ln.ConversationGuid = convers.GUID).FirstOrDefault
                    If line IsNot Nothing Then
                        PhoneManager.HookOnLine(line.ID)
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_PBXLoginMode)
        MyBase.HandleMessage(Message)
        If Message.AgentID = ID Then
            Try
                RaiseEvent my_AgentPBXLoginModeChanged(Me, New AgentPBXLoginModeChangeEventArgs() With {.Agent = Agent, .PBXLoginMode = Message.PBXLoginMode})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The extension is the gap between the maximum and warning handling times. For email with a
    ''' 10-minute maximum and an 8-minute warning this gives 120 seconds. The phone call and
    ''' campaign values are subtracted as plain integers. With neither ACD nor campaign, 30 is used.
    ''' An ACD conversation on any other channel type, or an unknown conversation ID, sends nothing.
    ''' </summary>
    Public Sub Request_ExtendHandlingTime(ByVal ConversationID As String)
        Dim convers = Conversations.TryGetValue(ConversationID)
        If convers IsNot Nothing Then
            If convers.ACD IsNot Nothing Then
                Select Case convers.ChannelType
                    Case ChannelType.PhoneCall
                        Request_ExtendHandlingTime(ConversationID, convers.ACD.PhoneCallMaxHandlingTime - convers.ACD.PhoneCallWarnHandlingTime)
                    Case ChannelType.EMail
                        Request_ExtendHandlingTime(ConversationID, CInt((convers.ACD.EMail_MaxHandlingTime - convers.ACD.EMail_WarnHandlingTime).TotalSeconds))
                    Case ChannelType.Fax
                        Request_ExtendHandlingTime(ConversationID, CInt((convers.ACD.Fax_MaxHandlingTime - convers.ACD.Fax_WarnHandlingTime).TotalSeconds))
                    Case ChannelType.WEBCHAT
                        Request_ExtendHandlingTime(ConversationID, CInt((convers.ACD.WebChat_MaxHandlingTime - convers.ACD.WebChat_WarnHandlingTime).TotalSeconds))
                End Select

            ElseIf convers.Campaign IsNot Nothing Then
                Request_ExtendHandlingTime(ConversationID, convers.Campaign.MaxConversationTime - convers.Campaign.WarnConversationTime)
            Else
                Request_ExtendHandlingTime(ConversationID, 30)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The event carries Agent.LoggedOnPBX, read after the base handler has processed the change.
    ''' </summary>
    Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_LogonPBX_Changed)
        MyBase.HandleMessage(Message)
        If Message.AgentID = ID Then
            Try
                RaiseEvent my_AgentPBXChanged(Me, New AgentPBXEventArgs() With {.Agent = Agent, .PBX = Agent.LoggedOnPBX})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends the extension exactly as given, with no check on its sign or size.
    ''' </summary>
    Public Sub Request_ExtendHandlingTime(ByVal ConversationID As String, ByVal ExtendedTime As Integer)
        Try
            Dim Message As New MSG_Agent_ExtendConversationTime() With {
                    .GUID = ConversationID,
                    .ExtendBy = ExtendedTime
                }

            SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For this agent, the channel entry is created or replaced with a ClientChannel bound to this
    ''' API. Channels of other agents are handled by the base class.
    ''' </summary>
    Public Overrides Sub HandleMessage(ByVal Message As MSG_Agent_AddChannel)
        If Message.AgentID = ID Then
            Agents.Update(CStr(Message.AgentID),
                          Sub(A As DisplayAgent)
                              A.Channels(Message.ChannelID) = New ClientChannel(Me, Message.ChannelType, Message.ChannelID)
                          End Sub)
        Else
            MyBase.HandleMessage(Message)
        End If
    End Sub

    ''' <summary>
    ''' Start time and idle state are taken from the message, so the event reflects the server's
    ''' change time.
    ''' </summary>
    Public Overloads Sub HandleMessage(ByVal Message As MSG_Agent_Idle)
        MyBase.HandleMessage(Message)
        If Message.AgentID = ID Then
            Try
                RaiseEvent my_AgentIdleChanged(Me, New IdleEventArgs() With {.Agent = Agent, .StartTime = Message.ChangeTime, .State = Message.IdleState})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If
    End Sub

End Class
