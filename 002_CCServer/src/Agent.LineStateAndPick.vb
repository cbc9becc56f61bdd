' Tracks the states of an agent's phone lines and lets the agent claim an inbound conversation
' through a quick pick. Line updates go through _ChangeLineState. It filters them by login state,
' unchanged state, second-device lines and Nipo end signals, creates or removes AgentLine entries,
' applies the state and broadcasts MSG_Agent_LineState to all clients. StateChanging is held True
' for the whole update, and the idle check and inbound distribution then run. QuickPick records
' MCCPickTargetName on the agent, and ApplyMCCPick later copies it into a caller's unset pick
' mode.
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports VellaTo.SwyxWareRelated
Imports wellevex.Messaging
Imports System.Threading
Imports VellaTo.AgentMessaging
Imports VellaTo
Imports GlobalElements
Imports wellevex
Imports wellevex.Serializer
Imports wellevex.DataFlow
Imports wellevex.Tickets.Messages

Partial Public Class Agent
    Inherits Struct_Agent
    Implements IHandleMessage

    Private Sub _ChangeLineState(ByVal NewLine As Line)
        Dim AL As AgentLine = Nothing
        Try
            ' The outer Finally clears this flag on every path, including early exits and
            ' exceptions.
            StateChanging = True

            ' Leaving here still runs the outer Finally, so the idle check and distribution also
            ' run for a rejected update.
            If (NewLine Is Nothing) OrElse (Lines Is Nothing) OrElse (Not Login) Then
                '< Nobody logged onto this agent: no linechanges allowed.
                Exit Try
            End If

            NewLine = NewLine.Clone
            ' The clone is restamped with server time, so the ChangeTime broadcast below comes
            ' from this server's clock.
            NewLine.SetState(NewLine.Linestate, ServerTime.Now)

            Try
                ' The error counter is reset for every update that passes the login check, before
                ' any of the filters below.
                LineErrorCounter = 0

                AL = TryGetAgentLine(NewLine.ID)

                If AL Is Nothing Then
                    ' An unknown line is created only for a state whose numeric value is not 0;
                    ' any other state adds it.
                    If CType(NewLine.Linestate, Integer) = 0 Then
                        '> New line is inactive. Do NOT add line
                        Trace.Info("New line ", NewLine, " is inactive. Don't add line.")
                    Else
                        '< New Line is active or dialing. So add line
                        AddLine(NewLine.ID)
                        AL = TryGetAgentLine(NewLine.ID)
                    End If
                End If

                ' An unknown line with a zero-valued state ends here, without a broadcast and
                ' without touching Lines.
                If AL Is Nothing Then
                    '< Don't add line in inbound get complete case
                    Trace.Info("ChangingLine: -")
                    Exit Try
                End If

                ' Repeated identical states are dropped, so clients never receive duplicate
                ' messages.
                If (AL.Linestate = NewLine.Linestate) Then
                    '> No line change
                    Exit Try
                End If

                ' Disabled and Terminated always pass. Other states on a Memo line are blocked
                ' only while a Connected conversation exists.
                If (AL.Linestate = ChannelState.ChannelState_Memo) AndAlso (NewLine.Linestate <> ChannelState.Disabled) AndAlso (NewLine.Linestate <> ChannelState.Terminated) Then
                    '> 2nd phone is active.
                    If ConversationAdminTasks.GetConversations(Me, ConversationState.Connected).FirstOrDefault IsNot Nothing Then
                        Trace.Info("Line ", AL, " active on second device. No linestate changes allowed.")
                        Exit Try
                    Else
                        Trace.Info("Line ", AL, " active on second device but without conversation. Linestate changes allowed.")
                    End If
                End If

                ' A Dialing-to-Active jump becomes Dialing to Alerting to Active, with one
                ' broadcast for each step.
                If (AL.Linestate = ChannelState.Dialing) AndAlso (NewLine.Linestate = ChannelState.Active) Then
                    '> Preview
                    Trace.Info("Line changed from Dialing to Active. Add ChannelState Alerting.")

                    AgentTraceLines("Pre - AlertingLine")
                    Dim alertingLine As Line = NewLine.Clone
                    alertingLine.SetState(ChannelState.Alerting, ServerTime.Now)
                    alertingLine.DisconnectReason = DisconnectReason.Normal
                    AL.ChangeState(alertingLine)
                    AgentTraceLines("Post - AlertingLine")
                    SendMessagesToAll.SendAll(New MSG_Agent_LineState() With {.AgentID = Me.ID, .Line = alertingLine, .ChangeTime = alertingLine.LineStateChangeTime})
                End If

                If AL.IsNipoLine Then
                    'Ein Nipo Konto hat keinen endzustand, deswegen reagieren wir hier selber.
                    Trace.Info("Nipo line ", AL, " state change to ", NewLine.Linestate)
                    Select Case NewLine.Linestate

                        Case ChannelState.Inactive
                            'Ist steht an, den Agent freizugeben, wenn der Changer(outbound) seine arbeit beendet hat.
                            'der ruft alle leitungen auf linestate.NULL, also auch die des Agenten und setzt auch die Information DurationTime!

                            Dim conversation As Conversation = ConversationAdminTasks.GetConversations(Me).FirstOrDefault(Function(c) c IsNot Nothing AndAlso c.Campaign IsNot Nothing AndAlso c.Campaign.ConversationType = ConversationType.PredictiveDialer)
                            ' Because And does not short-circuit, the counter is incremented on
                            ' every Inactive signal. For example, a first signal with no
                            ' predictive conversation takes it from 0 to 1, and 1 < 2 holds the
                            ' line. A second signal takes it to 2 and is applied.
                            If conversation Is Nothing And Interlocked.Increment(AL.NipoTerminationSignalCounter) < 2 Then
                                '< This is the state with which nipo lines end and become removed
                                Trace.Info("Nipo call has not finished yet. Do NOT change line ", Me, " state to inactive")
                                'Achtung, bei der beendigung von Timer1 wird der Nipoline.state noch nach null gezwungen.
                                'Dazu wird die  Finish -Funktion verwendet, intern anstelle changelinestate!
                                If AL.Linestate = ChannelState.OnHold Then
                                    ' This call bypasses the filters in _ChangeLineState and
                                    ' broadcasts directly.
                                    ChangeLineState(AL, ChannelState.Active)
                                End If
                                Exit Try
                            End If

                        Case ChannelState.Terminated, ChannelState.Transferring
                            ' Terminated or Transferring is ignored until at least one Inactive
                            ' signal has raised the counter to 1.
                            If AL.NipoTerminationSignalCounter < 1 Then
                                Trace.Info("Nipo call has not finished yet. Do NOT change line ", Me, " state to ", NewLine.Linestate)
                                Exit Try
                            End If
                    End Select
                End If

                '< There is a line change.
                AgentTraceLines("Pre")
                ' This is reached only after every filter above; the stored state and the
                ' broadcast both use the restamped clone.
                AL.ChangeState(NewLine)
                AgentTraceLines("Post")
                SendMessagesToAll.SendAll(New MSG_Agent_LineState() With {.AgentID = Me.ID, .Line = NewLine, .ChangeTime = NewLine.LineStateChangeTime})

            Catch ex As Exception
                Trace.Error(ex)
            Finally
                Try
                    ' This also runs after an Exit Try, so a line left Inactive is removed even
                    ' when the update was unchanged or filtered.
                    If AL IsNot Nothing Then
                        Select Case AL.Linestate
                            Case ChannelState.Inactive : TryRemoveLine(AL)
                            ' The range depends on the declaration order of ChannelState; every
                            ' member between the two bounds clears Marked.
                            Case ChannelState.HookOffInternal To ChannelState.Busy
                                Marked = False 'Removes agent from blocklist
                        End Select
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            StateChanging = False
            ' Runs after StateChanging is cleared, so the idle evaluation sees a finished update.
            CheckAndSetIdleState()

            ' Distribution is triggered when the agent can take at least one channel type or the
            ' effective line state is Inactive.
            If IsAvailableForAtLeastOneChannelType() OrElse (EffectiveLineState = ChannelState.Inactive) Then InboundConversationDistribution.DistributeConversations()

        End Try
    End Sub

    ''' <summary>
    ''' Sets a state unconditionally, with a Normal disconnect reason, and broadcasts it. None of
    ''' the login, Memo or Nipo checks of _ChangeLineState apply.
    ''' </summary>
    Friend Sub ChangeLineState(ByVal changingLine As AgentLine, ByVal newLineState As ChannelState)
        Try
            Trace.Info("Change ", changingLine, " to ", newLineState)

            Dim newLine = New Line(changingLine, newLineState, DisconnectReason.Normal)
            changingLine.ChangeState(newLine)

            'Send state to all agent clients
            SendMessagesToAll.SendAll(New MSG_Agent_LineState() With {.AgentID = Me.ID, .Line = newLine, .ChangeTime = newLine.LineStateChangeTime})

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Only creates and stores the entry; callers look it up again afterwards. An exception from
    ''' Lines.Add is traced and not rethrown.
    ''' </summary>
    Friend Sub AddLine(ByVal ID As String)
        Try
            Dim newAgentLine As AgentLine = New AgentLine(Me, ID)
            Trace.Info("Add ", newAgentLine)
            Lines.Add(newAgentLine)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Friend Sub TryRemoveLine(ByVal LineToBeRemoved As Line)
        Try
            Trace.Info("Try remove ", LineToBeRemoved)
            ' "Removed" is traced only when Lines.Remove reports that the line was present.
            If Lines.Remove(LineToBeRemoved) Then Trace.Info("Removed ", LineToBeRemoved)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Public Function IsActiveOnSecondPhone() As Boolean
        Try
            ' A single line in the Memo state is enough; a missing Lines collection or an
            ' exception yields False.
            Return Lines IsNot Nothing AndAlso Lines.Values.Any(Function(line) line.Linestate = ChannelState.ChannelState_Memo)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

