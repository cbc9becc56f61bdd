' Runs one preview-dialing conversation for a campaign contact. The constructor builds a
' PreviewDialerCall keyed by a fresh GUID, registers the session in the campaign's
' PreviewDialerSessions and builds the call's agent list. Start either searches for an agent,
' unless IsBannedNumber reports the number banned, or dispatches straight to a given agent;
' dispatch claims the agent under its SelectLock and moves the call to Presenting. UpdateContact
' turns the call's disconnect reason or final state into the contact's outcome, contact count and
' redial time and saves it through a contact manager. The session removes itself from the campaign
' when the call unregisters.
Imports wellevex.LicensingInterfaces
Imports System.Threading
Imports VellaTo
Imports wellevex.Tracing
Imports System.Data.SqlClient
Imports System.Reflection
Imports GeneralEnums = VellaTo.GeneralEnums
Imports GeneralFunctions = VellaTo.GeneralFunctions
Imports VellaTo.CallMessaging
Imports wellevex.Messaging.Mappings

Public Class PreviewDialerSession
    Inherits DialerSession

#Region "Variables"
    ''' <summary>
    ''' When True, SelectAgent returns before changing the call state or searching for an agent.
    ''' </summary>
    Private Terminating As Boolean = False
    ''' <summary>
    ''' Copied from the campaign's ConversationType at construction and passed to the
    ''' PreviewDialerCall.
    ''' </summary>
    Private SessionDialMode As VellaTo.ConversationType
    Private UnexpectedSeen As Boolean = False


#End Region

#Region "Constructors"
    Public Sub New(ByVal campaign As Campaign, ByVal callerData As GeneralDefinitions.Struct_Contact)
        MyBase.New()
        Try

            ' The same GUID is passed as the call's identifiers and used as the key in the
            ' campaign's PreviewDialerSessions.
            MyGUID = System.Guid.NewGuid.ToString
            Me.Campaign = campaign
            Me.CustomerData = callerData
            Me.SessionDialMode = campaign.ConversationType

            ' A call is built only when none exists yet; the back reference set below lets the
            ' call reach this session.
            If PhoneCall Is Nothing Then
                PhoneCall = New PreviewDialerCall(MyGUID, SessionDialMode, MyGUID, campaign, campaign.Language, callerData)

                ' Only Nipo-sourced contacts get a NipoCallStateChangedHandler tied to this call
                ' and the campaign's Nipo channel handler; the contact ID must parse as an
                ' integer, otherwise the exception goes to the catch below and the creation state
                ' is never set to Success.
                If Me.Campaign.ContactDatasourceType = GeneralEnums.ContactDatasourceType.Nipo Then
                    'U007
                    Dim OneRegistrator As New NipoCallStateChangedHandler(PhoneCall, Me.Campaign.NipoChannelHandler, Integer.Parse(callerData.ID))
                End If

                CType(PhoneCall, PreviewDialerCall).SessionHandler = Me
            End If

            ' The entry added here is removed again under the same GUID in PhoneCall_OnUnregister.
            campaign.PreviewDialerSessions.TryAdd(MyGUID, Me)
            Trace = New Trace(TraceFacilities.PreviewDialerTraceFacility, TraceSwitches.PreviewDialerTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()))
            UpdateTraceHead()
            ' Success is recorded only after registration and tracing are set up; CreateAgentList
            ' runs afterwards, so a failure there is logged but the state stays Success.
            _CreationState = CreationState.Success

            PhoneCall.CreateAgentList()

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Functions and Subs"

    ''' <summary>
    ''' Returns early while terminating or when an agent is already assigned; otherwise marks the
    ''' call AgentSearching with LoopStart as the state time and hands whatever GetNextAgent returns
    ''' for that time to TryDispatchConversationToAgent.
    ''' </summary>
    Private Sub SelectAgent(ByVal LoopStart As DateTime)
        Try
            If Terminating Then
                Trace.Info("Start Agent Search stopped, terminating")
                Exit Sub
            End If
            Trace.Info("Start Agent Search")
            If Not (Agent Is Nothing) Then
                Trace.Info("Agent still here")
                Exit Sub
            End If

            UnexpectedSeen = False

        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' This runs outside the first Try, so an exception in the checks above is logged and the
        ' search still goes ahead.
        Trace.Info("Start Agent Search, loop")
        PhoneCall.SetState(GeneralEnums.ConversationState.AgentSearching, LoopStart)
        Try
            TryDispatchConversationToAgent(GetNextAgent(LoopStart))
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter shadows the session's Agent field, which is why the assignment below uses
    ''' Me.Agent; a Nothing agent leaves the call as it is.
    ''' </summary>
    Private Sub TryDispatchConversationToAgent(Agent As Agent)
        Try
            Trace.Info("Dispatch conversation to ", Agent)
            If Agent IsNot Nothing Then
                ' Written before the agent is checked, so LastAgent names the candidate even when
                ' dispatch is refused.
                CustomerData.LastAgent = Agent.Name
                'U019
                SyncLock Agent.SelectLock
                    ' A marked agent, or one whose line is not inactive, is not taken; setting
                    ' GetNextAgentForCampaigns signals that a new agent search is needed instead
                    ' of retrying here.
                    If Agent.Marked Then
                        Trace.Info(Agent, " is already marked. Restart agent search.")
                        PowerDialerGeneral.GetNextAgentForCampaigns.Set()
                    ElseIf Agent.EffectiveLineState <> VellaTo.SwyxWareRelated.ChannelState.Inactive Then
                        Trace.Info(Agent, " line state is not inactive. Restart agent search.")
                        PowerDialerGeneral.GetNextAgentForCampaigns.Set()
                    Else
                        ' Marking reserves the agent, and ProlongMark keeps the reservation for
                        ' the campaign's MaxTransferTimeToAgent.
                        Agent.Marked = True
                        Agent.ProlongMark(Me.Campaign.MaxTransferTimeToAgent)
                        If TraceSwitches.PreviewDialerTraceSwitch.TraceVerbose Then Trace.Verbose(Agent.GetAvailabilityTraceString())
                        Me.Agent = Agent
                        ' Agent and call are linked both ways, and the call takes the agent's
                        ' extension as sender and its PBX cluster member before the agent is sent
                        ' the conversation.
                        Agent.DialerCall = PhoneCall
                        PhoneCall.Agent = Agent

                        PhoneCall.Sender = Agent.Extension
                        PhoneCall.PBXClusterMember = Agent.PBXClusterMember
                        Agent.SendAgentConversationMessage(PhoneCall)
                        'U006 Start


                        SendMessagesToAll.SendAll(New CallMessaging.MSG_Conversation_PBX() With {.PBXClusterMember = PhoneCall.PBXClusterMember, .GUID = PhoneCall.ID})
                        ' The call moves to Presenting only after everyone has been told which PBX
                        ' cluster member carries this GUID.
                        PhoneCall.SetState(GeneralEnums.ConversationState.Presenting, wellevex.ServerTime.Now)
                    End If
                End SyncLock
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Dispatches directly to the given agent, skipping the banned-number check and the agent
    ''' search of the parameterless Start.
    ''' </summary>
    Public Sub Start(ByVal Agent As Agent)
        Try
            TryDispatchConversationToAgent(Agent)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A banned number never reaches agent search: the call goes to the Banned state, which
    ''' UpdateContact maps to Rescheduled5, and is unregistered with reason Banned.
    ''' </summary>
    Public Sub Start()
        Try
            If Not IsBannedNumber() Then
                SelectAgent(wellevex.ServerTime.Now)
            Else
                PhoneCall.SetState(GeneralEnums.ConversationState.Banned, wellevex.ServerTime.Now)
                PhoneCall.Unregister(wellevex.UnregisterReason.Banned)
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Defaults are set first and then overridden by outcome. The count is raised by one up front
    ''' and outcomes that should not count as a contact take it back: with 3 prior contacts, a Busy
    ''' disconnect stores 4 while Unreachable stores 3. Unmatched outcomes keep Free, NoSuccess and
    ''' a redial after RedialTimeAtUnreachable.
    ''' </summary>
    Friend Sub UpdateContact()
        Try
            Trace.Info("Update Contact")

            CustomerData.NumberOfContacts += 1 ' This will be the last Contact in the CampaignDatabase if it is not modified here
            CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.NoSuccess
            CustomerData.LastState = GeneralEnums.OutboundContactState.Free
            CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)

            'U014 Start
            If Not PhoneCall Is Nothing Then
                Trace.Info("Update Contact , Last State of PhoneCall: ", VellaTo.GeneralFunctions.OTOS(PhoneCall.State))
                If PhoneCall.State <> VellaTo.GeneralEnums.ConversationState.Banned Then

                    ' With a line present, its PBX disconnect reason decides the outcome;
                    ' otherwise the call's final conversation state does.
                    If Not PhoneCall.Line Is Nothing Then
                        If Not Agent Is Nothing Then
                            CustomerData.LastAgent = Agent.Name
                        End If

                        'U008 Start

                        Select Case PhoneCall.Line.DisconnectReason

                            ' Format, channel and network failures mark the contact Corrupted
                            ' without counting it; the default redial time stays.
                            Case VellaTo.SwyxWareRelated.DisconnectReason.BadAddressFormat,
                                 VellaTo.SwyxWareRelated.DisconnectReason.NoChannelAvailable,
                                 VellaTo.SwyxWareRelated.DisconnectReason.NetworkCongestion
                                CustomerData.NumberOfContacts -= 1
                                CustomerData.LastState = GeneralEnums.OutboundContactState.Corrupted
                                CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.UnknownConversation

                            Case VellaTo.SwyxWareRelated.DisconnectReason.ClientCallFail
                                CustomerData.NumberOfContacts -= 1
                                CustomerData.LastState = GeneralEnums.OutboundContactState.Hungup
                                CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.UnknownConversation

                            ' RemoteMessageError asks for a callback; NoAnswer only reschedules
                            ' and, like Busy, still counts as a contact.
                            Case VellaTo.SwyxWareRelated.DisconnectReason.RemoteMessageError
                                CustomerData.NumberOfContacts -= 1
                                CustomerData.LastState = GeneralEnums.OutboundContactState.BackCall
                                CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)

                            Case VellaTo.SwyxWareRelated.DisconnectReason.NoAnswer
                                CustomerData.LastState = GeneralEnums.OutboundContactState.Free
                                CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)

                            Case VellaTo.SwyxWareRelated.DisconnectReason.Rejected
                                CustomerData.NumberOfContacts -= 1
                                CustomerData.LastState = GeneralEnums.OutboundContactState.Corrupted
                                CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)

                            Case VellaTo.SwyxWareRelated.DisconnectReason.PermissionDenied
                                CustomerData.NumberOfContacts -= 1
                                CustomerData.LastState = GeneralEnums.OutboundContactState.NotSolicited
                                CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.UnknownConversation

                            ' Busy uses the campaign's busy redial delay instead of the
                            ' unreachable one.
                            Case VellaTo.SwyxWareRelated.DisconnectReason.Busy
                                CustomerData.LastState = GeneralEnums.OutboundContactState.Busy
                                CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtBusy)

                            Case VellaTo.SwyxWareRelated.DisconnectReason.Unreachable
                                CustomerData.NumberOfContacts -= 1
                                CustomerData.LastState = GeneralEnums.OutboundContactState.NonOperatingNumber
                                CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)

                            Case Else
                                ' Any other reason is judged by whether the call was ever
                                ' connected: a connected call finishes successfully with no redial
                                ' time, otherwise the contact becomes NotInterrested and is
                                ' retried.
                                If PhoneCall.WasConnected Then
                                    CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.Successful
                                    CustomerData.LastState = GeneralEnums.OutboundContactState.FinishedByStandardProcess
                                    CustomerData.RedialTime = Nothing
                                Else
                                    CustomerData.LastState = GeneralEnums.OutboundContactState.NotInterrested
                                    CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)
                                    CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.NoSuccess
                                End If
                        End Select
                        'U008 End
                    Else
                        ' States not listed keep the defaults set at the top.
                        Select Case PhoneCall.State
                            Case GeneralEnums.ConversationState.NotAnsweredByCustomer
                                CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.Successful
                                CustomerData.LastState = GeneralEnums.OutboundContactState.FinishedByStandardProcess

                            Case GeneralEnums.ConversationState.AgentDisconnected
                                CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.NoSuccess
                                If PhoneCall.Line IsNot Nothing AndAlso PhoneCall.Line.CallerDisconnected Then
                                    CustomerData.LastState = GeneralEnums.OutboundContactState.NotInterrested
                                Else
                                    CustomerData.NumberOfContacts -= 1
                                    CustomerData.LastState = GeneralEnums.OutboundContactState.WrongNumber
                                End If
                                CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)
                            Case GeneralEnums.ConversationState.Busy
                                CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.NoSuccess
                                CustomerData.LastState = GeneralEnums.OutboundContactState.Busy
                                CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtBusy)
                            ' SecondCallNicht uses the campaign's secondary-call redial delay.
                            Case GeneralEnums.ConversationState.SecondCallNicht
                                CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.NoSuccess
                                CustomerData.LastState = GeneralEnums.OutboundContactState.NotAvailableNow
                                CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtSecondaryCall)
                            ' Calls that ended while still ringing, searching or presenting go
                            ' back to Free without counting as a contact.
                            Case GeneralEnums.ConversationState.CustomerDidNotAnswer, GeneralEnums.ConversationState.CustomerInvalidNumber,
                            GeneralEnums.ConversationState.AgentSearching, GeneralEnums.ConversationState.Presenting
                                CustomerData.NumberOfContacts -= 1
                                CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.NoSuccess
                                CustomerData.LastState = GeneralEnums.OutboundContactState.Free
                                CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)
                            Case GeneralEnums.ConversationState.RedirectedToAgent
                                CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.NoSuccess
                                CustomerData.LastState = GeneralEnums.OutboundContactState.BackCall
                                CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)
                        End Select
                    End If
                Else
                    ' A banned call keeps the raised count and the default redial time but gets an
                    ' unknown outcome.
                    CustomerData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.UnknownConversation
                    CustomerData.LastState = GeneralEnums.OutboundContactState.Rescheduled5
                End If
            End If
            'U014 End

            If ContactManager Is Nothing Then
                Me.Campaign.ContactManager.UpdateContact(CustomerData)
            Else
                ContactManager.UpdateContact(CustomerData)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drops this session from the campaign's registry under the GUID it was added with, so the
    ''' campaign no longer finds it once the call unregisters.
    ''' </summary>
    Private Sub PhoneCall_OnUnregister(ByVal Sender As Object) Handles PhoneCall.OnUnregistered

        Try
            Me.Campaign.PreviewDialerSessions.TryRemove(MyGUID, Me)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

End Class
