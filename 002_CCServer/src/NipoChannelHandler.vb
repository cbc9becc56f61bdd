' Serves one DotNetty channel to a remote campaign peer. ChannelRead0 receives each decoded
' message and chains it onto _dispatchQueue. DispatchMessageAsync then passes it, by its exact
' runtime type, to one HandleMessageAsync overload. The handlers look up campaigns and agents in
' the shared admin tables, keep per-channel state in five concurrent dictionaries, and reply
' through SendMessageAsync, usually with an acknowledgement that echoes the request's MessageId.
' Agents, campaigns and the two helper handlers that receive a reference to this instance can use
' the public Send methods, which only work after ChannelActive has stored the context. When the
' pipeline reports an exception, recorded agents are logged off, open campaigns are closed, and
' the channel is closed.
Imports System.Threading
Imports DotNetty.Transport.Channels
Imports wellevex.Netty.Nipo
Imports wellevex.Collections.Concurrent
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports VellaTo.SwyxWareRelated

''' <summary>
''' An instance holds a single context, so all of its state and every reply it sends belong to one
''' channel.
''' </summary>
Public Class NipoChannelHandler : Inherits SimpleChannelInboundHandler(Of NipoMessageBase)

    ''' <summary>
    ''' The trace head set in the constructor includes _id, so log lines from different handler
    ''' instances can be told apart.
    ''' </summary>
    Private Trace As wellevex.Tracing.Trace
    ''' <summary>
    ''' Nothing until ChannelActive runs. A send before then throws inside SendMessageAsync, where
    ''' the exception is caught and only traced.
    ''' </summary>
    Private _context As IChannelHandlerContext

    ''' <summary>
    ''' Milliseconds to wait between checks in the AgentUnavailable handler, which gives one
    ''' pending-call check per second.
    ''' </summary>
    Const _agentUnavailableAcknowledgementDelay As Integer = 1000

    ''' <summary>
    ''' Telephone-number and recording messages are passed to these helpers through Post. The
    ''' dispatch does not await any result from them, so their work is not ordered with the dispatch
    ''' chain.
    ''' </summary>
    Private _nipoTelephoneNumberMessageHandler As NipoTelephoneNumberMessageHandler
    Private _nipoRecordingMessageHandler As NipoRecordingMessageHandler

    ''' <summary>
    ''' Keyed by the campaign name the peer sends. Because the campaign was found by that same
    ''' external name, the key also equals its ExternalCampaignName.
    ''' </summary>
    Private ReadOnly _openCampaigns As ConcurrentDictionary(Of String, Campaign)
    ''' <summary>
    ''' Maps an agent ID to the campaign named in that agent's logon. SetAgentToAvailable and the
    ''' dial handler read it.
    ''' </summary>
    Private ReadOnly _agentCampaigns As ConcurrentDictionary(Of Long, Campaign)
    ''' <summary>
    ''' Written under campaign.ExternalCampaignName in OpenCampaign, but read and removed under the
    ''' peer's campaign name. The two are equal only because the campaign was found by exact match
    ''' on that name.
    ''' </summary>
    Private ReadOnly _contactManagers As ConcurrentDictionary(Of String, NipoContactManager)

    ''' <summary>
    ''' Maps the agent name the peer uses to the local agent. AddAgent fills it together with
    ''' _agentNames and _agentCampaigns, and RemoveAgent clears all three for a name.
    ''' </summary>
    Private ReadOnly _loggedOnAgents As ConcurrentDictionary(Of String, Agent)
    ''' <summary>
    ''' Reverse map from agent ID to the peer's agent name. Every outgoing agent message gets its
    ''' name from here through GetAgentName.
    ''' </summary>
    Private ReadOnly _agentNames As ConcurrentDictionary(Of Long, String)

    ''' <summary>
    ''' Generated once per instance. It is used in the trace head and handed to both helper
    ''' handlers.
    ''' </summary>
    Private _id As String = System.Guid.NewGuid().ToString()

    ''' <summary>
    ''' The last queued dispatch. Each message is chained after it, so messages run in order.
    ''' </summary>
    Private _dispatchQueue As Task = Task.CompletedTask

    Public Sub New()
        Me.Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.CampaignTraceFacility, wellevex.Tracing.TraceSwitches.CampaignTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())
        Trace.Head = String.Format("NipoChannelHandler {0}: ", _id)
        ' These are the project's own concurrent dictionaries, built with a name and the trace.
        ' They are not the base-library type.
        _openCampaigns = New ConcurrentDictionary(Of String, Campaign)("OpenCampaigns", Trace)
        _agentCampaigns = New ConcurrentDictionary(Of Long, Campaign)("AgentCampaigns", Trace)
        _contactManagers = New ConcurrentDictionary(Of String, NipoContactManager)("ContactManagers", Trace)
        _loggedOnAgents = New ConcurrentDictionary(Of String, Agent)("LoggedOnAgents", Trace)
        _agentNames = New ConcurrentDictionary(Of Long, String)("AgentNames", Trace)

        ' The helpers are created before any read can arrive, so Post always has a target.
        _nipoTelephoneNumberMessageHandler = New NipoTelephoneNumberMessageHandler(_id, Me)
        _nipoRecordingMessageHandler = New NipoRecordingMessageHandler(_id, Me)
    End Sub

    ''' <summary>
    ''' The base implementation is not called, so the activation event is not forwarded to later
    ''' handlers in the pipeline.
    ''' </summary>
    Public Overrides Sub ChannelActive(context As IChannelHandlerContext)
        Me._context = context
    End Sub

    Protected Overrides Sub ChannelRead0(context As IChannelHandlerContext, message As NipoMessageBase)
        Try
            Trace.Info("Received ", message)

            ' ContinueWith on TaskScheduler.Default runs the dispatch on the thread pool, not on
            ' the channel's event loop. Unwrap gives a task that ends when DispatchMessageAsync
            ' itself completes, not when it merely starts. For example, with messages A then B,
            ' B's dispatch is attached to the tracing continuation of A's dispatch.
            Dim dispatchTask = _dispatchQueue.ContinueWith(Function(previous) DispatchMessageAsync(message), TaskScheduler.Default).Unwrap()
            ' The read does not wait for the handler. Each dispatch is chained after the previous
            ' one, so messages from this channel are processed one after another in arrival order.
            ' Work started with Task.Run inside a handler is not covered by this ordering. Dispatch
            ' exceptions arrive wrapped in an AggregateException and are only traced.
            _dispatchQueue = dispatchTask.ContinueWith(Sub(t) If t.IsFaulted Then Trace.Error(t.Exception), TaskScheduler.Default)
        Catch ex As Exception
            ' This catches only failures while the continuation chain is built. Failures inside a
            ' dispatch are handled by the continuation above.
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Scans all conversations for a predictive dialer call on a campaign whose data source is of
    ''' the Nipo type and whose agent has this ID, and returns the first match's GUID. It returns
    ''' String.Empty both when none is found and when the scan throws.
    ''' </summary>
    Protected Friend Function GetNipoPredictiveConversationGuid(agentId As Long) As String
        Trace.Info("Get conversation GUID for agent with id ", agentId)
        Try
            Dim c = (From conv In ConversationAdminTasks.Conversations.Values.OfType(Of PredictiveDialerCall)()
                    Where conv.Campaign IsNot Nothing AndAlso
                    conv.Campaign.ContactDatasourceType = ContactDatasourceType.Nipo AndAlso
                    conv.Agent IsNot Nothing AndAlso conv.Agent.ID = agentId).FirstOrDefault()

            If c IsNot Nothing Then
                Trace.Info("Conversation ", c.GUID, " was found")
                Return c.GUID
            End If
            Trace.Warning("Conversation was not found!")
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return String.Empty
    End Function


    ''' <summary>
    ''' Matching is an exact, case-sensitive String.Equals on ExternalCampaignName, and campaigns
    ''' with no external name are skipped. Among several matches the first in enumeration order
    ''' wins. It returns Nothing when there is no match or on error.
    ''' </summary>
    Private Function TryGetNipoCampaignWithExternalName(externalName As String) As Campaign
        Dim c As Campaign = Nothing
        Try
            Trace.Info("Get nipo campaign with external name: ", externalName)
            c = (From cc In CampaignAdminTasks.AllCampaigns.Values
                Where cc.ExternalCampaignName IsNot Nothing AndAlso cc.ExternalCampaignName.Equals(externalName) AndAlso
                cc.ContactDatasourceType = ContactDatasourceType.Nipo).FirstOrDefault()

            Trace.Info("Nipo campaign with external name ", externalName, ": ", c)
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return c
    End Function

    ''' <summary>
    ''' A Nothing agent gives Nothing through the null-conditional operator. Lines that are not
    ''' AgentLine are dropped by TryCast, and the first remaining line flagged IsNipoLine is
    ''' returned.
    ''' </summary>
    Private Function GetNipoLineByAgent(agent As Agent) As AgentLine
        Dim c As AgentLine = Nothing
        Try
            Trace.Info("Get nipo line for agent ", agent)
            c = agent?.Lines.Select(Function(l) TryCast(l, AgentLine)).Where(Function(l) l IsNot Nothing AndAlso l.IsNipoLine).FirstOrDefault()
            Trace.Info("Nipo line for agent ", agent, ": ", c)
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return c
    End Function

    ''' <summary>
    ''' This only finds campaigns opened through this handler, under the peer's campaign name. It
    ''' returns Nothing otherwise.
    ''' </summary>
    Protected Friend Function GetOpenCampaignWithNipoName(nipoCampaignName As String) As Campaign
        Dim c As Campaign = Nothing
        Try
            Trace.Info("Get open campaign with nipo name ", nipoCampaignName)
            _openCampaigns.TryGetValue(nipoCampaignName, c)
            Trace.Info("Campaign with nipo name ", nipoCampaignName, ": ", c)
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return c
    End Function

    ''' <summary>
    ''' The key is the peer campaign name. It matches only because OpenCampaign stored the manager
    ''' under the equal ExternalCampaignName.
    ''' </summary>
    Protected Friend Function GetContactManagerWithCampaignNipoName(nipoCampaignName As String) As NipoContactManager
        Dim c As NipoContactManager = Nothing
        Try
            Trace.Info("Get contact manager of campaign with nipo name ", nipoCampaignName)
            _contactManagers.TryGetValue(nipoCampaignName, c)
            Trace.Info("Contact manager of campaign with nipo name ", nipoCampaignName, ": ", c)
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return c
    End Function

    ''' <summary>
    ''' This resolves only agents registered by AddAgent on this channel. It returns Nothing after
    ''' RemoveAgent or for names that were never logged on.
    ''' </summary>
    Protected Friend Function GetLoggedOnAgentWithNipoName(nipoAgentName As String) As Agent
        Dim c As Agent = Nothing
        Try
            Trace.Info("Get logged on agent with nipo name ", nipoAgentName)
            _loggedOnAgents.TryGetValue(nipoAgentName, c)
            Trace.Info("Agent with nipo name ", nipoAgentName, ": ", c)
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return c
    End Function

    ''' <summary>
    ''' The identifier is turned into a phone number first. The first agent that reports having that
    ''' number is returned, and the lookup runs with whatever GetPhoneNumber gives back, including
    ''' its empty fallback.
    ''' </summary>
    Private Function GetLoggedOnAgentWithNipoIdentifier(nipoAgentIdentifier As String) As Agent
        Dim c As Agent = Nothing
        Try
            Trace.Info("Get logged on agent with nipo identifier ", nipoAgentIdentifier)
            Dim nipoNumber = GetPhoneNumber(nipoAgentIdentifier)
            c = (From Agent In AgentAdminTasks.GetAgents()
                 Where Agent.HasPhoneNumber(nipoNumber)).FirstOrDefault()
            Trace.Info("Agent with phone number ", nipoNumber, ": ", c)
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return c
    End Function

    ''' <summary>
    ''' The prefix test ignores case, so any capitalisation of the prefix is accepted. Input without
    ''' the prefix, and Nothing (whose NullReferenceException is caught), both fall through to
    ''' String.Empty.
    ''' </summary>
    Private Function GetPhoneNumber(NipoAgentIdentifier As String) As String
        Try
            Trace.Info("Get phone number for nipo identifier ", NipoAgentIdentifier)
            If NipoAgentIdentifier.StartsWith("MyCC:", True, Nothing) Then
                ' Everything after the first colon is returned, and that colon ends the prefix.
                ' For example, "MyCC:12:34" gives "12:34".
                Return NipoAgentIdentifier.Substring(NipoAgentIdentifier.IndexOf(":") + 1)
            Else
                Trace.Info("Invalid nipo agent identifier ", NipoAgentIdentifier)
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' A Nothing agent throws on agent.ID inside the Try and is only traced. Callers test the
    ''' result with String.IsNullOrEmpty, so an agent with no recorded name causes no outgoing
    ''' message.
    ''' </summary>
    Private Function GetAgentName(agent As Agent) As String
        Dim n = String.Empty

        Try
            Trace.Info("Get agent name for ", agent)
            _agentNames.TryGetValue(agent.ID, n)
            Trace.Info(agent, " has agent name: ", n)
        Catch e As Exception
            Trace.Error(e)
        End Try

        Return n
    End Function

    Private Function GetAgentCampaign(agent As Agent) As Campaign
        Dim c As Campaign = Nothing
        Try
            Trace.Info("Get campaign for ", agent)
            If agent IsNot Nothing Then
                _agentCampaigns.TryGetValue(agent.ID, c)
                Trace.Info(agent, " is logged on to campaign: ", c)
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try
        Return c
    End Function

    ''' <summary>
    ''' All three inputs must be present. AddOrUpdate overwrites existing entries, so a repeated
    ''' logon with the same name replaces the agent and campaign. Registering this handler on the
    ''' agent lets the agent reach these send methods.
    ''' </summary>
    Private Sub AddAgent(agentName As String, agent As Agent, campaign As Campaign)
        Try
            Trace.Info("Add agent ", agentName, ", ", agent, ", campaign: ", campaign)
            If Not String.IsNullOrEmpty(agentName) AndAlso agent IsNot Nothing AndAlso campaign IsNot Nothing Then
                _loggedOnAgents.AddOrUpdate(agentName, agent, Function(k, v) agent)
                _agentNames.AddOrUpdate(agent.ID, agentName, Function(k, v) agentName)
                _agentCampaigns.AddOrUpdate(agent.ID, campaign, Function(k, v) campaign)

                agent.SetNipoChannelHandler(Me)
            Else
                Trace.Info("Add agent ", agentName, " failed.")
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try
    End Sub

    Private Sub RemoveAgent(nipoAgentName As String)

        Try
            Trace.Info("Remove agent ", nipoAgentName)
            ' The name entry is removed first. The loop below then finds every agent ID mapped to
            ' this name and drops its name and campaign entries too.
            _loggedOnAgents.TryRemove(nipoAgentName, Nothing)

            Dim match = (From kv In _agentNames
                        Where kv.Value = nipoAgentName)

            For Each [rem] In match
                _agentNames.TryRemove([rem].Key, Nothing)
                _agentCampaigns.TryRemove([rem].Key, Nothing)
            Next

        Catch e As Exception
            Trace.Error(e)
        End Try


    End Sub

    ''' <summary>
    ''' The result is True only when the name resolves to an agent and some predictive dialer
    ''' conversation on a campaign of the Nipo data source type still has that agent. An unknown
    ''' name or an exception yields False, which the AgentUnavailable handler treats as clear to
    ''' acknowledge.
    ''' </summary>
    Private Function AgentIsUsedInPendingDialerCalls(nipoAgentName As String) As Boolean
        Dim c = False
        Try
            Trace.Info("Check if nipo agent ", nipoAgentName, " is used in a pending predictive dialer call")

            Dim agent = GetLoggedOnAgentWithNipoName(nipoAgentName)
            c = agent IsNot Nothing AndAlso (From conv In ConversationAdminTasks.Conversations.Values.OfType(Of PredictiveDialerCall)()
                                             Where conv.Campaign IsNot Nothing AndAlso
                                             conv.Campaign.ContactDatasourceType = ContactDatasourceType.Nipo AndAlso
                                             conv.Agent IsNot Nothing AndAlso conv.Agent.ID = agent.ID).Any()
            Trace.Info(nipoAgentName, " (", agent, ") used in a pending predictive dialer call: ", c)

        Catch e As Exception
            Trace.Error(e)
        End Try
        Return c
    End Function

    ''' <summary>
    ''' Both the agent and its recorded campaign are needed. Availability is expressed by setting
    ''' AvailableForNipoCampaign to that campaign, and nothing happens otherwise.
    ''' </summary>
    Private Sub SetAgentToAvailable(nipoAgentName As String)
        Trace.Info("Set ", nipoAgentName, " to available")
        Try
            Dim agent = GetLoggedOnAgentWithNipoName(nipoAgentName)
            Dim campaign = GetAgentCampaign(agent)
            If agent IsNot Nothing AndAlso campaign IsNot Nothing Then
                agent.AvailableForNipoCampaign = campaign
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try

    End Sub

    ''' <summary>
    ''' Besides clearing the available campaign, this detaches this handler from the agent.
    ''' SetAgentToAvailable does not attach it again; only AddAgent does.
    ''' </summary>
    Private Sub SetAgentToUnavailable(nipoAgentName As String)
        Trace.Info("Set ", nipoAgentName, " to unavailable")
        Dim agent As Agent = Nothing
        Try
            agent = GetLoggedOnAgentWithNipoName(nipoAgentName)
            If agent IsNot Nothing Then
                agent.AvailableForNipoCampaign = Nothing
                agent.SetNipoChannelHandler(Nothing)
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try

    End Sub

    ''' <summary>
    ''' Reopening under a name that is already open does nothing, so the existing contact manager is
    ''' kept. Otherwise the contact manager and this handler are linked to the campaign before it is
    ''' added to _openCampaigns.
    ''' </summary>
    Private Sub OpenCampaign(nipoCampaignName As String, campaign As Campaign)
        Try
            Trace.Info("Open campaign ", nipoCampaignName, "(", campaign, ")")
            If _openCampaigns.Keys.Contains(nipoCampaignName) Then
                Trace.Info(campaign, " already open")
                Exit Sub
            End If

            Dim cm = New NipoContactManager(Me, campaign)
            campaign.SetNipoContactManager(cm)

            ' Stored under ExternalCampaignName, which equals nipoCampaignName for campaigns found
            ' by TryGetNipoCampaignWithExternalName. This is what lets CloseCampaign find the
            ' manager by the peer name.
            _contactManagers.AddOrUpdate(campaign.ExternalCampaignName, cm, Function(k, v) cm)

            campaign.SetNipoChannelHandler(Me)
            campaign.ManualOpen = True     ' open campaign should stay open even if the conditions for campaign running arn´t met
            _openCampaigns.TryAdd(nipoCampaignName, campaign)

            Trace.Info("Opened ", campaign)
        Catch e As Exception
            Trace.Error(e)
        End Try

    End Sub

    ''' <summary>
    ''' Availability is applied first, while the name still resolves. After that, the agent's line
    ''' is torn down only on the second or any later termination signal counted on it.
    ''' </summary>
    Private Sub FinishAgentCall(nipoAgentName As String, agentIsAvialableForNewCalls As Boolean)
        Try
            Trace.Info("Finish call for agent with name ", nipoAgentName, ", AgentIsAvialableForNewCalls ", agentIsAvialableForNewCalls)

            If Not agentIsAvialableForNewCalls Then
                SetAgentToUnavailable(nipoAgentName)
            Else
                SetAgentToAvailable(nipoAgentName)
            End If

            Dim agent = GetLoggedOnAgentWithNipoName(nipoAgentName)
            Dim line = GetNipoLineByAgent(agent)

            If agent IsNot Nothing AndAlso line IsNot Nothing Then
                ' The increment is atomic. Starting from 0, the first signal makes the counter 1
                ' and keeps the line, and the second makes it 2 and removes the line.
                If Interlocked.Increment(line.NipoTerminationSignalCounter) >= 2 Then
                    Trace.Info("Set ", line, " to inactive and remove line")
                    ' The line is moved to terminated and then to unused before it is removed from
                    ' the agent.
                    agent.ChangeLineState(line, ChannelState.terminated)
                    agent.ChangeLineState(line, ChannelState.unused)
                    agent.TryRemoveLine(line)
                End If
            End If

        Catch e As Exception
            Trace.Error(e)
        End Try
    End Sub

    ''' <summary>
    ''' The hook-on response goes only to the agent's line flagged IsNipoLine. An agent without one
    ''' is left unchanged.
    ''' </summary>
    Private Sub HookOnLine(agent As Agent)
        Try
            Trace.Info("Hook on line for ", agent)
            Dim line = GetNipoLineByAgent(agent)
            If agent IsNot Nothing AndAlso line IsNot Nothing Then
                agent.Response_Agent_HookOn(line)
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try
    End Sub


    ''' <summary>
    ''' Select Case compares Type objects for equality, so only these exact runtime types are
    ''' handled. Subclasses and any other message type fall through silently, with no
    ''' acknowledgement sent.
    ''' </summary>
    Private Async Function DispatchMessageAsync(message As NipoMessageBase) As Task

        Select Case message.GetType()
            Case GetType(OpenCampaignNipoMessage)
                Await HandleMessageAsync(DirectCast(message, OpenCampaignNipoMessage))
            Case GetType(CloseCampaignNipoMessage)
                Await HandleMessageAsync(DirectCast(message, CloseCampaignNipoMessage))
            Case GetType(TelephoneNumberNipoMessage)
                Await HandleMessageAsync(DirectCast(message, TelephoneNumberNipoMessage))
            Case GetType(AddDialerNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AddDialerNipoMessage))
            Case GetType(AgentLogonNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentLogonNipoMessage))
            Case GetType(AgentLogoffNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentLogoffNipoMessage))
            Case GetType(AgentAvailableNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentAvailableNipoMessage))

            Case GetType(AgentUnavailableNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentUnavailableNipoMessage))

            Case GetType(AgentCallFinishedNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentCallFinishedNipoMessage))

            Case GetType(AgentResultCodeNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentResultCodeNipoMessage))

            Case GetType(AgentDialNumberNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentDialNumberNipoMessage))
            Case GetType(AgentHangupNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentHangupNipoMessage))
            Case GetType(AgentPlayFileNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentPlayFileNipoMessage))
            Case GetType(AgentStopPlayFileNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentStopPlayFileNipoMessage))
            Case GetType(AgentPlayDigitsNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentPlayDigitsNipoMessage))
            Case GetType(AgentStartRecordDataNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentStartRecordDataNipoMessage))
            Case GetType(AgentStopRecordDataNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentStopRecordDataNipoMessage))
            Case GetType(AgentSetInterviewIdNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentSetInterviewIdNipoMessage))
            Case GetType(AgentEndInterviewNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentEndInterviewNipoMessage))
            Case GetType(AgentConnectWatchNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentConnectWatchNipoMessage))
            Case GetType(AgentEndWatchNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentEndWatchNipoMessage))
            Case GetType(AgentRemoteListenNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentRemoteListenNipoMessage))
            Case GetType(AgentEndRemoteListenNipoMessage)
                Await HandleMessageAsync(DirectCast(message, AgentEndRemoteListenNipoMessage))
            Case GetType(KillAgentNipoMessage)     ''don´t remove can occur in AgentManager
                Await HandleMessageAsync(DirectCast(message, KillAgentNipoMessage))
            Case GetType(NewMasterNipoMessage)
                Await HandleMessageAsync(DirectCast(message, NewMasterNipoMessage))
        End Select
    End Function

    ''' <summary>
    ''' The peer's campaign name must match a local campaign of the Nipo data source type exactly.
    ''' Otherwise only an error acknowledgement is sent.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As OpenCampaignNipoMessage) As Task
        Trace.Info("Received OpenCampaign message for campaign: ", message.CampaignName, ", DialType ", message.DialType, ", AbandonedCallRate ", message.AbandonedCallRate)

        Dim campaign = TryGetNipoCampaignWithExternalName(message.CampaignName)

        If campaign Is Nothing Then
            Trace.Info("Opening nipo campaign ", message.CampaignName, " failed: No campaign with this external name found.")
            Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId) With {.ErrorText = String.Format("Opening campaign {0} failed", message.CampaignName)})

            Exit Function
        End If

        ' The ContentProvider dial type selects the ContentProvider conversation type, and every
        ' other dial type selects PredictiveDialer. The choice is saved even when the campaign is
        ' already open, because OpenCampaign then returns early and success is still acknowledged.
        campaign.ConversationType = If(message.DialType = NipoDialType.ContentProvider, ConversationType.ContentProvider, ConversationType.PredictiveDialer)
        CampaignAdminTasks.Save_Campaign(campaign, False)

        OpenCampaign(message.CampaignName, campaign)

        ' Campaign parameters, with disconnect reporting set to Never, are sent before the
        ' acknowledgement of the open request.
        Await SendMessageAsync(New SetCampaignParametersNipoMessage(message.CampaignName, NipoDisconnectReportSettings.Never))

        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))

    End Function

    Private Async Function HandleMessageAsync(message As CloseCampaignNipoMessage) As Task
        Trace.Info("Received CloseCampaign message for campaign: ", message.CampaignName)

        Dim campaign = GetOpenCampaignWithNipoName(message.CampaignName)

        If campaign Is Nothing Then
            Trace.Info("Closing nipo campaign ", message.CampaignName, " failed.")
            Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId) With {.ErrorText = "Tried closing nonexisting campaign"})
            Exit Function
        End If

        ' The acknowledgement waits until CloseCampaign has finished, including the return of any
        ' unused contacts.
        Await CloseCampaign(message.CampaignName)
        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
    End Function

    ''' <summary>
    ''' Only traced and acknowledged. The named dialer is not stored.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As AddDialerNipoMessage) As Task
        Trace.Info("Received AddDialer message for campaign: ", message.CampaignName, ", Dialer: ", message.Dialer)

        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
    End Function

    Private Async Function HandleMessageAsync(message As AgentLogonNipoMessage) As Task
        Trace.Info("Received AgentLogon message for agent ", message.AgentName, ", telephonenumber", message.AgentTelephoneNumber, ", phonedevice ", message.AgentPhoneDevice, ", campaign ", message.CampaignName)

        ' The telephone number is used when it is present, and the phone device is used otherwise.
        ' Either value must carry the expected prefix to resolve an agent.
        Dim agent = GetLoggedOnAgentWithNipoIdentifier(If(Not String.IsNullOrEmpty(message.AgentTelephoneNumber), message.AgentTelephoneNumber, message.AgentPhoneDevice))
        Dim campaign = TryGetNipoCampaignWithExternalName(message.CampaignName)

        ' The campaign only has to exist locally; it does not need to be open on this channel.
        If String.IsNullOrEmpty(message.AgentName) OrElse agent Is Nothing OrElse campaign Is Nothing Then
            Trace.Info("Agent logon failed, agent name: ", message.AgentName, ", agent ", agent, ", campaign: ", campaign)
            Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId) With {.ErrorText = "Agent logon failed"})
            Exit Function
        End If

        AddAgent(message.AgentName, agent, campaign)
        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
        ' After a successful logon the agent's connect state is reported as Disconnected,
        ' following the acknowledgement.
        Await SendMessageAsync(New AgentConnectStateNipoMessage(message.AgentName, NipoAgentConnectState.Disconnected))
    End Function

    Private Async Function HandleMessageAsync(message As AgentLogoffNipoMessage) As Task
        Trace.Info("Received AgentLogoff message for agent ", message.AgentName)
        ' This must run before RemoveAgent, because SetAgentToUnavailable finds the agent through
        ' _loggedOnAgents, which RemoveAgent clears.
        SetAgentToUnavailable(message.AgentName)
        RemoveAgent(message.AgentName)


        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
    End Function

    Private Async Function HandleMessageAsync(message As AgentAvailableNipoMessage) As Task
        Trace.Info("Received AgentAvailable message for agent ", message.AgentName)

        ' The acknowledgement is sent before the agent is made available.
        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
        SetAgentToAvailable(message.AgentName)
    End Function

    ''' <summary>
    ''' The agent is made unavailable at once, but the acknowledgement is held back until no pending
    ''' predictive dialer call uses the agent. A later logoff also releases it, because the name
    ''' then no longer resolves and the check returns False.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As AgentUnavailableNipoMessage) As Task
        Trace.Info("Received AgentUnavailable message for agent ", message.AgentName)

        SetAgentToUnavailable(message.AgentName)
        ' The polling task is not awaited, so the dispatch chain moves on. Later messages can be
        ' handled before this acknowledgement is sent.
        Task.Run(Async Function()
                     Try
                         Dim acknowledged = False
                         Do
                             Await Task.Delay(_agentUnavailableAcknowledgementDelay)
                             If Not AgentIsUsedInPendingDialerCalls(message.AgentName) Then
                                 acknowledged = True
                                 Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
                             End If
                         Loop Until acknowledged
                     Catch ex As Exception
                         Trace.Error(ex)
                     End Try
                 End Function)
        ' This gives the Async function an Await, since the polling task is deliberately left
        ' running.
        Await Task.CompletedTask
    End Function



    Private Async Function HandleMessageAsync(message As AgentCallFinishedNipoMessage) As Task
        Trace.Info("Received AgentCallFinished message for agent ", message.AgentName, ", AgentIsAvaliableForNewCalls ", message.AgentIsAvialableForNewCalls, ", OdinResultCode ", message.OdinResultCode)

        ' The acknowledgement confirms receipt only. The availability change and line teardown
        ' happen afterwards on the thread pool.
        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
        Task.Run(Function()
                     FinishAgentCall(message.AgentName, message.AgentIsAvialableForNewCalls)
                 End Function)

    End Function

    ''' <summary>
    ''' Result codes are only traced, and no acknowledgement is sent.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As AgentResultCodeNipoMessage) As Task
        Trace.Info("Received AgentResult message for agent ", message.AgentName, ", OdinResultCode ", message.OdinResultCode)

        Await Task.CompletedTask
    End Function

    Private Async Function HandleMessageAsync(message As AgentDialNumberNipoMessage) As Task
        Trace.Info("Received AgentDialNumber message for agent ", message.AgentName, ", TelephoneNumber ", message.TelephoneNumber)

        ' The acknowledgement is sent before any dialing, and it is sent even when nothing is
        ' dialed below.
        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))

        Dim agent As Agent = Nothing
        agent = GetLoggedOnAgentWithNipoName(message.AgentName)

        Dim campaign As Campaign = Nothing
        ' Dialing happens only for a logged-on agent whose logon campaign has the PredictiveDialer
        ' conversation type. For example, an agent on a ContentProvider campaign gets the
        ' acknowledgement and nothing else.
        If agent IsNot Nothing AndAlso _agentCampaigns.TryGetValue(agent.ID, campaign) Then
            If Not campaign.ConversationType = ConversationType.PredictiveDialer Then Exit Function

            'last ops for new pre dial session, otw MCC dial works the same way here (same functions called)
            If Not agent Is Nothing Then
                ' Before the session starts, wrap-up is switched off for the agent by the server
                ' and the agent's activity is reset.
                AgentHelperFunctions.SetAgentWrapup(agent.ID, False, ActionActivator.ByServer)
                agent.SetActivity(False, wellevex.ServerTime.Now, Nothing)
                Dim contact = New Struct_Contact()
                With contact
                    .Phone = message.TelephoneNumber
                    ' The request's MessageId becomes the contact ID, so each dial request builds
                    ' a contact with its own ID.
                    .ID = message.MessageId.ToString()
                End With
                Dim session As New PreviewDialerSession(campaign, contact)
                session.Start(agent)
            End If 'agent not nothing()
        End If
    End Function

    ''' <summary>
    ''' No acknowledgement is sent for a hangup. For an unknown agent name nothing is done at all.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As AgentHangupNipoMessage) As Task
        Trace.Info("Received AgentHangup message for agent ", message.AgentName)

        Dim agent As Agent = Nothing
        agent = GetLoggedOnAgentWithNipoName(message.AgentName)

        If Not agent Is Nothing Then
            'need this cause nipo don´t sends disconnect message before hangup message
            Await SendAgentConnectStateMessageAsync(agent, NipoAgentConnectState.Disconnected)
            HookOnLine(agent)
        End If

    End Function

    ''' <summary>
    ''' Only acknowledged; no file is played here.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As AgentPlayFileNipoMessage) As Task
        Trace.Info("Received AgentPlayFile message for agent ", message.AgentName, ", FileName ", message.FileName)

        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
    End Function

    ''' <summary>
    ''' Only traced, with no acknowledgement.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As AgentStopPlayFileNipoMessage) As Task
        Trace.Info("Received AgentStopPlayFile message for agent ", message.AgentName)

        Await Task.CompletedTask
    End Function

    ''' <summary>
    ''' Only acknowledged; no digits are sent here.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As AgentPlayDigitsNipoMessage) As Task
        Trace.Info("Received AgentPlayDigits message for agent ", message.AgentName, ", DigitsToPlay ", message.DigitsToPlay)
        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
    End Function

    Private Async Function HandleMessageAsync(message As AgentStartRecordDataNipoMessage) As Task
        ' The recording helper receives the message as is, and no acknowledgement is sent from
        ' here.
        _nipoRecordingMessageHandler.Post(message)

        Await Task.CompletedTask
    End Function

    Private Async Function HandleMessageAsync(message As AgentStopRecordDataNipoMessage) As Task
        ' Same hand-off as for starting a recording, again with no acknowledgement here.
        _nipoRecordingMessageHandler.Post(message)
        Await Task.CompletedTask
    End Function

    ''' <summary>
    ''' The interview ID is only traced and not stored.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As AgentSetInterviewIdNipoMessage) As Task
        Trace.Info("Received AgentSetInterviewId message for agent ", message.AgentName, ", InterviewId ", message.InterviewId)
        Await Task.CompletedTask
    End Function

    Private Async Function HandleMessageAsync(message As AgentEndInterviewNipoMessage) As Task
        Trace.Info("Received AgentEndInterview message for agent ", message.AgentName)
        Await Task.CompletedTask
    End Function

    ''' <summary>
    ''' Watch, remote-listen and kill requests below are only traced and acknowledged; no further
    ''' action is taken.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As AgentConnectWatchNipoMessage) As Task
        Trace.Info("Received AgentConnectWatch message for agent ", message.AgentName, ", Device", message.Device)

        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
    End Function

    Private Async Function HandleMessageAsync(message As AgentEndWatchNipoMessage) As Task
        Trace.Info("Received AgentEndWatch message for agent ", message.AgentName)
        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
    End Function

    Private Async Function HandleMessageAsync(message As AgentRemoteListenNipoMessage) As Task
        Trace.Info("Received AgentRemoteListen message for agent ", message.AgentName, ", Telephonenumber", message.TelephoneNumber)
        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
    End Function

    Private Async Function HandleMessageAsync(message As AgentEndRemoteListenNipoMessage) As Task
        Trace.Info("Received AgentEndRemoteListen message for agent ", message.AgentName)
        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
    End Function

    Private Async Function HandleMessageAsync(message As KillAgentNipoMessage) As Task
        Trace.Info("Received KillAgentMessage message for agent ", message.AgentName)
        Await SendMessageAsync(New AcknowledgeNipoMessage(message.MessageId))
    End Function

    Private Async Function HandleMessageAsync(message As TelephoneNumberNipoMessage) As Task
        ' Telephone-number messages are processed entirely by the helper.
        _nipoTelephoneNumberMessageHandler.Post(message)
        Await Task.CompletedTask
    End Function

    ''' <summary>
    ''' The new master name is only traced.
    ''' </summary>
    Private Async Function HandleMessageAsync(message As NewMasterNipoMessage) As Task
        Trace.Info("Received NewMaster message ", ", MasterName ", message.MasterName)
        Await Task.CompletedTask
    End Function


    ''' <summary>
    ''' As an Async Sub, this hands control back to DotNetty at its first Await, and the rest of the
    ''' cleanup continues later. The base implementation is not called, so the exception is not
    ''' passed further down the pipeline.
    ''' </summary>
    Public Overrides Async Sub ExceptionCaught(context As IChannelHandlerContext, e As Exception)
        Try
            Trace.Error(e)
            Trace.Info("Exception caught. Initiating cleanup.")
            Trace.Info("Logging off all nipo agents")
            ' The values are the peer's agent names. Each one is run through FinishAgentCall as
            ' not available, which detaches the handler and counts a termination signal on the
            ' line, and is then removed from the maps.
            For Each nipoLoggedOnAgent In _agentNames.Values
                FinishAgentCall(nipoLoggedOnAgent, False)
                RemoveAgent(nipoLoggedOnAgent)
            Next
            Trace.Info("Closing all nipo campaigns")
            ' Campaigns are closed one at a time, each awaited. The channel is closed only after
            ' all of them have been closed.
            For Each campaignName In _openCampaigns.Keys
                Await CloseCampaign(campaignName)
            Next
            Await context.CloseAsync()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Failures, including a missing context, are traced and never rethrown. Callers therefore
    ''' continue as though the message had been sent.
    ''' </summary>
    Public Async Function SendMessageAsync(message As NipoMessageBase) As Task
        Try
            Trace.Info("Sending ", message)
            Await _context.WriteAndFlushAsync(message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' The agent's peer name comes from _agentNames. An agent that was not logged on through this
    ''' handler is skipped without any message.
    ''' </summary>
    Public Async Function SendAgentConnectMessageAsync(agent As Agent, telephoneNumberID As Integer) As Task
        Try
            Dim agentName = GetAgentName(agent)
            If Not String.IsNullOrEmpty(agentName) Then
                Trace.Info("Sending AgentConnectMessage for agent ", agentName, ", TelephoneNumberId ", telephoneNumberID)
                Await SendMessageAsync(New AgentConnectNipoMessage(agentName, telephoneNumberID))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same name lookup as above. Hangup handling also uses this to report a disconnect.
    ''' </summary>
    Public Async Function SendAgentConnectStateMessageAsync(agent As Agent, connectState As NipoAgentConnectState) As Task
        Try
            Dim agentName = GetAgentName(agent)
            If Not String.IsNullOrEmpty(agentName) Then
                Trace.Info("Sending AgentConnectStateMessage for agent ", agentName, ", ConnectState ", connectState)
                Await SendMessageAsync(New AgentConnectStateNipoMessage(agentName, connectState))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' The connect state and the connect request go out together as one combined message, not as
    ''' two separate sends.
    ''' </summary>
    Public Async Function SendAgentConnectStateAndConnectMessageAsync(agent As Agent, connectState As NipoAgentConnectState, telephoneNumberId As Integer) As Task
        Try
            Dim agentName = GetAgentName(agent)
            If Not String.IsNullOrEmpty(agentName) Then
                Trace.Info("Sending AgentConnectStateNipoMessage and AgentConnectNipoMessage for agent ", agentName, ", connectState ", connectState, ", telephoneNumberId", telephoneNumberId)
                Await SendMessageAsync(New AgentConnectStateAndConnectNipoMessage(agentName, connectState, telephoneNumberId))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same name lookup as above. The file path is passed to the peer as given.
    ''' </summary>
    Public Async Function SendAgentRecordFilePathMessageAsync(agent As Agent, filePath As String) As Task
        Try
            Dim agentName = GetAgentName(agent)
            If Not String.IsNullOrEmpty(agentName) Then
                Trace.Info("Sending AgentRecordFilePath message for agent ", agentName, " FilePath ", filePath)
                Await SendMessageAsync(New AgentRecordFilePathNipoMessage(agentName, filePath))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Names with no open campaign are ignored. For an open campaign, automatic refilling is
    ''' stopped, unused contacts are returned and awaited, and the cache is cleared, all before the
    ''' campaign leaves both maps.
    ''' </summary>
    Private Async Function CloseCampaign(nipoCampaignName As String) As Task
        Try
            Trace.Info("Close campaign with nipo name ", nipoCampaignName)
            Dim campaign = GetOpenCampaignWithNipoName(nipoCampaignName)
            If campaign IsNot Nothing Then
                Dim cm = GetContactManagerWithCampaignNipoName(nipoCampaignName)          ' to prevent ending up trying to dial with logged out agents from cache
                If cm IsNot Nothing Then
                    cm.StopAutomaticCacheRefilling()
                    Await cm.SendBackAllUnusedContacts()
                    cm.CachedContacts.Clear()
                End If
                ' This undoes the ManualOpen set in OpenCampaign before the campaign is removed
                ' from this handler's maps.
                campaign.ManualOpen = False
                _openCampaigns.TryRemove(nipoCampaignName, Nothing)
                _contactManagers.TryRemove(nipoCampaignName, Nothing)
                Trace.Info("Closed campaign ", nipoCampaignName, "(", campaign, ")")
            End If
        Catch e As Exception
            Trace.Error(e)
        End Try
    End Function

End Class