#Region "Pick functions"

    Private Sub QuickPick(guid As String)
        Try
            Dim Conv As InboundConversation = InboundConversationAdminTasks.GetInboundConversationWithGUID(guid)
            Trace.Info("QuickPick, Conversation: ", Conv)

            Dim mayQuickPick = False

            If Conv IsNot Nothing Then
                ' A parked conversation may be picked by its parking agent, or by anyone once that
                ' agent is logged out; profile and ACD quick-pick flags are not consulted here.
                If (Conv.State = ConversationState.Park) AndAlso (Conv.ParkingAgent.ID = ID OrElse Not Conv.ParkingAgent.Login) Then
                    '< accept parking agents conv if parking agent is not online
                    mayQuickPick = True
                ElseIf EffectiveAgentProfile.AllowQuickPick AndAlso Conv.ACD.QuickPickAllowed AndAlso (Not (Conv.State = ConversationState.Park)) Then
                    mayQuickPick = True
                End If

                If mayQuickPick Then
                    ACDTrace.Info("QuickPick: possible for ", Conv)

                    If Conv.QuickPickPossible AndAlso ConversationCanBeDispatchedToAgent(Conv) Then
                        ' The pick proceeds only if no picker has claimed the conversation and it
                        ' is unassigned or already assigned to this agent.
                        If (Conv.QuickPicker Is Nothing) AndAlso ((Conv.Agent Is Nothing) OrElse (Conv.Agent.ID = Me.ID)) Then
                            '> Conv has no MCCPicker und no agent.
                            ACDTrace.Info("QuickPick: Conversation ", Conv, " has no MCCPicker and no agent yet")
                            If Conv.IsQuickPickableOfAgent(Me) Then
                                Dim Timestamp As DateTime = ServerTime.Now
                                ' Both state changes share one timestamp: the conversation passes
                                ' through Disconnected into QuickPickActive at the same instant.
                                Conv.SetState(ConversationState.Disconnected, Timestamp)
                                Conv.QuickPicker = Me
                                Conv.MCCPickTargetName = Me.Name
                                Conv.DispatchMode = GeneralEnums.PickMode.MyCCPick
                                Conv.SetState(ConversationState.QuickPickActive, Timestamp)

                                ' This agent-side value is what ApplyMCCPick later uses as the
                                ' default target.
                                MCCPickTargetName = Me.Name

                                Conv.TryDispatchToAgent(Me)
                                '< QuickPick in progress
                            Else
                                '< Conv. is not available for QuickPick
                                Conv.QuickPicker = Nothing
                                ' Both the conversation and the agent lose the target name, so
                                ' ApplyMCCPick will not fill in a pick mode afterwards.
                                Conv.MCCPickTargetName = Nothing
                                MCCPickTargetName = Nothing
                            End If
                        End If
                    End If
                Else
                    ACDTrace.Info("QuickPick: not possible for ", Conv)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both arguments are ByRef. When the caller passes no PickMode and the agent has a target
    ''' name, PickMode becomes MyCCPick and TargetName that name; a PickMode that is already set
    ''' leaves both arguments unchanged.
    ''' </summary>
    Public Sub ApplyMCCPick(ByRef PickMode As PickMode?, ByRef TargetName As String)
        If (Not PickMode.HasValue) AndAlso (Not String.IsNullOrEmpty(MCCPickTargetName)) Then
            PickMode = VellaTo.GeneralEnums.PickMode.MyCCPick
            TargetName = MCCPickTargetName
        End If
    End Sub
#End Region

End Class
