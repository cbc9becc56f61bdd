' Runs one outbound call for a campaign over three pooled telephony lines: a customer line, an
' agent line and a helper line. Start builds the PredictiveDialerCall and takes the lines from
' PowerDialerGeneral.DialerLines. It links them to one media streaming link, starts a worker
' thread running HandleMessages and hooks the customer line off. Line events arrive through
' LineStateChange and are queued as LineMessage items. The worker replays them one at a time into
' CustomerLineStateChanged, AgentLineStateChanged or HelperLineStateChanged, which dial, pick an
' agent, transfer, hang up and add phase durations to the call. Once the call is unregistered,
' Finalizer books the contact result, releases the agent mark and the session slot, and returns
' the lines to the pool through ReuseLines.
Imports System.Threading
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Collections.Concurrent

Imports wellevex.Tickets
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralFunctions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.SwyxWareRelated
Imports VellaTo.Serialization
Imports VellaTo.CallMessaging
Imports VellaTo.AdministratorMessaging

''' <summary>
''' Session object that lives in Campaign.PowerDialerSessions under MyGUID from the constructor
''' until Finalizer removes it. Its fields are read and written by the queue worker thread, by line
''' manager callbacks and by tasks started with Task.Factory.StartNew or Task.Run. The only locks
''' are the agent's SelectLock and FinalizerLock.
''' </summary>
Public Class PowerDialerSession
    Inherits DialerSession
    Implements IHandleLineStateChange

    Public Property PCustomerConnect As Vector

    ''' <summary>
    ''' Identifier returned by DispCreateMediastreamingLink and assigned to every line the session
    ''' holds. Nothing means no link is held; RemoveMediaStreamingLink deletes it and resets it to
    ''' Nothing.
    ''' </summary>
    Private MediaStreamingLink As String = Nothing

    ''' <summary>
    ''' Set to GlobalElements.DummyPhoneClass once the lines are obtained, copied to PhoneCall, and
    ''' passed to CreateDialerStatistics in Finalizer before being cleared.
    ''' </summary>
    Public ConversationClass As ContactClass

    Private _conversationType As VellaTo.ConversationType
    ''' <summary>
    ''' Copied from the campaign in the constructor. It decides between the predictive and broadcast
    ''' branches in nearly every handler, and each change is traced.
    ''' </summary>
    Private Property ConversationType As VellaTo.ConversationType
        Get
            Return Me._conversationType
        End Get
        Set(value As VellaTo.ConversationType)
            Me._conversationType = value
            Trace.Info("ConversationType set to -> ", value)
        End Set
    End Property
    Private _mediastreamMode As MediastreamMode
    Private Property MediastreamMode As MediastreamMode
        Get
            Return Me._mediastreamMode
        End Get
        Set(value As MediastreamMode)
            ' For a PredictiveBroadcast session the stored mode is forced to Transfer, whatever is
            ' assigned. ConversationType must therefore be set before this property, which is the
            ' order the constructor uses.
            Me._mediastreamMode = If(Me.ConversationType = ConversationType.PredictiveBroadcast, MediastreamMode.Transfer, value)
            Trace.Info("MediastreamMode set to -> ", value)
        End Set
    End Property

    ''' <summary>
    ''' Taken from PowerDialerGeneral.Dialer in Start. It creates and deletes the media streaming
    ''' link, and ReuseLines sets it to Nothing only after the link has been deleted.
    ''' </summary>
    Private LineManager As IpPbx.CLMgrLib.ClientLineMgrClass

    ''' <summary>
    ''' Live line objects taken from the pool entries CUL, AGL and ANL. Each is Nothing when the
    ''' pool had no line left for it.
    ''' </summary>
    Public CustomerLine As IpPbx.CLMgrLib.ClientLine
    Public AgentLine As IpPbx.CLMgrLib.ClientLine
    Public HelperLine As IpPbx.CLMgrLib.ClientLine

    ''' <summary>
    ''' -1 means "no line". LineStateChange and HandleLineState match incoming events against these
    ''' numbers. Finalizer resets them to -1, so events for the lines after they are handed back are
    ''' no longer claimed by this session.
    ''' </summary>
    Public CustomerLineNumber As Integer = -1
    Public AgentLineNumber As Integer = -1
    Public HelperLineNumber As Integer = -1

    ''' <summary>
    ''' Call identifiers read from each line's DispCallId during state changes. CallIDToCustomer can
    ''' also hold "0" or the session GUID; see CustomerLineStateChanged and AgentLineStateChanged.
    ''' </summary>
    Public CallIDToCustomer As String = String.Empty
    Public CallIDToAgent As String = String.Empty
    Public CallIDToHelper As String = String.Empty

    ''' <summary>
    ''' Checked first in UpdateContact. When set, it overrides every other outcome with the Fax
    ''' result.
    ''' </summary>
    Private FaxDetected As Boolean = False

    ''' <summary>
    ''' Checked second in UpdateContact, after FaxDetected, and gives the AnsweringMaschine result.
    ''' </summary>
    Private AnsweringMaschineDetected As Boolean = False

#Region "Timers for statistics"
    ''' <summary>
    ''' Each start time marks when a phase began, and DateTime.MinValue means the phase is not
    ''' running. In VB, "&gt; Nothing" on a DateTime compares with DateTime.MinValue, so the
    ''' handlers add a delta only while a phase runs and then reset the start. Example: hook-off
    ''' starts at 10:00:00 and Dialing is seen at 10:00:02, so 2 s is added to
    ''' CustomerLine_HookOffTime.
    ''' </summary>
    Private CustomerLine_HookOffStartTime As DateTime = System.DateTime.MinValue
    Private CustomerLine_DialStartTime As DateTime = System.DateTime.MinValue
    Private CustomerLine_AlertingStartTime As DateTime = System.DateTime.MinValue
    Private CustomerLine_ConversationStartTime As DateTime = System.DateTime.MinValue

    Private AgentLine_HookOffStartTime As DateTime = System.DateTime.MinValue
    ''' <summary>
    ''' Set by SetAgent when the agent search first starts. It is closed into
    ''' PhoneCall.AgentLine_SearchTime when the agent line reaches Connecting or Inactive.
    ''' </summary>
    Private AgentLine_SearchTime As DateTime = System.DateTime.MinValue
    Private AgentLine_DialStartTime As DateTime = System.DateTime.MinValue
    Private AgentLine_AlertingStartTime As DateTime = System.DateTime.MinValue
    Private AgentLine_ConversationStartTime As DateTime = System.DateTime.MinValue
#End Region

    ''' <summary>
    ''' Set when SetAgent hangs up an Active customer because the campaign has DropCallOnNoAgent.
    ''' UpdateContact then books the contact as Abandoned.
    ''' </summary>
    Private ContactDropped As Boolean = False

    Private DialSuccess As Boolean = False

    ''' <summary>
    ''' While True, SetAgent does not pick a new agent, because the customer line is not Alerting,
    ''' Active or Connecting. UnexpectedTime keeps the moment that run of states began.
    ''' </summary>
    Private UnexpectedSeen As Boolean = False

    Private CustomerAudioPlaying As Boolean = False
    Private AgentAudioPlaying As Boolean = FaxDetected

#Region "LineStates"
    ''' <summary>
    ''' Pool entries returned by DialerLines.GetLine. They are kept so ReuseLines can hand the same
    ''' entries back after Finalizer.
    ''' </summary>
    Private CUL As DialerLine
    Private AGL As DialerLine
    Private ANL As DialerLine
    ''' <summary>
    ''' CustomerLineState is the state last handled and is read by the other lines' logic.
    ''' CustomerLineLastState guards against duplicate events and drives timer bookkeeping. The
    ''' Busy, Knocking and COM-error paths write CustomerLineLastState before the method's common
    ''' assignments run.
    ''' </summary>
    Friend CustomerLineState As ChannelState = ChannelState.Inactive
    Friend AgentLineState As ChannelState = ChannelState.Inactive
    Private LastHelperLineState As ChannelState = ChannelState.Inactive
    Private CustomerLineLastState As ChannelState = ChannelState.Inactive
    Private HelperLineLastDisconnectReason As DisconnectReason = DisconnectReason.Normal
    Private CustomerLineLastDisconnectReason As DisconnectReason = DisconnectReason.Normal
    Private AgentLineDisconnectReason As DisconnectReason = DisconnectReason.Normal
#End Region

    ''' <summary>
    ''' Set by SelectAgent while this session waits for an agent, and cleared when the agent line
    ''' reaches Dialing.
    ''' </summary>
    Public StartSearch As Boolean = False

    ''' <summary>
    ''' DialCustomer does nothing until this is True. It is set only after the worker thread and the
    ''' line change handler are in place.
    ''' </summary>
    Private Started As Boolean = False

    ''' <summary>
    ''' Ensures DialCustomer hooks the customer line off at most once per session.
    ''' </summary>
    Private CustomerDialed As Boolean = False

    ''' <summary>
    ''' Set by Start for a banned number. UpdateContact then books Banned instead of a dialing
    ''' result.
    ''' </summary>
    Private Banned As Boolean = False

    ''' <summary>
    ''' Computed in UpdateContact from the booked and still-running alerting time. It chooses
    ''' between NoDialing and Unreachable.
    ''' </summary>
    Private AlertingTimeoutReached As Boolean = False
    Private UnexpectedTime As DateTime = wellevex.ServerTime.Now

    Private _CustomerConnected As Boolean = False

    Private _AgentConnected As Boolean = False

    ''' <summary>
    ''' Becomes True when the customer line reaches Active. Together with AgentConnected, it decides
    ''' between Connected and Abandoned in UpdateContact, and it is read by Check and
    ''' DetectAbandoned.
    ''' </summary>
    Private Property CustomerConnected As Boolean
        Get
            Return Me._CustomerConnected
        End Get
        Set(value As Boolean)
            Me._CustomerConnected = value
            Trace.Info("CustomerConnected set to -> ", value)
        End Set
    End Property

    ''' <summary>
    ''' Becomes True when the agent line reaches Active. In Mediastream mode it keeps Check from
    ''' unregistering after the customer hangs up.
    ''' </summary>
    Private Property AgentConnected As Boolean
        Get
            Return Me._AgentConnected
        End Get
        Set(value As Boolean)
            Me._AgentConnected = value
            Trace.Info("AgentConnected set to -> ", value)
        End Set
    End Property

#Region "LineStatus changed queue"
    ''' <summary>
    ''' LineStateChange enqueues events here and the worker thread dequeues them. Each Set on the
    ''' AutoResetEvent wakes the worker once, and the worker then drains everything queued, so
    ''' several Sets before a wake-up lose no messages.
    ''' </summary>
    Private LineStateMessages As ConcurrentQueue(Of LineMessage) = New ConcurrentQueue(Of LineMessage)
    Private WaitOnLineStateMessage As AutoResetEvent = New AutoResetEvent(False)
#End Region

    ''' <summary>
    ''' Body of the dedicated worker thread started in StartPredictiveDialerSession or
    ''' StartBroadcastSession. Events from all three lines are handled strictly one after another,
    ''' in arrival order. The loop is checked only after a wake-up, so it ends once Finalizer or
    ''' Terminate sets the event while Finalizing or ServerStopped is True. Leftover messages are
    ''' then discarded and the queue is set to Nothing.
    ''' </summary>
    Public Sub HandleMessages()
        Do
            Try
                WaitOnLineStateMessage.WaitOne()
                ' The queue becomes Nothing once the worker has finished, so it is tested on every
                ' pass.
                If Not LineStateMessages Is Nothing Then
                    ' Messages enqueued while this drain runs are picked up in the same pass,
                    ' because Count is re-read on every iteration.
                    Do While LineStateMessages.Count <> 0
                        Dim Message As LineMessage = Nothing
                        If LineStateMessages.TryDequeue(Message) Then
                            HandleLineState(Message)
                        End If
                    Loop
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Loop Until Me.Finalizing Or GlobalElements.ServerStopped
        Do While LineStateMessages.Count <> 0
            Dim Message As LineMessage = Nothing
            LineStateMessages.TryDequeue(Message)
        Loop
        LineStateMessages = Nothing
    End Sub

    ''' <summary>
    ''' Cuts a longer string to TrimLength characters; a shorter one is left-padded with spaces to
    ''' that width. Example: ("ABCDEF", 4) gives "ABCD" and ("AB", 4) gives "  AB". A Nothing value
    ''' throws on .Length.
    ''' </summary>
    Private Shared Function TrimString(Value As String, TrimLength As Integer) As String
        Return If(Value.Length > TrimLength, Mid(Value, 1, TrimLength), Value.PadLeft(TrimLength))
    End Function

    ''' <summary>
    ''' Routes a queued message to the handler for the line it names. The three tests are
    ''' independent, and LineStateChange only queues numbers of 0 or more, so the -1 placeholders
    ''' never match here.
    ''' </summary>
    Private Sub HandleLineState(Message As LineMessage)
        Try
            Trace.Info("Handle Line Manager Message ", Message.Message, " on Line ", Message.LineNumber, " with State ", Message.LineState)
            If Message.LineNumber = Me.CustomerLineNumber Then Me.CustomerLineStateChanged(Message.LineState)
            If Message.LineNumber = Me.AgentLineNumber Then Me.AgentLineStateChanged(Message.LineState)
            If Message.LineNumber = Me.HelperLineNumber Then Me.HelperLineStateChanged(Message.LineState)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Read only for PredictiveBroadcast in Start, where it decides whether an agent list is built
    ''' for the call.
    ''' </summary>
    Public Property NeedsAgentList As Boolean = False

    ''' <summary>
    ''' Set by the two TransferCustomerTo methods while the helper line dials the transfer target.
    ''' While InTransfer is True, UnregisterPhonecall does nothing. HelperLineStateChanged clears
    ''' both fields after handing the customer line to the helper line.
    ''' </summary>
    Private InTransfer As Boolean = False
    Private TransferTarget As String = String.Empty
    ''' <summary>
    ''' Set once by Finalizer while it holds FinalizerLock. It stops further unregister calls, the
    ''' queuing of line events and the worker loop.
    ''' </summary>
    Private Finalizing As Boolean = False
    Private FinalizerLock As Object = New Object

    ''' <summary>
    ''' Entry point for a contact. It stores the contact and creates the PredictiveDialerCall only
    ''' if none exists yet. Banned numbers are recorded and unregistered without dialing.
    ''' PredictiveDialer needs at least one responsible agent before any line is taken.
    ''' PredictiveBroadcast starts without that check. Every other case unregisters the call,
    ''' including PreviewDialer and a dialer campaign without agents.
    ''' </summary>
    Public Sub Start(ContactToDial As Struct_Contact)
        Try
            Me.CustomerData = ContactToDial
            Me.LineManager = PowerDialerGeneral.Dialer
            If Me.PhoneCall Is Nothing Then
                Me.PhoneCall = New PredictiveDialerCall(Me.MyGUID.ToString, Me.ConversationType, Me.MyGUID, Me.Campaign, Me.Campaign.Language, ConversationState.Initialized, Me)
                Dim NipoHandler As NipoCallStateChangedHandler
                If (Me.Campaign.ContactDatasourceType = ContactDatasourceType.Nipo) Then
                    NipoHandler = New NipoCallStateChangedHandler(Me.PhoneCall, Me.NipoChannelHandler, Integer.Parse(ContactToDial.ID))
                End If
                Me.PhoneCall.ContactSelectTime = ContactToDial.SelectFromDatabase_Time
                ' Because of Exit For, the call is tied to the first cluster member flagged
                ' UseForDialer, and only that one is announced to all clients.
                For Each PBXCluster As Struct_PBXClusterMember In ServerDataAdminTasks.MCCServerData.PBXClusterMembers
                    If PBXCluster.UseForDialer Then
                        Me.PhoneCall.PBXClusterMember = PBXCluster
                        SendMessagesToAll.SendAll(
                            New MSG_Conversation_PBX() With
                            {
                                .GUID = Me.PhoneCall.ID,
                                .PBXClusterMember = PBXCluster
                            }
                        )
                        Exit For
                    End If
                Next
            End If
            If IsBannedNumber() Then
                Banned = True
                Me.PhoneCall.SetState(ConversationState.Banned, wellevex.ServerTime.Now)
                Me.UnregisterPhonecall()
            Else
                ' Agent lists are built for PredictiveDialer and PreviewDialer calls, and for
                ' PredictiveBroadcast calls only when NeedsAgentList is set.
                If ConversationType = ConversationType.PredictiveDialer Or ConversationType = ConversationType.PreviewDialer Then
                    PhoneCall.CreateAgentList()
                ElseIf ConversationType = ConversationType.PredictiveBroadcast And NeedsAgentList Then
                    PhoneCall.CreateAgentList()
                End If

                UpdateTraceHead()

                If (Me.PhoneCall.GetNumberOfResponsibleAgents() > 0) And ConversationType = ConversationType.PredictiveDialer Then
                    Trace.Info("Agents found ", Me.PhoneCall.GetNumberOfResponsibleAgents())
                    Me.StartPredictiveDialerSession()
                ElseIf (ConversationType = ConversationType.PredictiveBroadcast) Then
                    Me.StartBroadcastSession()
                Else
                    Me.UnregisterPhonecall()
                End If

            End If
        Catch ex As COMException
            Try
                GlobalElements.SendOrStoreAdminMessage(New MSG_Admin_GeneralInfo() With {
                                        .InfoText = ex.Message,
                                        .InfoType = "PredictiveDialer".ToUpper(),
                                        .InfoHead = "Predictive Dialer"})
                Me.Campaign.ManualOpen = False
                CampaignAdminTasks.Save_Campaign(Me.Campaign, False)
            Catch ex1 As Exception
                Trace.Error(ex1)
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes three lines in the order customer, agent, helper. When the pool runs dry, a GetLine
    ''' result can be Nothing, and its number becomes -1. Missing any line stops the session; the
    ''' entries already taken stay in CUL, AGL and ANL for ReuseLines. Otherwise the media link is
    ''' created and the worker thread started. Only then is the session registered as line change
    ''' handler and the customer line hooked off.
    ''' </summary>
    Private Sub StartPredictiveDialerSession()
        Try
            Trace.Info("Start PredictiveDialer session")
            Trace.Info("DialerMode: ", Me.MediastreamMode)
            Dim StopWatchGetLines = New Stopwatch()
            StopWatchGetLines.Start()
            Trace.Info("Lines in Pool [get], pre: ", PowerDialerGeneral.DialerLines.Count())
            CUL = PowerDialerGeneral.DialerLines.GetLine()
            Me.CustomerLine = Me.CUL?.Line
            Me.CustomerLineNumber = If(Me.CUL?.LineNumber, -1)
            AGL = PowerDialerGeneral.DialerLines.GetLine()
            Me.AgentLine = Me.AGL?.Line
            Me.AgentLineNumber = If(Me.AGL?.LineNumber, -1)
            ANL = PowerDialerGeneral.DialerLines.GetLine()
            Me.HelperLine = Me.ANL?.Line
            Me.HelperLineNumber = If(Me.ANL?.LineNumber, -1)
            Trace.Info("Lines in Pool [get], post: ", PowerDialerGeneral.DialerLines.Count(), " get all took: ", StopWatchGetLines.Elapsed)
            StopWatchGetLines.Stop()

            UpdateTraceHead()

            ' Any missing line object or line number, including the helper line's, ends the
            ' session before anything is dialed.
            If Not ((Not Me.CustomerLine Is Nothing) AndAlso (Not Me.AgentLine Is Nothing) AndAlso (Not Me.HelperLine Is Nothing) AndAlso (Me.CustomerLineNumber <> -1) AndAlso (Me.AgentLineNumber <> -1)) OrElse (Me.HelperLineNumber = -1) Then
                Trace.Info("Stop Session, No Lines available")
                Me.UnregisterPhonecall()
            Else
                ' The media link is set on all three lines before dialing, so it is already in
                ' place when the first state change arrives.
                Me.CreateMediaStreamLink()
                Me.ConversationClass = GlobalElements.DummyPhoneClass
                Trace.Info("This call uses Statistics based on ", VellaTo.GeneralFunctions.OTOS(Me.ConversationClass))
                Me.PhoneCall.ConversationClass = Me.ConversationClass
                Me.UpdateTraceHead()

                ' The worker thread is started before AddLineChangeHandler, so events that
                ' LineStateChange queues always have a consumer.
                Dim t As System.Threading.Thread = New System.Threading.Thread(
                    Sub()
                        Try
                            HandleMessages()
                        Catch ex As System.Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
                t.Start()

                Trace.Info(Me.Campaign.PowerDialerSessions.Count, " Session currently running")
                PowerDialerGeneral.DialerLines.AddLineChangeHandler(Me)
                Try
                    ' Started must be True before DialCustomer, which returns at once otherwise.
                    Me.Started = True
                    DialCustomer()
                Catch ex As Exception
                    Trace.Error(ex)
                End Try

                ' The contact is only traced when present. A missing contact unregisters the call
                ' right after the dial attempt.
                If Not Me.CustomerData Is Nothing Then
                    If Me.CustomerData.RedialTime = Nothing Then
                        Trace.Verbose("Contact found: ", Me.CustomerData.ID, ", ", Me.CustomerData.SurName, ", Phone: ", Me.CustomerData.Phone, " Phone2: ", Me.CustomerData.Phone2)
                    Else
                        Trace.Verbose("Contact found: ", Me.CustomerData.ID, ", ", Me.CustomerData.SurName, ", Phone: ", Me.CustomerData.Phone, " Phone2: ", Me.CustomerData.Phone2, " Redialing ", Me.CustomerData.RedialTime, " for ", Me.CustomerData.NumberOfContacts)
                    End If
                Else
                    Me.UnregisterPhonecall()
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as the predictive path, but only the customer and agent lines are required;
    ''' the helper line may be missing. The media link is created before the line check here, so it
    ''' also exists when the session stops for lack of lines. RemoveMediaStreamingLink deletes it
    ''' during ReuseLines.
    ''' </summary>
    Private Sub StartBroadcastSession()
        Try
            Trace.Info("Start PredictiveBroadcast session ")

            CUL = PowerDialerGeneral.DialerLines.GetLine()
            Me.CustomerLine = Me.CUL?.Line
            Me.CustomerLineNumber = If(Me.CUL?.LineNumber, -1)
            AGL = PowerDialerGeneral.DialerLines.GetLine()
            Me.AgentLine = Me.AGL?.Line
            Me.AgentLineNumber = If(Me.AGL?.LineNumber, -1)

            ANL = PowerDialerGeneral.DialerLines.GetLine()
            Me.HelperLine = Me.ANL?.Line
            Me.HelperLineNumber = If(Me.ANL?.LineNumber, -1)

            Me.CreateMediaStreamLink()

            Me.UpdateTraceHead()

            ' Only a missing customer or agent line stops a broadcast session; HelperLineNumber
            ' may stay -1.
            If Not ((Not Me.CustomerLine Is Nothing) AndAlso (Not Me.AgentLine Is Nothing) AndAlso (Me.CustomerLineNumber <> -1)) OrElse (Me.AgentLineNumber = -1) Then
                Trace.Info("Stop Session, No Lines available")
                Me.UnregisterPhonecall()
            Else
                Me.ConversationClass = GlobalElements.DummyPhoneClass
                Trace.Info("This call uses Statistics based on ", VellaTo.GeneralFunctions.OTOS(Me.ConversationClass))
                Me.PhoneCall.ConversationClass = Me.ConversationClass
                Me.UpdateTraceHead()

                Dim t As System.Threading.Thread = New System.Threading.Thread(
                    Sub()
                        Try
                            HandleMessages()
                        Catch ex As System.Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
                t.Start()

                Trace.Info(Me.Campaign.PowerDialerSessions.Count, " Session currently running")
                PowerDialerGeneral.DialerLines.AddLineChangeHandler(Me)
                Try
                    Me.Started = True
                    DialCustomer()
                Catch ex As Exception
                    Trace.Error(ex)
                End Try

                If Not Me.CustomerData Is Nothing Then
                    If Me.CustomerData.RedialTime = Nothing Then
                        Trace.Verbose("Contact found: ", Me.CustomerData.ID, ", ", Me.CustomerData.SurName, ", Phone: ", Me.CustomerData.Phone, " Phone2: ", Me.CustomerData.Phone2)
                    Else
                        Trace.Verbose("Contact found: ", Me.CustomerData.ID, ", ", Me.CustomerData.SurName, ", Phone: ", Me.CustomerData.Phone, " Phone2: ", Me.CustomerData.Phone2, " Redialing ", Me.CustomerData.RedialTime, " for ", Me.CustomerData.NumberOfContacts)
                    End If
                Else
                    Me.UnregisterPhonecall()
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the line manager for a new link and assigns it to each line the session holds, tracing
    ''' each line's current state. PrepareBroadcastAgentTransfer calls this again in Transfer mode,
    ''' which replaces the stored MediaStreamingLink with the new identifier.
    ''' </summary>
    Private Sub CreateMediaStreamLink()
        Try
            Trace.Info("Create MediaStreamingLink")
            Me.MediaStreamingLink = Me.LineManager.DispCreateMediastreamingLink()
            If Not Me.CustomerLine Is Nothing Then
                Trace.Info("Set Mediastream on CustomerLine ", CType(Me.CustomerLine.DispState, ChannelState))
                Me.CustomerLine.DispSetMediastreamingLink(Me.MediaStreamingLink)
            Else
                Trace.Info("No CustomerLine from LinePool")
            End If
            If Not Me.AgentLine Is Nothing Then
                Trace.Info("Set Mediastream on AgentLine ", CType(Me.AgentLine.DispState, ChannelState))
                Me.AgentLine.DispSetMediastreamingLink(Me.MediaStreamingLink)
            Else
                Trace.Info("No AgentLine from LinePool")
            End If
            If Not Me.HelperLine Is Nothing Then
                Trace.Info("Set Mediastream on HelperLine ", CType(Me.HelperLine.DispState, ChannelState))
                Me.HelperLine.DispSetMediastreamingLink(Me.MediaStreamingLink)
            Else
                Trace.Info("No Helper Line from LinePool")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the larger of the server-wide and the campaign rate; for example, 0 and 5 give 5.
    ''' Only a positive result lets CustomerLineStateChanged ignore the two line-busy reasons when
    ''' IgnoreLinePermissionDenied is set.
    ''' </summary>
    Private Function getMaxCallGenerationRate() As Integer
        Return Math.Max(ServerDataAdminTasks.MCCServerData.MaxCallGenerationRate, Me.Campaign.MaxCallGenerationRate)
    End Function

    ''' <summary>
    ''' State machine for the customer line. It runs on the worker thread and re-enters itself once
    ''' when Alerting was skipped. It records the call id, then drops Activating and repeated
    ''' states, and closes the campaign on the two line-busy reasons unless they may be ignored.
    ''' Other events advance the PhoneCall state and close the running phase timers according to the
    ''' previous state. Afterwards the new state is stored and PlayToRTP, TraceState, Check,
    ''' TransferLine and StopPlaySoundFile run in that order.
    ''' </summary>
    Friend Sub CustomerLineStateChanged(newState As ChannelState)
        Try
            Dim lastCustomerLineState As ChannelState = Me.CustomerLineState
            Dim DiscReason As DisconnectReason = CType(Me.CustomerLine.DispDiscReason, DisconnectReason)
            ' Under either busy reason the call id is left untouched. Otherwise the id is taken
            ' only while CallIDToCustomer is still empty and the line reports a positive id; every
            ' later event writes "0". Example: two events with id 17 give "17" and then "0".
            If Not DiscReason = DisconnectReason.ClientlineBusyBusy And Not DiscReason = DisconnectReason.VoiceLineBusyBusy Then
                If CType(Me.CustomerLine.DispCallId, Integer) > 0 AndAlso String.IsNullOrEmpty(Me.CallIDToCustomer) Then
                    Me.CallIDToCustomer = Me.CustomerLine.DispCallId.ToString()
                Else
                    Me.CallIDToCustomer = "0"
                End If
            End If
            If Not Me.PhoneCall Is Nothing Then
                ' The conversation id is replaced only while it is "0" or the call's own ID, and
                ' never by "0". In the example above, ConversationID therefore stays "17".
                If Me.PhoneCall.ConversationID = "0" Or Me.PhoneCall.ConversationID = Me.PhoneCall.ID Then
                    If Me.CallIDToCustomer.Trim.Length > 0 Then
                        If Not Me.CallIDToCustomer = "0" Then
                            Me.PhoneCall.ConversationID = Me.CallIDToCustomer
                        End If
                    End If
                End If
            End If
            Trace.Info("Customer LSC: ", Me.CustomerLineState, " => ", newState, " (", DiscReason, ")", ", CallIDToCustomer: ", Me.CallIDToCustomer)
            UpdateTraceHead()
            If (Me.CustomerLine Is Nothing) Then Exit Sub
            ' Activating is skipped entirely, so it neither changes the stored state nor reaches
            ' the follow-up steps.
            If newState = ChannelState.Activating Then Exit Sub
            ' A repeated report of the last handled state is ignored, so phase times are not
            ' booked twice.
            If Me.CustomerLineLastState = newState Then Exit Sub

            If DiscReason = DisconnectReason.VoiceLineBusyBusy Then
                Trace.Verbose("Ignore Line Permission Denied is: ", PowerDialerSession.IgnoreLinePermissionDenied)
            End If
            ' AndAlso binds tighter than OrElse. The block runs when the reason is not
            ' ClientlineBusyBusy, or when IgnoreLinePermissionDenied is on and
            ' getMaxCallGenerationRate is above 0. Otherwise the campaign is closed with a warning
            ' carrying the reason.
            If Not DiscReason = DisconnectReason.ClientlineBusyBusy OrElse PowerDialerSession.IgnoreLinePermissionDenied AndAlso getMaxCallGenerationRate() > 0 Then
                If Not DiscReason = DisconnectReason.VoiceLineBusyBusy OrElse PowerDialerSession.IgnoreLinePermissionDenied AndAlso getMaxCallGenerationRate() > 0 Then
                    Dim timeNow As DateTime = wellevex.ServerTime.Now
                    Select Case newState
                        ' Dialing, in either variant, is the cue to send the digits. The hook-off
                        ' phase ends, and NumberPrefix plus the phone number is dialed on a pool
                        ' task, so the worker goes back to the queue without waiting for DispDial.
                        ' With a reason other than Normal, all lines are hung up instead.
                        Case ChannelState.Dialing, ChannelState.Dialing1
                            Me.DialSuccess = True
                            Me.CustomerData.LastDialTime = timeNow
                            Trace.Info("Customer Line dial to ", Me.Campaign.NumberPrefix, Me.CustomerData.Phone)
                            If Not Me.PhoneCall Is Nothing Then
                                ' True only while the hook-off timer runs. Resetting it to
                                ' MinValue makes sure the interval is added only once.
                                If Me.CustomerLine_HookOffStartTime > Nothing Then
                                    Me.PhoneCall.CustomerLine_HookOffTime += timeNow - Me.CustomerLine_HookOffStartTime
                                    Me.CustomerLine_HookOffStartTime = System.DateTime.MinValue
                                End If
                            End If
                            If DiscReason = DisconnectReason.Normal Then
                                Trace.Info("Dial CustomerLine")
                                Task.Factory.StartNew(
                                    Sub()
                                        Try
                                            Me.CustomerLine.DispDial(Me.Campaign.NumberPrefix & Me.CustomerData.Phone)
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub
                                )
                            Else
                                Trace.Info("Dial CustomerLine stopped, wrong Reason ", DiscReason, "HookOn lines")
                                Me.HookOnAllLines()
                            End If
                        ' Connecting ends the hook-off phase if the previous state was Dialing,
                        ' starts the dial phase and moves the call to ConversationState.Dialing.
                        Case ChannelState.Connecting
                            If Not Me.PhoneCall Is Nothing Then
                                If (Me.CustomerLineLastState = ChannelState.Dialing Or (Me.CustomerLineLastState = ChannelState.Dialing1)) Then
                                    If Me.CustomerLine_HookOffStartTime > Nothing Then
                                        Me.PhoneCall.CustomerLine_HookOffTime += timeNow - Me.CustomerLine_HookOffStartTime
                                        Me.CustomerLine_HookOffStartTime = System.DateTime.MinValue
                                    End If
                                End If
                                Me.CustomerLine_DialStartTime = timeNow
                                Me.PhoneCall.SetState(ConversationState.Dialing, timeNow)
                            End If
                        ' Alerting closes the hook-off or dial phase, depending on the previous
                        ' state, and always starts the alerting timer, even without a PhoneCall.
                        Case ChannelState.Alerting
                            If Not Me.PhoneCall Is Nothing Then
                                If (Me.CustomerLineLastState = ChannelState.Dialing Or (Me.CustomerLineLastState = ChannelState.Dialing1)) Then
                                    If Me.CustomerLine_HookOffStartTime > Nothing Then
                                        Me.PhoneCall.CustomerLine_HookOffTime += timeNow - Me.CustomerLine_HookOffStartTime
                                        Me.CustomerLine_HookOffStartTime = System.DateTime.MinValue
                                    End If
                                End If
                                If Me.CustomerLineLastState = ChannelState.Connecting Then
                                    If Me.CustomerLine_DialStartTime > Nothing Then
                                        Me.PhoneCall.CustomerLine_DialTime += timeNow - Me.CustomerLine_DialStartTime
                                        Me.CustomerLine_DialStartTime = System.DateTime.MinValue
                                    End If
                                End If
                                Me.PhoneCall.SetState(ConversationState.Alerting, timeNow)
                            End If
                            Me.CustomerLine_AlertingStartTime = timeNow
                        Case ChannelState.Active
                            ' When the line goes from Connecting straight to Active, Alerting is
                            ' handled first through a recursive call. That call books the dial
                            ' time and leaves CustomerLineLastState at Alerting, so the checks
                            ' below then book an alerting time of about zero.
                            If lastCustomerLineState = ChannelState.Connecting Then
                                Me.CustomerLineStateChanged(ChannelState.Alerting)
                            End If
                            Trace.Info("Customer line is active with agent ", VellaTo.GeneralFunctions.OTOS(Me.Agent))
                            Me.CustomerConnected = True
                            If Not Me.PhoneCall Is Nothing Then
                                If (Me.CustomerLineLastState = ChannelState.Dialing Or (Me.CustomerLineLastState = ChannelState.Dialing1)) Then
                                    If Me.CustomerLine_HookOffStartTime > Nothing Then
                                        Me.PhoneCall.CustomerLine_HookOffTime += timeNow - Me.CustomerLine_HookOffStartTime
                                        Me.CustomerLine_HookOffStartTime = System.DateTime.MinValue
                                    End If
                                End If
                                If Me.CustomerLineLastState = ChannelState.Connecting Then
                                    If Me.CustomerLine_DialStartTime > Nothing Then
                                        Me.PhoneCall.CustomerLine_DialTime += timeNow - Me.CustomerLine_DialStartTime
                                        Me.CustomerLine_DialStartTime = System.DateTime.MinValue
                                    End If
                                End If
                                If Me.CustomerLineLastState = ChannelState.Alerting Then
                                    If Me.CustomerLine_AlertingStartTime > Nothing Then
                                        Me.PhoneCall.CustomerLine_AlertingTime += timeNow - Me.CustomerLine_AlertingStartTime
                                        Me.CustomerLine_AlertingStartTime = System.DateTime.MinValue
                                    End If
                                End If
                                ' A predictive call is Connected only when the agent line is
                                ' already Active; otherwise it is InQueue until an agent answers.
                                ' A broadcast call counts as Connected as soon as the customer
                                ' answers.
                                If Me.ConversationType = ConversationType.PredictiveDialer Then
                                    If Me.AgentLineState = ChannelState.Active Then
                                        Me.PhoneCall.SetState(ConversationState.Connected, timeNow)
                                    Else
                                        Me.PhoneCall.SetState(ConversationState.InQueue, timeNow)
                                    End If
                                ElseIf Me.ConversationType = ConversationType.PredictiveBroadcast Then
                                    Me.PhoneCall.SetState(ConversationState.Connected, timeNow)
                                End If
                            End If
                            Me.CustomerLine_ConversationStartTime = timeNow
                            ' Predictive calls always start an agent search. Broadcast calls
                            ' search for an agent only when FixedActionTarget is exactly "#".
                            ' Otherwise the campaign's BROADCAST_<ID>.wav from the common
                            ' application data folder is played on a task, and a missing file
                            ' closes the campaign with a warning.
                            If Me.ConversationType = ConversationType.PredictiveDialer Then
                                Me.SelectAgent()
                            ElseIf Me.ConversationType = ConversationType.PredictiveBroadcast Then
                                If Not String.IsNullOrEmpty(Me.Campaign.FixedActionTarget) AndAlso Me.Campaign.FixedActionTarget = "#" Then
                                    Me.SelectAgent()
                                Else
                                    Dim WaveFilePath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath() & "\Server\Audio\BROADCAST_" & Me.Campaign.ID & ".wav"
                                    If File.Exists(WaveFilePath) Then
                                        Task.Factory.StartNew(
                                            Sub()
                                                Try
                                                    Me.CustomerLine.DispPlaySoundFile(WaveFilePath, 0, 1000)
                                                Catch ex As Exception
                                                    Trace.Error(ex)
                                                End Try
                                            End Sub
                                        )
                                    Else
                                        GlobalElements.CloseCampaignWithWarning(Me.Campaign, True, "File failed: " & WaveFilePath)
                                    End If
                                    ' A non-empty FixedActionTarget other than "#" hooks off the
                                    ' agent line, presenting the customer's number and name. When
                                    ' that line reaches Dialing, AgentLineStateChanged dials the
                                    ' fixed target.
                                    If Not String.IsNullOrEmpty(Me.Campaign.FixedActionTarget) Then
                                        Me.AgentLine.DispHookOffEx2(Me.CustomerData.Phone, 1, Me.CustomerData.Phone, CustomerData.FirstName & " " & CustomerData.SurName)
                                    End If
                                End If
                            End If
                        ' Busy and Knocking store the state and reason before calling
                        ' UnregisterPhonecall, then still fall through to the common bookkeeping
                        ' below.
                        Case ChannelState.Busy
                            If Not Me.PhoneCall Is Nothing Then Me.PhoneCall.SetState(ConversationState.Busy, timeNow)
                            Me.CustomerLineLastState = newState
                            Me.CustomerLineLastDisconnectReason = DiscReason
                            Trace.Info("CustomerLine: Busy, Unregister Phonecall")
                            Me.UnregisterPhonecall()
                        Case ChannelState.Knocking
                            If Not Me.PhoneCall Is Nothing Then Me.PhoneCall.SetState(ConversationState.Interruption, timeNow)
                            Me.CustomerLineLastState = newState
                            Me.CustomerLineLastDisconnectReason = DiscReason
                            Trace.Info("CustomerLine: Knocking, Unregister Phonecall")
                            Me.UnregisterPhonecall()
                        ' Inactive closes whichever phase was running, then maps the reason. Busy
                        ' marks the call Busy. Normal and Transferred leave the state alone.
                        ' NoAnswer can unregister a broadcast call with a DTMF or fixed target in
                        ' Mediastream mode. Any other reason marks the call Disconnected.
                        ' Conversation time is not booked here; CalculateStateDurations does that
                        ' in Finalizer.
                        Case ChannelState.Inactive
                            If Not Me.PhoneCall Is Nothing Then
                                If (Me.CustomerLineLastState = ChannelState.Dialing Or (Me.CustomerLineLastState = ChannelState.Dialing1)) Then
                                    If Me.CustomerLine_HookOffStartTime > Nothing Then
                                        Me.PhoneCall.CustomerLine_HookOffTime += timeNow - Me.CustomerLine_HookOffStartTime
                                        Me.CustomerLine_HookOffStartTime = System.DateTime.MinValue
                                    End If
                                End If
                                If Me.CustomerLineLastState = ChannelState.Connecting Then
                                    If Me.CustomerLine_DialStartTime > Nothing Then
                                        Me.PhoneCall.CustomerLine_DialTime += timeNow - Me.CustomerLine_DialStartTime
                                        Me.CustomerLine_DialStartTime = System.DateTime.MinValue
                                    End If
                                End If
                                If Me.CustomerLineLastState = ChannelState.Alerting Then
                                    If Me.CustomerLine_AlertingStartTime > Nothing Then
                                        Me.PhoneCall.CustomerLine_AlertingTime += timeNow - Me.CustomerLine_AlertingStartTime
                                        Me.CustomerLine_AlertingStartTime = System.DateTime.MinValue
                                    End If
                                End If
                                Select Case DiscReason
                                    Case DisconnectReason.Busy
                                        Me.PhoneCall.SetState(ConversationState.Busy, timeNow)
                                    Case DisconnectReason.Normal, DisconnectReason.Transferred
                                        'nop
                                    Case DisconnectReason.NoAnswer
                                        If ((Not String.IsNullOrEmpty(Me.DTMFTarget)) Or (Not String.IsNullOrEmpty(Me.Campaign.FixedActionTarget))) Then
                                            If Not Me.PhoneCall Is Nothing AndAlso Me.PhoneCall.ConversationType = ConversationType.PredictiveBroadcast AndAlso Me.MediastreamMode = MediastreamMode.Mediastream Then
                                                Trace.Info("Unregister PredictiveBroadcast call ", Me.PhoneCall)
                                                If Not Me.PhoneCall Is Nothing Then Me.PhoneCall.Unregister(CType(53, wellevex.UnregisterReason))
                                            End If
                                        End If
                                    Case Else
                                        Me.PhoneCall.SetState(ConversationState.Disconnected, timeNow)

                                End Select
                            End If
                    End Select
                    If Not Me.PhoneCall Is Nothing Then
                        ' Conversation times above 100000 seconds (27 h 46 min 40 s) are reset to
                        ' zero before they are traced.
                        If Me.PhoneCall.CustomerLine_ConversationTime > New TimeSpan(0, 0, 100000) Then Me.PhoneCall.CustomerLine_ConversationTime = TimeSpan.Zero
                        If Me.PhoneCall.AgentLine_ConversationTime > New TimeSpan(0, 0, 100000) Then Me.PhoneCall.AgentLine_ConversationTime = TimeSpan.Zero
                        Trace.Info("Customer Line HookOff Time     : ", Me.PhoneCall.CustomerLine_HookOffTime)
                        Trace.Info("Customer Line Dial Time        : ", Me.PhoneCall.CustomerLine_DialTime)
                        Trace.Info("Customer Line Alerting Time    : ", Me.PhoneCall.CustomerLine_AlertingTime)
                        Trace.Info("Customer Line Conversation Time: ", Me.PhoneCall.CustomerLine_ConversationTime)
                    End If
                Else
                    GlobalElements.CloseCampaignWithWarning(Me.Campaign, True, DiscReason)
                End If
            Else
                GlobalElements.CloseCampaignWithWarning(Me.Campaign, True, DiscReason)
            End If
            ' The new state is stored for every event that passed the early exits, including one
            ' that just closed the campaign.
            Me.CustomerLineState = newState
            Me.CustomerLineLastState = newState
            Me.CustomerLineLastDisconnectReason = DiscReason
            Trace.Info("Customer Line state changed to ", CustomerLineState, " with reason ", Me.CustomerLineLastDisconnectReason.ToString, " and CallID ", CallIDToCustomer)
            ' These steps read the freshly stored state. PlayToRTP starts or stops waiting audio,
            ' Check unregisters once the customer line is Inactive, TransferLine joins customer
            ' and agent in Mediastream mode, and StopPlaySoundFile ends broadcast audio.
            Me.PlayToRTP()
            Me.TraceState()
            Me.Check()
            ' TransferLine and StopPlaySoundFile are skipped for ClientlineBusyBusy events.
            If Not DiscReason = DisconnectReason.ClientlineBusyBusy Then
                Me.TransferLine()
                Me.StopPlaySoundFile()
            End If
        Catch ex As COMException
            Try
                Trace.Error(ex)
                Me.CustomerLineLastDisconnectReason = DisconnectReason.ErrorNoConnection
                Me.CustomerLineLastState = ChannelState.Inactive
                Me.UnregisterPhonecall()
                GlobalElements.SendOrStoreAdminMessage(New MSG_Admin_GeneralInfo() With {
                                        .InfoText = ex.Message,
                                        .InfoType = ex.Message,
                                        .InfoHead = "Predictive Dialer"})
                Me.Campaign.ManualOpen = False
                CampaignAdminTasks.Save_Campaign(Me.Campaign, False)
            Catch ex1 As Exception
                Trace.Error(ex1)
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' State machine for the agent line. It ignores repeats of AgentLineState and Activating.
    ''' ClientlineBusyBusy alone closes the campaign, with False as the second argument instead of
    ''' True. Dialing sends the extension of the selected agent, else the DTMF target, else the
    ''' campaign's fixed target, as long as the customer line is not Inactive. Alerting notifies the
    ''' agent, Active completes the connection, and Inactive either ends the call or drops the agent
    ''' and searches again.
    ''' </summary>
    Private Sub AgentLineStateChanged(newState As ChannelState)
        Try
            If Me.AgentLine Is Nothing Then Exit Sub
            If newState = ChannelState.Activating Then Exit Sub
            If Me.AgentLineState = newState Then Exit Sub
            Dim DiscReason As DisconnectReason = CType(Me.AgentLine.DispDiscReason, DisconnectReason)
            If Not DiscReason = DisconnectReason.ClientlineBusyBusy Then
                Trace.Info("Agent LSC: ", Me.AgentLineState, " => ", newState, " (", DiscReason, ")", ", CallIDToCustomer: ", Me.CallIDToAgent)
                ' Falls back to MyGUID when the customer line never reported a call id.
                If String.IsNullOrEmpty(Me.CallIDToCustomer) Then Me.CallIDToCustomer = Me.MyGUID.ToString()
                If CType(Me.AgentLine.DispCallId, Integer) > 0 AndAlso String.IsNullOrEmpty(Me.CallIDToAgent) Then
                    Me.CallIDToAgent = Me.AgentLine.DispCallId.ToString()
                End If
                Dim timeNow As DateTime = wellevex.ServerTime.Now
                Select Case newState
                    Case ChannelState.Dialing, ChannelState.Dialing1
                        ' The search is over once the agent line dials, and the hook-off phase of
                        ' the agent line starts now.
                        Me.StartSearch = False
                        Me.AgentLine_HookOffStartTime = timeNow
                        If Not Me.Agent Is Nothing Then
                            ' LastAgent records the agent who was dialed, or an empty string when
                            ' a DTMF or fixed target is dialed instead.
                            Me.CustomerData.LastAgent = Me.Agent.Name
                            If Not Me.CustomerLineLastState = ChannelState.Inactive Then

                                If DiscReason = DisconnectReason.Normal Then
                                    Trace.Info("Dial AgentLine to ", Me.Agent.Extension)
                                    Task.Factory.StartNew(
                                        Sub()
                                            Try
                                                ' Agent and AgentLine are checked again inside the
                                                ' task, because Agent may have been set to Nothing,
                                                ' for example by Finalizer, before the task runs.
                                                If Not Me.Agent Is Nothing AndAlso Not Me.AgentLine Is Nothing Then
                                                    Me.AgentLine.DispDial(Me.Agent.Extension)
                                                Else
                                                    Trace.Info("Dial AgentLine stopped, no line or no agent")
                                                    Me.HookOnAllLines()
                                                End If
                                            Catch ex As Exception
                                                Trace.Error(ex)
                                            End Try
                                        End Sub
                                    )
                                Else
                                    Trace.Info("Dial AgentLine to ", Me.Agent.Extension, " stopped", ", wrong reason ", DiscReason, "HookOn lines")
                                    Me.HookOnAllLines()
                                End If
                            End If
                        Else
                            Me.CustomerData.LastAgent = ""
                            ' A DTMF target chosen by the customer takes precedence over the
                            ' campaign's fixed target.
                            If Not String.IsNullOrEmpty(Me.DTMFTarget) Then
                                If Not Me.CustomerLineLastState = ChannelState.Inactive Then
                                    If DiscReason = DisconnectReason.Normal Then
                                        Trace.Info("Dial TargetLine to ", Me.DTMFTarget)
                                        Task.Factory.StartNew(
                                            Sub()
                                                Try
                                                    Me.AgentLine.DispDial(Me.DTMFTarget)
                                                Catch ex As Exception
                                                    Trace.Error(ex)
                                                End Try
                                            End Sub
                                        )
                                    Else
                                        Trace.Info("Dial TargetLine to ", Me.DTMFTarget, " stopped", ", wrong reason ", DiscReason, "HookOn lines")
                                        Me.HookOnAllLines()
                                    End If
                                End If
                            Else
                                If Not String.IsNullOrEmpty(Me.Campaign.FixedActionTarget) Then
                                    If Not Me.CustomerLineLastState = ChannelState.Inactive Then
                                        If DiscReason = DisconnectReason.Normal Then
                                            Trace.Info("Dial TargetLine to ", Me.Campaign.FixedActionTarget)
                                            Task.Factory.StartNew(
                                                Sub()
                                                    Try
                                                        Me.AgentLine.DispDial(Me.Campaign.FixedActionTarget)
                                                    Catch ex As Exception
                                                        Trace.Error(ex)
                                                    End Try
                                                End Sub
                                            )
                                        Else
                                            Trace.Info("Dial TargetLine to ", Me.Campaign.FixedActionTarget, " stopped", ", wrong reason ", DiscReason, "HookOn lines")
                                            Me.HookOnAllLines()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ' Connecting closes whichever agent-line phase was running, including a
                    ' conversation, and the search interval that SetAgent started. It then starts
                    ' the agent dial phase.
                    Case ChannelState.Connecting
                        If Not Me.PhoneCall Is Nothing Then
                            If (Me.AgentLineState = ChannelState.Dialing) Or (Me.AgentLineState = ChannelState.Dialing1) Then
                                If Me.AgentLine_HookOffStartTime > Nothing Then
                                    Me.PhoneCall.AgentLine_HookOffTime += timeNow - Me.AgentLine_HookOffStartTime
                                    Me.AgentLine_HookOffStartTime = System.DateTime.MinValue
                                End If
                            End If
                            If Me.AgentLineState = ChannelState.Alerting Then
                                If Me.AgentLine_AlertingStartTime > Nothing Then
                                    Me.PhoneCall.AgentLine_AlertingTime += timeNow - Me.AgentLine_AlertingStartTime
                                    Me.AgentLine_AlertingStartTime = System.DateTime.MinValue
                                End If
                            End If
                            If Me.AgentLineState = ChannelState.Active Then
                                If Me.AgentLine_ConversationStartTime > Nothing Then
                                    Me.PhoneCall.AgentLine_ConversationTime += timeNow - Me.AgentLine_ConversationStartTime
                                    Me.AgentLine_ConversationStartTime = System.DateTime.MinValue
                                End If
                            End If
                            If Me.AgentLine_SearchTime > Nothing Then
                                Me.PhoneCall.AgentLine_SearchTime += timeNow - Me.AgentLine_SearchTime
                                Me.AgentLine_SearchTime = System.DateTime.MinValue
                            End If
                        End If
                        Me.AgentLine_DialStartTime = timeNow
                        If Not Me.PhoneCall Is Nothing Then Me.PhoneCall.SetState(ConversationState.AgentDialing, timeNow)
                    ' Alerting and Knocking are handled alike. The call id is refreshed from the
                    ' line every time, and an assigned agent is sent the conversation through
                    ' SendAgentConversationMessage.
                    Case ChannelState.Alerting, ChannelState.Knocking
                        If Not Me.PhoneCall Is Nothing Then
                            If (Me.AgentLineState = ChannelState.Dialing) Or (Me.AgentLineState = ChannelState.Dialing1) Then
                                If Me.AgentLine_HookOffStartTime > Nothing Then
                                    Me.PhoneCall.AgentLine_HookOffTime += timeNow - Me.AgentLine_HookOffStartTime
                                    Me.AgentLine_HookOffStartTime = System.DateTime.MinValue
                                End If
                            End If
                            If Me.AgentLineState = ChannelState.Connecting Then
                                If Me.AgentLine_DialStartTime > Nothing Then
                                    Me.PhoneCall.AgentLine_DialTime += timeNow - Me.AgentLine_DialStartTime
                                    Me.AgentLine_DialStartTime = System.DateTime.MinValue
                                End If
                            End If
                            If Me.AgentLineState = ChannelState.Active Then
                                If Me.AgentLine_ConversationStartTime > Nothing Then
                                    Me.PhoneCall.AgentLine_ConversationTime += timeNow - Me.AgentLine_ConversationStartTime
                                    Me.AgentLine_ConversationStartTime = System.DateTime.MinValue
                                End If
                            End If
                        End If
                        Me.AgentLine_AlertingStartTime = timeNow
                        Me.CallIDToAgent = Me.AgentLine.DispCallId.ToString()
                        If Not Me.PhoneCall Is Nothing Then Me.PhoneCall.SetState(ConversationState.AgentAlerting, timeNow)
                        If Not Me.Agent Is Nothing Then
                            If Not Me.PhoneCall Is Nothing Then
                                Me.Agent.SendAgentConversationMessage(Me.PhoneCall)
                            End If
                        End If
                    Case ChannelState.Active
                        If Me.CustomerLine.DispState = 9 Then
                            Trace.Info("Activate CustomerLine")
                            Me.CustomerLine.DispActivate()
                        End If
                        If Not Me.PhoneCall Is Nothing Then
                            If (Me.AgentLineState = ChannelState.Dialing) Or (Me.AgentLineState = ChannelState.Dialing1) Then
                                If Me.AgentLine_HookOffStartTime > Nothing Then
                                    Me.PhoneCall.AgentLine_HookOffTime += timeNow - Me.AgentLine_HookOffStartTime
                                    Me.AgentLine_HookOffStartTime = System.DateTime.MinValue
                                End If
                            End If
                            If Me.AgentLineState = ChannelState.Connecting Then
                                If Me.AgentLine_DialStartTime > Nothing Then
                                    Me.PhoneCall.AgentLine_DialTime += timeNow - Me.AgentLine_DialStartTime
                                    Me.AgentLine_DialStartTime = System.DateTime.MinValue
                                End If
                            End If
                            If Me.AgentLineState = ChannelState.Alerting Then
                                If Me.AgentLine_AlertingStartTime > Nothing Then
                                    Me.PhoneCall.AgentLine_AlertingTime += timeNow - Me.AgentLine_AlertingStartTime
                                    Me.AgentLine_AlertingStartTime = System.DateTime.MinValue
                                End If
                            End If
                        End If
                        ' AgentConnected is set here and nowhere else. In UpdateContact it turns a
                        ' customer who was connected into a Connected result.
                        Me.AgentConnected = True
                        Me.AgentLine_ConversationStartTime = timeNow
                        If Not Me.PhoneCall Is Nothing Then Me.PhoneCall.SetState(ConversationState.Connected, timeNow)
                    Case ChannelState.Inactive
                        If Not Me.PhoneCall Is Nothing Then
                            If Me.AgentLine_HookOffStartTime > Nothing Then
                                Me.PhoneCall.AgentLine_HookOffTime += timeNow - Me.AgentLine_HookOffStartTime
                                Me.AgentLine_HookOffStartTime = System.DateTime.MinValue
                            End If
                            If Me.AgentLine_DialStartTime > Nothing Then
                                Me.PhoneCall.AgentLine_DialTime += timeNow - Me.AgentLine_DialStartTime
                                Me.AgentLine_DialStartTime = System.DateTime.MinValue
                            End If
                            If Me.AgentLine_AlertingStartTime > Nothing Then
                                Me.PhoneCall.AgentLine_AlertingTime += timeNow - Me.AgentLine_AlertingStartTime
                                Me.AgentLine_AlertingStartTime = System.DateTime.MinValue
                            End If
                            If Me.AgentLine_SearchTime > Nothing Then
                                Me.PhoneCall.AgentLine_SearchTime += timeNow - Me.AgentLine_SearchTime
                                Me.AgentLine_SearchTime = System.DateTime.MinValue
                            End If
                        End If
                        ' NotDisconnected, RingingTimeoutNoanswer, -1 and Transferred (the customer line handed to
                        ' the agent) count as a normal end.
                        ' Without mediastreaming, the call is unregistered unless there is a
                        ' PostCallTransfer target or the call runs on a NIPO line. In that case
                        ' the helper line goes off-hook and HelperLineStateChanged dials
                        ' PostCallTransfer.
                        Select Case DiscReason
                            Case DisconnectReason.Normal, DisconnectReason.NoAnswer, CType(-1, DisconnectReason), DisconnectReason.Transferred
                                If (Me.Campaign.ConversationType = ConversationType.PredictiveDialer OrElse Me.Campaign.ConversationType = ConversationType.PredictiveBroadcast) AndAlso Me.MediastreamMode = MediastreamMode.Transfer Then
                                    If String.IsNullOrEmpty(Me.Campaign.PostCallTransfer) AndAlso (Me.PhoneCall Is Nothing OrElse Not Me.PhoneCall.Line.IsNipoLine) Then
                                        Me.UnregisterPhonecall()
                                    Else
                                        Task.Factory.StartNew(
                                            Sub()
                                                Try
                                                    Me.HelperLine.DispHookOff()
                                                Catch ex As Exception
                                                    Trace.Error(ex)
                                                End Try
                                            End Sub
                                        )
                                    End If
                                End If
                            ' A blocked target line starts special activity ID -2 for the agent.
                            ' Its SkipInEscalation flag is copied from the configured special
                            ' activity with that ID. The agent is then dropped and a new search
                            ' starts.
                            Case DisconnectReason.TargetlineBlocked
                                Dim SpecialActivity As New Struct_Activity() With {.ID = -2, .ErrorType = AgentErrorType.TargetLineBlocked}
                                SpecialActivity.SkipInEscalation = (From Activity In ServerDataAdminTasks.MCCServerData.SpecialActivitiesHandling.Keys Where Activity.ID = SpecialActivity.ID).FirstOrDefault.SkipInEscalation
                                Me.Agent.StartActivity(SpecialActivity, ActionActivator.ByServer, wellevex.ServerTime.Now)
                                Me.Agent = Nothing
                                Me.SelectAgent()
                            ' Any other reason counts as a rejection by the agent, unless the
                            ' connection itself was lost. The agent is then dropped and a new
                            ' search starts.
                            Case Else
                                If Not DiscReason = DisconnectReason.ErrorNoConnection Then Me.Agent.RejectedConversations += 1
                                Me.Agent = Nothing
                                Me.SelectAgent()
                        End Select
                End Select
                If Not Me.PhoneCall Is Nothing Then
                    If Me.PhoneCall.CustomerLine_ConversationTime > New TimeSpan(0, 0, 100000) Then Me.PhoneCall.CustomerLine_ConversationTime = TimeSpan.Zero
                    If Me.PhoneCall.AgentLine_ConversationTime > New TimeSpan(0, 0, 100000) Then Me.PhoneCall.AgentLine_ConversationTime = TimeSpan.Zero
                    Trace.Info("Agent Line Search Time      : ", Me.PhoneCall.AgentLine_SearchTime)
                    Trace.Info("Agent Line HookOff Time     : ", Me.PhoneCall.AgentLine_HookOffTime)
                    Trace.Info("Agent Line Dial Time        : ", Me.PhoneCall.AgentLine_DialTime)
                    Trace.Info("Agent Line Alerting Time    : ", Me.PhoneCall.AgentLine_AlertingTime)
                    Trace.Info("Agent Line Conversation Time: ", Me.PhoneCall.AgentLine_ConversationTime)
                End If
            Else
                GlobalElements.CloseCampaignWithWarning(Me.Campaign, False, DiscReason)
            End If
            Me.AgentLineState = newState
            Me.AgentLineDisconnectReason = DiscReason
            Trace.Info("Agent Line state changed to ", Me.AgentLineState, " with reason ", Me.AgentLineDisconnectReason.ToString, " and CallID ", CallIDToAgent)
            Me.PlayToRTP()
            If Not DiscReason = DisconnectReason.ClientlineBusyBusy Then
                Me.TransferLine()
                Me.StopPlaySoundFile()
            End If
        Catch ex As COMException
            Try
                Trace.Error(ex)
                Me.AgentLineDisconnectReason = DisconnectReason.ErrorNoConnection
                Me.AgentLineState = ChannelState.Inactive
            Catch ex1 As Exception
                Trace.Error(ex1)
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Queues a QueueAwaiter in GlobalElements.QueueAwaiters that describes the transfer and copies
    ''' the call's data and previously connected agents. Only if the agent line is Active or OnHold
    ''' does it enter transfer mode and hook off the helper line, presenting the agent's extension.
    ''' HelperLineStateChanged then dials TransferTarget and, on Active, hands the customer line to
    ''' the helper line.
    ''' </summary>
    Public Sub TransferCustomerTo(From As Struct_Agent, ToTarget As String, ToSkill As Struct_Skill, ToLanguage As Struct_Language)
        Try
            Dim transfer As New QueueAwaiter() With
                {
                    .From = From.ID,
                    .GUID = Me.PhoneCall.GUID,
                    .Target = ToTarget,
                    .Skill = ToSkill,
                    .Language = ToLanguage,
                    .AttachedData = Me.PhoneCall.AttachedData,
                    .Sender = Me.PhoneCall.Sender,
                    .Recipient = Me.PhoneCall.Recipient,
                    .ConversationType = Me.PhoneCall.ConversationType,
                    .PreviousConnectedAgents = Me.PhoneCall.PreviousConnectedAgents.ToList,
                    .RecordingPermitted = Me.PhoneCall.RecordingPermitted
                }
            GlobalElements.QueueAwaiters.TryAdd(transfer, wellevex.ServerTime.Now)
            Trace.Info("Transfer this customer to ", ToTarget)
            ' With the agent line in any other state, only the awaiter is queued. InTransfer stays
            ' False and no line is touched.
            If Me.AgentLineState = ChannelState.Active Or Me.AgentLineState = ChannelState.OnHold Then
                Me.InTransfer = True
                Me.TransferTarget = ToTarget
                If Not Me.Agent Is Nothing AndAlso Not String.IsNullOrEmpty(Me.Agent.Extension) Then
                    Trace.Info("HookOff Helper line with customers phone number to present ", Me.Agent.Extension)
                    Me.HelperLine.DispHookOffEx(Me.Agent.Extension, 0, "")
                Else
                    Trace.Info("HookOff Helper line with Number to present -")
                    Me.HelperLine.DispHookOff()
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as TransferCustomerTo, but with a SkillLanguageQueueAwaiter. It carries the
    ''' channel type and leaves out attached data, sender, recipient and previous agents.
    ''' </summary>
    Public Sub TransferCustomerToSkillLanguage(From As Struct_Agent, ToTarget As String, ToSkill As Struct_Skill, ToLanguage As Struct_Language)
        Try
            Dim transfer As New SkillLanguageQueueAwaiter() With
            {
                .ChannelType = Me.PhoneCall.ChannelType,
                .GUID = Me.PhoneCall.GUID,
                .From = From.ID,
                .Target = ToTarget,
                .Skill = ToSkill,
                .ConversationType = Me.PhoneCall.ConversationType,
                .Language = ToLanguage,
                .RecordingPermitted = Me.PhoneCall.RecordingPermitted
            }
            GlobalElements.QueueAwaiters.TryAdd(transfer, wellevex.ServerTime.Now)
            Trace.Info("Transfer this customer to ", ToTarget)
            If Me.AgentLineState = ChannelState.Active Or Me.AgentLineState = ChannelState.OnHold Then
                Me.InTransfer = True
                Me.TransferTarget = ToTarget
                If Not Me.Agent Is Nothing AndAlso Not String.IsNullOrEmpty(Me.Agent.Extension) Then
                    Trace.Info("HookOff Helper line with customers phone number to present ", Me.Agent.Extension)
                    Me.HelperLine.DispHookOffEx(Me.Agent.Extension, 0, "")
                Else
                    Trace.Info("HookOff Helper line with Number to present -")
                    Me.HelperLine.DispHookOff()
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The helper line serves two paths. With InTransfer False it is a post-call transfer after the
    ''' agent hung up in Transfer mode, and Campaign.PostCallTransfer is dialed. With InTransfer
    ''' True it is an agent-initiated transfer, and TransferTarget is dialed. The line going
    ''' Inactive hangs up all lines. Duplicate states are ignored.
    ''' </summary>
    Public Sub HelperLineStateChanged(newState As ChannelState)
        Try
            If Me.HelperLine Is Nothing Then Exit Sub
            If Me.LastHelperLineState = newState Then Exit Sub
            Dim DiscReason As DisconnectReason = CType(Me.HelperLine.DispDiscReason, DisconnectReason)
            If CType(Me.HelperLine.DispCallId, Integer) > 0 AndAlso String.IsNullOrEmpty(Me.CallIDToHelper) Then
                Me.CallIDToHelper = Me.HelperLine.DispCallId.ToString()
            End If
            Trace.Info("Helper Line state changed to " & newState.ToString & " with reason " & DiscReason.ToString & " and CallID " & Me.CallIDToHelper)
            Select Case newState
                Case ChannelState.Dialing, ChannelState.Dialing1
                    If Me.InTransfer = False Then
                        ' The helper line dials synchronously on the worker thread, unlike the
                        ' customer and agent lines, which dial on pool tasks.
                        Me.HelperLine.DispDial(Me.Campaign.PostCallTransfer)
                    Else
                        Me.HelperLine.DispDial(Me.TransferTarget)
                    End If
                Case ChannelState.Active
                    If Me.InTransfer = False Then
                        ' On the post-call path, the call is marked AgentDisconnected and loses
                        ' its agent once the follow-up target answers.
                        Me.PhoneCall.SetState(ConversationState.AgentDisconnected, wellevex.ServerTime.Now)
                        Me.PhoneCall.Agent = Nothing
                    Else
                        ' The customer is handed to the helper line. InTransfer is cleared only
                        ' afterwards, so UnregisterPhonecall stays blocked until the handover call
                        ' has returned.
                        Me.CustomerLine.DispTransferCall(Me.HelperLine)
                        Me.InTransfer = False
                        Me.TransferTarget = String.Empty
                    End If
                Case ChannelState.Inactive
                    Me.HookOnAllLines()
            End Select
            Me.LastHelperLineState = newState
            Me.PlayToRTP()
        Catch ex As COMException
            Try
                Trace.Error(ex)
                Me.LastHelperLineState = ChannelState.Inactive
                Me.HelperLineLastDisconnectReason = DisconnectReason.ErrorNoConnection
            Catch ex1 As Exception
                Trace.Error(ex1)
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Called from Finalizer to book conversation time that is still running. No state handler
    ''' closes the customer conversation phase, so it is booked only here; the agent's phase may
    ''' already be closed when its line left Active.
    ''' </summary>
    Private Sub CalculateStateDurations()
        Try
            If Me.CustomerLine_ConversationStartTime > Nothing Then
                Me.PhoneCall.CustomerLine_ConversationTime += wellevex.ServerTime.Now - Me.CustomerLine_ConversationStartTime
                Me.CustomerLine_ConversationStartTime = System.DateTime.MinValue
            End If
            If Me.AgentLine_ConversationStartTime > Nothing Then
                Me.PhoneCall.AgentLine_ConversationTime += wellevex.ServerTime.Now - Me.AgentLine_ConversationStartTime
                Me.AgentLine_ConversationStartTime = System.DateTime.MinValue
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only traces the abandoned case. The Abandoned result itself is set in UpdateContact.
    ''' </summary>
    Private Sub DetectAbandoned()
        Try
            If Me.CustomerConnected AndAlso Me.AgentConnected = False Then
                Trace.Info("Detected as Abandoned, Customer was connected and no Agent was connected")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs after every customer and agent event. In Mediastream mode, once both lines are Active,
    ''' the customer call is transferred onto the agent line; in Transfer mode it does nothing.
    ''' </summary>
    Private Sub TransferLine()
        Try
            If Me.CustomerLineState = ChannelState.Active AndAlso Me.AgentLineState = ChannelState.Active AndAlso Me.MediastreamMode = MediastreamMode.Mediastream Then
                Try
                    Trace.Info("Transfer customer line to agent line.")
                    Me.CustomerLine.DispTransferCall(Me.AgentLine)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stops the broadcast audio on the customer line once both lines are Active in a Transfer-mode
    ''' broadcast campaign.
    ''' </summary>
    Private Sub StopPlaySoundFile()
        Try
            If Me.CustomerLineState = ChannelState.Active AndAlso Me.AgentLineState = ChannelState.Active AndAlso Me.MediastreamMode = MediastreamMode.Transfer AndAlso Me.Campaign.ConversationType = ConversationType.PredictiveBroadcast Then
                Me.CustomerLine.DispStopPlaySoundFile()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Waiting audio for predictive calls, and for broadcast calls after
    ''' PrepareBroadcastAgentTransfer. While the customer is Active and the agent line Inactive, the
    ''' customer hears CONNECTWAIT_&lt;campaign ID&gt;.wav, or beep.wav if that file is missing. In
    ''' Transfer mode or for broadcast, an agent who answers while the customer is not Active or
    ''' OnHold hears one beep. Playback on both lines stops once the customer and either the agent
    ''' or the helper line are Active.
    ''' </summary>
    Private Sub PlayToRTP()
        Try
            If ConversationType = ConversationType.PredictiveDialer Or (ConversationType = ConversationType.PredictiveBroadcast AndAlso BroadcastTransferToAgent) Then

                If Me.AgentLineState = ChannelState.Inactive And Me.CustomerLineLastState = ChannelState.Active Then
                    Dim strFileName As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath() & "\Server\Audio\CONNECTWAIT_" & Me.Campaign.ID & ".wav"
                    Trace.Info("Use file: ", strFileName)
                    If File.Exists(strFileName) Then
                        Trace.Info("Play audio to Customer")
                        Me.CustomerLine.DispPlaySoundFile(strFileName, 1, 1)
                    Else
                        Trace.Info("Audio file to Customer not present")
                        Trace.Info("Use beep.wav")
                        Me.CustomerLine.DispPlaySoundFile(AppDomain.CurrentDomain.BaseDirectory & "\Audio\ToCustomer\beep.wav", 1, 1)
                    End If

                End If

                If Me.MediastreamMode = MediastreamMode.Transfer Or Me.ConversationType = ConversationType.PredictiveBroadcast Then
                    If Me.AgentLineState = ChannelState.Active And Not Me.CustomerLineLastState = ChannelState.Active And Not Me.CustomerLineLastState = ChannelState.OnHold And Not Me.AgentAudioPlaying Then
                        ' Set before playing, so the agent beep is started at most once per
                        ' session.
                        Me.AgentAudioPlaying = True
                        Dim strFileName As String = AppDomain.CurrentDomain.BaseDirectory & "\Audio\ToAgent\beep.wav"
                        Trace.Info("Use file: ", strFileName)
                        If File.Exists(strFileName) Then
                            Trace.Info("Play audio to Agent")
                            Me.AgentLine.DispPlaySoundFile(strFileName, 1, 1)
                        Else
                            Trace.Info("Audio file to Agent not present")
                            Trace.Info("Use beep.wav")
                            Me.AgentLine.DispPlaySoundFile(AppDomain.CurrentDomain.BaseDirectory & "\Audio\ToAgent\beep.wav", 1, 1)
                        End If
                    End If
                    ' The Or in parentheses lets an Active helper line also end the waiting audio.
                    If (Me.AgentLineState = ChannelState.Active OrElse Me.LastHelperLineState = ChannelState.Active) And Me.CustomerLineLastState = ChannelState.Active Then

                        Trace.Info("Stop PlayAudioFile to CustomerLine")
                        Me.CustomerLine.DispStopPlaySoundFile()
                        Trace.Info("Stop PlayAudioFile to AgentLine")
                        Me.AgentLine.DispStopPlaySoundFile()
                        Trace.Info("Stop playing audio and connect mediastreaming")

                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only flags the session and wakes the shared agent distributor through
    ''' GetNextAgentForCampaigns; the choice itself is made in SetAgent.
    ''' </summary>
    Public Sub SelectAgent()
        Try
            Trace.Info("Start Select Agent")
            Me.StartSearch = True
            PowerDialerGeneral.GetNextAgentForCampaigns.Set()

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tries to bind an agent to the call. A kept agent has the agent line hooked off again when
    ''' that line is Inactive. The search pauses while the customer line is not Alerting, Active or
    ''' Connecting. Without an agent, GetNextAgent picks one. If none is found, an Active customer
    ''' is hung up when DropCallOnNoAgent is set; otherwise waiting audio continues. A found agent
    ''' is checked and claimed under its SelectLock before the agent line is hooked off.
    ''' </summary>
    Public Sub SetAgent()
        Try
            If Not Me.PhoneCall Is Nothing Then
                Dim AgentSearchTime As DateTime = wellevex.ServerTime.Now
                Try
                    ' The search start is kept across repeated calls, so the booked search time
                    ' covers the whole wait. Example: first call at 10:00:00 and agent line
                    ' Connecting at 10:00:22 gives 22 s.
                    If Me.AgentLine_SearchTime = Nothing Then Me.AgentLine_SearchTime = AgentSearchTime
                    Trace.Info("Start Agent Search")
                    If Not Me.Agent Is Nothing Then
                        Trace.Info("Agent still here ", Me.Agent)
                        If Me.AgentLineState = ChannelState.Inactive Then
                            If Not Me.AgentLine Is Nothing Then Me.AgentLine.DispHookOffEx2(Me.CustomerData.Phone, 1, Me.CustomerData.Phone, CustomerData.FirstName & " " & CustomerData.SurName)
                        End If
                    End If
                    If Not (Me.CustomerLineLastState = ChannelState.Alerting Or Me.CustomerLineLastState = ChannelState.Active Or Me.CustomerLineLastState = ChannelState.Connecting) Then
                        Trace.Info("Customer line in unexpected state ", Me.CustomerLineLastState)
                        ' UnexpectedTime keeps only the first moment of an unbroken run of
                        ' unexpected states.
                        If Not Me.UnexpectedSeen Then
                            Me.UnexpectedTime = AgentSearchTime
                        End If
                        Me.UnexpectedSeen = True
                    Else
                        Me.UnexpectedSeen = False
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
                Try
                    If Me.UnexpectedSeen = False AndAlso Me.Agent Is Nothing Then
                        Trace.Info("Get Agent")
                        If Not Me.PhoneCall.State = ConversationState.AgentSearching Then
                            Me.PhoneCall.SetState(ConversationState.AgentSearching, AgentSearchTime)
                        End If
                        Try
                            Me.Agent = Me.GetNextAgent(AgentSearchTime)
                            If Me.Agent Is Nothing Then
                                If Not Me.Campaign Is Nothing Then
                                    If Me.Campaign.DropCallOnNoAgent Then
                                        If Not Me.CustomerLine Is Nothing Then
                                            If Me.CustomerLineState = ChannelState.Active Then
                                                Me.ContactDropped = True
                                                Trace.Info("Hookon CustomerLine. No Agent available, Drop Call by Campaign Rule")
                                                Me.CustomerLine.DispHookOn()
                                                ' Exit Try skips the "No Agent available" trace
                                                ' after the customer has been dropped.
                                                Exit Try
                                            End If
                                        End If
                                    Else
                                        Me.PlayToRTP()
                                        Trace.Info("No Agent available, wait for State Changes")
                                    End If
                                End If
                                Trace.Info("No Agent available")
                            Else
                                ' SelectLock serialises sessions picking the same agent. A marked
                                ' agent or an agent whose line is not Inactive is dropped and
                                ' triggers a new search round instead of a dial.
                                SyncLock Me.Agent.SelectLock
                                    Trace.Info("Agent found ", Me.Agent)
                                    If Me.Agent.Marked Then
                                        Trace.Info(Me.Agent, " is already marked. Restart agent search.")
                                        Me.Agent = Nothing
                                        Me.PlayToRTP()
                                        PowerDialerGeneral.GetNextAgentForCampaigns.Set()
                                    ElseIf Not Me.Agent.EffectiveLineState = ChannelState.Inactive Then
                                        Trace.Info(Me.Agent, " line state is not inactive. Restart agent search.")
                                        Me.Agent = Nothing
                                        Me.PlayToRTP()
                                        PowerDialerGeneral.GetNextAgentForCampaigns.Set()
                                    ElseIf Not (Me.CustomerLineLastState = ChannelState.Alerting Or Me.CustomerLineLastState = ChannelState.Active Or Me.CustomerLineLastState = ChannelState.OnHold Or Me.CustomerLineLastState = ChannelState.Connecting) Then
                                        Trace.Info("Customer line in unexpected state")
                                    Else
                                        Trace.Info("Dial to ", Me.Agent)
                                        ' Marked is the claim other sessions test under the same
                                        ' lock. Finalizer clears it again only while the call is
                                        ' still AgentSearching or AgentDialing.
                                        Me.Agent.Marked = True
                                        Me.PhoneCall.Agent = Me.Agent
                                        Me.PhoneCall.Sender = Me.Agent.Extension
                                        Me.Agent.DialerCall = Me.PhoneCall
                                        Trace.Info("Hook off line for ", Me.Agent)
                                        ' The agent line presents the customer's number and name.
                                        ' AgentLineStateChanged dials the agent's extension when
                                        ' this line reaches Dialing.
                                        If Not Me.AgentLine Is Nothing Then Me.AgentLine.DispHookOffEx2(Me.CustomerData.Phone, 1, Me.CustomerData.Phone, CustomerData.FirstName & " " & CustomerData.SurName)
                                    End If
                                End SyncLock
                            End If
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try

                    Else
                        Trace.Info("Agent still here")
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            Else
                Trace.Info("No Phone Call")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hooks the customer line off at most once per session and starts the hook-off timer. The
    ''' digits are dialed later by CustomerLineStateChanged on Dialing. The number shown is the
    ''' contact's alternative number if set, else the campaign's NumberToPresent, else the line's
    ''' default.
    ''' </summary>
    Private Sub DialCustomer()
        Try
            If Me.Started = False Then Exit Sub

            If Me.CustomerDialed Then Exit Sub
            Me.CustomerDialed = True
            Trace.Info("Dial contact timer event occurred")
            Try
                If Not Me.Campaign Is Nothing Then
                    If Not Me.CustomerLine Is Nothing Then
                        Me.CustomerLine_HookOffStartTime = wellevex.ServerTime.Now
                        If Not String.IsNullOrEmpty(Me.CustomerData.AlternativeNumberToPresent) Then
                            Trace.Info("HookOff Customers line with Alternative Number to present ", Me.CustomerData.AlternativeNumberToPresent)
                            Me.CustomerLine.DispHookOffEx(Me.CustomerData.AlternativeNumberToPresent, 0, "")
                        ElseIf Not String.IsNullOrEmpty(Me.Campaign.NumberToPresent) Then
                            Trace.Info("HookOff Customers line with Campaign Number to present ", Me.Campaign.NumberToPresent)
                            Me.CustomerLine.DispHookOffEx(Me.Campaign.NumberToPresent, 0, "")
                        Else
                            Trace.Info("HookOff Customers line with Number to present -")
                            Me.CustomerLine.DispHookOff()
                        End If
                    Else
                        Trace.Info("No CustomerLine")
                        Me.UnregisterPhonecall()
                    End If
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Registers the session with its campaign under a new GUID. It copies type and mode from the
    ''' campaign, type first as MediastreamMode requires. A broadcast session also takes one
    ''' licensed broadcast line from the shared counter. _CreationState reports Success, NoLicense
    ''' or Error; a NoLicense session stays registered in PowerDialerSessions.
    ''' </summary>
    Public Sub New(sessionCampaign As Campaign)
        Try
            Me.MyGUID = Guid.NewGuid.ToString()
            Me.Campaign = sessionCampaign
            Me.Campaign.PowerDialerSessions.TryAdd(Me.MyGUID, Me)
            Me.ConversationType = sessionCampaign.ConversationType
            Me.MediastreamMode = sessionCampaign.MediastreamMode

            Me._CreationState = CCServer.CreationState.Success
            If Me.ConversationType = ConversationType.PredictiveBroadcast Then
                ' Example: with 10 licensed lines and 9 in use, the count becomes 10, and the next
                ' broadcast session gets NoLicense. Finalizer decrements the counter for each
                ' broadcast session.
                If CCServer.Campaign.TotalBroadcastLines < GlobalElements.MaxLicensedBroadcastLines Then
                    Interlocked.Increment(CCServer.Campaign.TotalBroadcastLines)
                    Trace.Info("[TOTAL BROADCAST LINES: ", CCServer.Campaign.TotalBroadcastLines, "]")
                Else
                    Trace.Info("No Broadcast Line Licenses available")
                    Me._CreationState = CCServer.CreationState.NoLicense
                End If

            End If
        Catch ex As Exception
            Try
                ' On error, the session registration made above is undone before the state is set
                ' to Error.
                If Me.Campaign.PowerDialerSessions.ContainsKey(Me.MyGUID) Then Me.Campaign.PowerDialerSessions.TryRemove(Me.MyGUID, Me)
                Me._CreationState = CCServer.CreationState.Error
            Catch ex1 As Exception
                Trace.Error(ex1)
            End Try
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after each customer line event. Once the customer line is Inactive, the call is
    ''' unregistered if no agent ever connected, or in Transfer mode. In Mediastream mode with a
    ''' connected agent, this method leaves the call registered.
    ''' </summary>
    Private Sub Check()

        Try

            If Me.CustomerLineLastState <> ChannelState.Inactive Then Exit Sub
            If Not Me.AgentConnected OrElse Me.MediastreamMode = MediastreamMode.Transfer Then
                Me.UnregisterPhonecall()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Common exit for ending the call. It does nothing while a transfer is pending or once
    ''' Finalizing is set, and otherwise passes reason value 0 to PhoneCall.Unregister.
    ''' </summary>
    Private Sub UnregisterPhonecall()
        Try
            If Me.InTransfer = False Then
                Trace.Info("Unregister phonecall")
                If Not Me.Finalizing Then
                    Me.PhoneCall.Unregister(CType(0, wellevex.UnregisterReason))
                End If
            Else
                Trace.Info("Unregister phonecall stopped, in Transfer!")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Public Sub TraceState()
        Try
            Trace.Info(String.Format("Check for dialing timeout CustomerLine({0})", Me.CustomerLineLastState))
            Trace.Info(String.Format("Check for dialing timeout AgentLine   ({0})", Me.AgentLineState))
            Trace.Info(String.Format("Check for dialing timeout HelperLine  ({0})", Me.LastHelperLineState))
            Trace.Info(String.Format("Check for dialing timeout Phonecall   ({0})", If(Me.PhoneCall Is Nothing, "NOSTATE", Me.PhoneCall.State.ToString)))
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Hangs up each held line whose DispState is not 0; those with 0 are traced as inactive and
    ''' skipped. Only when all three lines exist and are all skipped is the call unregistered here.
    ''' The trace names the two calling methods taken from the stack.
    ''' </summary>
    Public Sub HookOnAllLines()
        Try
            Trace.Info("HookOn lines", ", Caller: ", New StackFrame(1, True).GetMethod().Name, ", ", New StackFrame(2, True).GetMethod().Name)
            Dim bSkipCustomerLine As Boolean = False
            Dim bSkipAgentLine As Boolean = False
            Dim bSkipHelperLine As Boolean = False
            If Not Me.CustomerLine Is Nothing Then
                If Me.CustomerLine.DispState = 0 Then
                    Trace.Info("CustomerLine is inactive")
                    bSkipCustomerLine = True
                Else
                    Trace.Info("HookOn CustomerLine")
                    Me.CustomerLine.DispHookOn()
                End If
            End If
            If Not Me.AgentLine Is Nothing Then
                If Me.AgentLine.DispState = 0 Then
                    Trace.Info("AgentLine is inactive")
                    bSkipAgentLine = True
                Else
                    Trace.Info("HookOn AgentLine")
                    Me.AgentLine.DispHookOn()
                End If
            End If
            If Not Me.HelperLine Is Nothing Then
                If Me.HelperLine.DispState = 0 Then
                    Trace.Info("Helper Line is inactive")
                    bSkipHelperLine = True
                Else
                    Trace.Info("HookOn Helper Line")
                    Me.HelperLine.DispHookOn()
                End If
            End If
            If bSkipCustomerLine And bSkipAgentLine And bSkipHelperLine Then
                Trace.Info("All lines found as inactive, Unregister Phonecall")
                Me.UnregisterPhonecall()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Performs the teardown once. TryEnter lets a concurrent second call return at once, and
    ''' Finalizing turns later calls into no-ops. The contact result is computed while CustomerData,
    ''' Agent and line states still exist, then statistics and the campaign call count are written.
    ''' The handler is removed before lines are hung up, references are cleared, and the licence and
    ''' session slot are released. Finally the worker is woken so it can exit, and the lines go back
    ''' to the pool on a task.
    ''' </summary>
    Public Sub Finalizer(reason As wellevex.UnregisterReason)
        If Monitor.TryEnter(Me.FinalizerLock) Then
            Try
                Try
                    If Not Me.Finalizing Then
                        Me.Finalizing = True
                        Try
                            Trace.Info("Finalizer started, reason:", reason)
                            Me.CalculateStateDurations()
                            Me.DetectAbandoned()
                            ' The agent's mark is cleared only while this call still owns the
                            ' agent and is at AgentSearching or AgentDialing. A connected agent
                            ' keeps it.
                            If Not Me.Agent Is Nothing AndAlso Me.Agent.Marked AndAlso Not Me.Agent.DialerCall Is Nothing AndAlso Me.Agent.DialerCall Is Me.PhoneCall AndAlso (Me.PhoneCall.State = ConversationState.AgentSearching OrElse Me.PhoneCall.State = ConversationState.AgentDialing) Then Me.Agent.Marked = False
                            ' For these three unregister reason values, the customer result is
                            ' booked as Resetted, which UpdateContact maps to Rejected without
                            ' counting a contact.
                            If reason = CType(40, wellevex.UnregisterReason) Or reason = CType(39, wellevex.UnregisterReason) Or reason = CType(46, wellevex.UnregisterReason) Then Me.CustomerLineLastDisconnectReason = DisconnectReason.Resetted
                            Me.UpdateContact()
                            Me.PhoneCall.CreateDialerStatistics(Me.ConversationClass)
                            ' Only these results count toward the campaign's call counter, with
                            ' IsAbandoned passed along; for example, Busy, Fax and Incorrect are
                            ' not counted.
                            Dim CountAsCall As Boolean = Me.CustomerData.LastState = OutboundContactState.Connected OrElse
                                Me.CustomerData.LastState = OutboundContactState.Unreachable OrElse
                                Me.CustomerData.LastState = OutboundContactState.Abandoned OrElse
                                Me.CustomerData.LastState = OutboundContactState.Callback OrElse
                                Me.CustomerData.LastState = OutboundContactState.Appointment OrElse
                                Me.CustomerData.LastState = OutboundContactState.NoDialing OrElse
                                Me.CustomerData.LastState = OutboundContactState.AlertingTimeout OrElse
                                Me.CustomerData.LastState = OutboundContactState.Abandoned OrElse
                                Me.CustomerData.LastState = OutboundContactState.LostConnection
                            Dim IsAbandoned As Boolean = Me.CustomerData.LastState = OutboundContactState.Abandoned
                            If CountAsCall Then Me.Campaign.CountCall(IsAbandoned)
                            ' The handler is removed before HookOnAllLines, so the hang-up events
                            ' of these lines are no longer routed to this session.
                            PowerDialerGeneral.DialerLines.RemoveLineChangeHandler(Me)
                            Me.HookOnAllLines()
                            If Not Me.ConversationClass Is Nothing Then Me.ConversationClass = Nothing
                            If Not Me.CustomerData Is Nothing Then Me.CustomerData = Nothing
                            If Not Me.ContactManager Is Nothing Then Me.ContactManager = Nothing
                            If Not Me.Agent Is Nothing Then Me.Agent = Nothing
                            Me.AgentLineNumber = -1
                            Me.CustomerLineNumber = -1
                            Me.HelperLineNumber = -1
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                        Try
                            If Not Me.Campaign Is Nothing Then
                                If Me.ConversationType = ConversationType.PredictiveBroadcast Then
                                    Interlocked.Decrement(CCServer.Campaign.TotalBroadcastLines)
                                    Trace.Info("[TOTAL BROADCAST LINES: ", CCServer.Campaign.TotalBroadcastLines, "]")
                                End If
                                ' Removing the session from PowerDialerSessions lowers the
                                ' running-session count traced in the Start paths.
                                Me.Campaign.PowerDialerSessions.TryRemove(Me.MyGUID, Me)
                                Trace.Info(Me.Campaign.PowerDialerSessions.Count, " Session currently running after Session remove")
                            End If
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                        Try
                            ' Wakes HandleMessages so its loop sees Finalizing and ends.
                            WaitOnLineStateMessage.Set()
                            If Not Me.Agent Is Nothing Then PowerDialerGeneral.GetNextAgentForCampaigns.Set()
                            ' Lines are handed back on a separate task, so Finalizer returns
                            ' without waiting for the pool or the line manager.
                            Task.Run(
                                Sub()
                                    Me.ReuseLines()
                                End Sub
                            )
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                        Trace.Info("Finalizer terminated")
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            Finally
                Monitor.Exit(Me.FinalizerLock)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the three pool entries, then deletes the media link while LineManager is still set,
    ''' and only then drops LineManager. In the opposite order, RemoveMediaStreamingLink would find
    ''' no LineManager and skip the delete.
    ''' </summary>
    Private Sub ReuseLines()
        Try
            Dim StopWatchReuse As New Stopwatch()
            StopWatchReuse.Start()
            Trace.Info("Lines in Pool [reuse], pre: ", PowerDialerGeneral.DialerLines.Count())
            If Not CUL Is Nothing Then PowerDialerGeneral.DialerLines.ReuseLine(CUL)
            If Not AGL Is Nothing Then PowerDialerGeneral.DialerLines.ReuseLine(AGL)
            If Not ANL Is Nothing Then PowerDialerGeneral.DialerLines.ReuseLine(ANL)
            Trace.Info("Lines in Pool, [reuse] post: ", PowerDialerGeneral.DialerLines.Count(), " Reusing took: ", StopWatchReuse.Elapsed)
            StopWatchReuse.Reset()
            StopWatchReuse.Start()
            Me.RemoveMediaStreamingLink()
            Me.LineManager = Nothing
            Trace.Info("Remove Mediastream from LineManager took: ", StopWatchReuse.Elapsed)
            StopWatchReuse.Stop()
            StopWatchReuse = Nothing
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the link through the line manager when both exist. MediaStreamingLink is reset to
    ''' Nothing even when no LineManager was available.
    ''' </summary>
    Private Sub RemoveMediaStreamingLink()
        Try
            If Not String.IsNullOrEmpty(Me.MediaStreamingLink) Then
                Trace.Info("Remove MediastreamingLink")
                If Not Me.LineManager Is Nothing Then
                    Trace.Info("Remove MediastreamingLink from LineManager")
                    Me.LineManager.DispDeleteMediastreamingLink(Me.MediaStreamingLink)
                End If
                Me.MediaStreamingLink = Nothing
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the first contact class whose filter chain holds a regular expression matching the
    ''' contact's phone, searching classes, then their conversation class filters, then skill phone
    ''' filters. If none matches and no class was set earlier, DummyPhoneClass is used.
    ''' </summary>
    Private Sub Load_PhoneClass()
        Try
            For Each CheckedClass As ContactClass In PhoneClassAdminTasks.PhoneClasses.Values
                Trace.Info("Check Phoneclass ", CheckedClass.Name)
                For Each ClassFilter As Struct_ConversationClassFilter In ConversationClassAdminTasks.Get_ConversationClassFilter(CheckedClass).Values
                    Trace.Info("Check Phoneclass ", CheckedClass.Name, " for ", ClassFilter.Name)
                    For Each PhoneFilter As Struct_SkillConversationClassFilter In SkillPhonesAdminTasks.Get_SkillPhones(ClassFilter).Values
                        Trace.Info("Check Phoneclass ", CheckedClass.Name, " for ", ClassFilter.Name, " and filter ", PhoneFilter.RegExpression)
                        If RegExParser.RegExpressionMatches(Me.CustomerData.Phone, PhoneFilter.RegExpression) Then
                            Trace.Info("Check Phoneclass ", CheckedClass.Name, " for ", ClassFilter.Name, " and filter ", PhoneFilter.RegExpression, " matches ", Me.CustomerData.Phone)
                            Me.ConversationClass = CheckedClass
                            Exit Sub
                        End If
                        Trace.Info("Check Phoneclass ", CheckedClass.Name, " for ", ClassFilter.Name, " and filter ", PhoneFilter.RegExpression, " does not matche ", Me.CustomerData.Phone)
                    Next
                Next
            Next
            If Me.ConversationClass Is Nothing Then Me.ConversationClass = GlobalElements.DummyPhoneClass
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the session outcome into the contact's LastState, success flag, redial time and
    ''' contact count, then stores it through ContactManager. Precedence is fax, answering machine,
    ''' banned, then whether the customer connected, and finally the customer line's last state and
    ''' disconnect reason. Several failure reasons decrement NumberOfContacts again, undoing the
    ''' increment at the start.
    ''' </summary>
    Private Sub UpdateContact()
        Try
            Trace.Info("UpdateContact ", Me.CustomerData.SurName, ", LastCustomerLineState ", Me.CustomerLineLastState, " (", Me.CustomerLineLastDisconnectReason, ")", ", AgentLineState ", Me.AgentLineState, " (", Me.AgentLineDisconnectReason, ")", ", PhoneCall State ", If(Me.PhoneCall Is Nothing, "--", Me.PhoneCall.State.ToString))
            Me.CustomerData.ConversationSuccessful = OutboundConversationSuccessState.NoSuccess
            Me.CustomerData.NumberOfContacts += 1
            If Me.FaxDetected = True Then
                Me.CustomerData.LastState = OutboundContactState.Fax
                Me.CustomerData.ConversationSuccessful = CType(-1, OutboundConversationSuccessState)
            ElseIf Me.AnsweringMaschineDetected = True Then
                Me.CustomerData.LastState = OutboundContactState.AnsweringMaschine
                Me.CustomerData.ConversationSuccessful = CType(-1, OutboundConversationSuccessState)
            ElseIf Me.Banned = True Then
                Me.CustomerData.LastState = OutboundContactState.Banned
                Me.CustomerData.ConversationSuccessful = CType(-1, OutboundConversationSuccessState)
            ElseIf Me.CustomerConnected Then
                ' Broadcast calls count as Connected once the customer answered. Predictive calls
                ' also need a connected agent; otherwise the contact is Abandoned and redialed
                ' after RedialTimeAtAbandon seconds.
                If Me.AgentConnected Or Me.ConversationType = ConversationType.PredictiveBroadcast Then 'Connected with Customer
                    Me.CustomerData.LastState = OutboundContactState.Connected
                    Me.CustomerData.ConversationSuccessful = OutboundConversationSuccessState.Successful
                Else 'no agent available or assiged,  abandoned
                    Me.CustomerData.LastState = OutboundContactState.Abandoned
                    Me.CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtAbandon)
                End If
            Else
                ' The timeout counts the alerting time already booked on the call plus any alerting
                ' still running. Example: alerting from 10:00:00 to 10:00:45 and MaxAlertingTime 40
                ' gives 45 >= 40, so the flag is true and NoDialing is stored below.
                Me.AlertingTimeoutReached = (If(Me.PhoneCall Is Nothing, TimeSpan.Zero, Me.PhoneCall.CustomerLine_AlertingTime) + If(Me.CustomerLine_AlertingStartTime > Nothing, wellevex.ServerTime.Now - Me.CustomerLine_AlertingStartTime, TimeSpan.Zero)).TotalSeconds >= Me.Campaign.MaxAlertingTime
                ' A call whose state is Interruption, set on Knocking, is redialed after
                ' RedialTimeAtSecondaryCall seconds, whatever the disconnect reason.
                If (Not Me.PhoneCall Is Nothing) AndAlso Me.PhoneCall.State = ConversationState.Interruption Then
                    Me.CustomerData.LastState = OutboundContactState.Interruption
                    Me.CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtSecondaryCall)
                Else
                    Select Case Me.CustomerLineLastState
                        Case ChannelState.Knocking
                            Me.CustomerData.LastState = OutboundContactState.Interruption
                            Me.CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtSecondaryCall)
                        Case Else
                            Select Case Me.CustomerLineLastDisconnectReason
                                ' These line-busy reasons count as an incorrect contact and do not
                                ' use up a contact attempt. They set the same -1 success value as
                                ' fax and banned, and no redial time.
                                Case DisconnectReason.VoiceLineBusyBusy, DisconnectReason.RingingTimeoutBusy, DisconnectReason.ClientlineBusyBusy
                                    Me.CustomerData.NumberOfContacts -= 1
                                    Me.CustomerData.LastState = OutboundContactState.Incorrect
                                    Me.CustomerData.ConversationSuccessful = CType(-1, OutboundConversationSuccessState)
                                Case DisconnectReason.Unreachable
                                    Me.CustomerData.NumberOfContacts -= 1
                                    Me.CustomerData.LastState = OutboundContactState.ErrorOccurred
                                    Me.CustomerData.ConversationSuccessful = CType(-1, OutboundConversationSuccessState)
                                ' A normal hang-up without connection gives NoDialing when
                                ' alerting lasted at least MaxAlertingTime, and Unreachable
                                ' otherwise. Either way the contact is redialed after
                                ' RedialTimeAtUnreachable seconds.
                                Case DisconnectReason.Normal
                                    Me.CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)
                                    If Me.AlertingTimeoutReached Then
                                        Me.CustomerData.LastState = OutboundContactState.NoDialing
                                    Else
                                        Me.CustomerData.LastState = OutboundContactState.Unreachable
                                    End If
                                    Me.CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)
                                Case DisconnectReason.PermissionDenied
                                    Me.CustomerData.LastState = OutboundContactState.Unreachable
                                    Me.CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)
                                Case DisconnectReason.WrongNumber
                                    Me.CustomerData.NumberOfContacts -= 1
                                    Me.CustomerData.LastState = OutboundContactState.Incorrect
                                    Me.CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)
                                ' Reset or blocked-target endings mark the contact Rejected
                                ' without counting an attempt and without a redial time.
                                Case DisconnectReason.Resetted, DisconnectReason.TargetlineBlocked
                                    Me.CustomerData.NumberOfContacts -= 1
                                    Me.CustomerData.LastState = OutboundContactState.Rejected
                                    Me.CustomerData.ConversationSuccessful = CType(-1, OutboundConversationSuccessState)
                                Case DisconnectReason.Busy
                                    Me.CustomerData.LastState = OutboundContactState.Busy
                                    Me.CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtBusy)
                                ' A lost connection, including the COM-error path of
                                ' CustomerLineStateChanged, is not counted as an attempt but is
                                ' redialed like Unreachable.
                                Case DisconnectReason.ErrorNoConnection
                                    Me.CustomerData.NumberOfContacts -= 1
                                    Me.CustomerData.LastState = OutboundContactState.LostConnection
                                    Me.CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)
                                Case Else
                                    Me.CustomerData.RedialTime = wellevex.ServerTime.Now.AddSeconds(Me.Campaign.RedialTimeAtUnreachable)
                                    If Me.AlertingTimeoutReached Then
                                        Me.CustomerData.LastState = OutboundContactState.NoDialing
                                    Else
                                        Me.CustomerData.LastState = OutboundContactState.Unreachable
                                    End If
                            End Select
                    End Select
                End If
                Trace.Info(
                    "LastState: ",
                    Me.CustomerData.LastState,
                    " ConversationSuccessful:" & Me.CustomerData.ConversationSuccessful.ToString &
                    " RedialTime:" & Me.CustomerData.RedialTime.ToString &
                    " NumberOfContacts:" & Me.CustomerData.NumberOfContacts &
                    " Dropped:" & Me.ContactDropped.ToString)
                ' In this not-connected branch, a dropped contact overrides the result computed
                ' above with Abandoned.
                If Me.ContactDropped Then
                    Me.CustomerData.LastState = OutboundContactState.Abandoned
                End If
            End If
            Try
                ' An abandoned predictive contact is moved to the campaign named by
                ' SwitchToPreview instead of being updated, but only if that campaign exists and
                ' is a PreviewDialer campaign. If it does not, nothing is written for the contact.
                If Me.CustomerData.LastState = OutboundContactState.Abandoned And Me.Campaign.SwitchToPreview > 0 And Me.ConversationType = ConversationType.PredictiveDialer Then
                    Dim CampaignPreview As Struct_Campaign = Nothing
                    Dim PreviewDict As Dictionary(Of Integer, Struct_Campaign) = CampaignAdminTasks.Get_Campaign_Dict(False)
                    If Not PreviewDict Is Nothing AndAlso PreviewDict.ContainsKey(Me.Campaign.SwitchToPreview) Then
                        CampaignPreview = PreviewDict(Me.Campaign.SwitchToPreview)
                        If Not CampaignPreview Is Nothing AndAlso CampaignPreview.ConversationType = ConversationType.PreviewDialer Then
                            Me.ContactManager.MoveContactToCampaign(Me.CustomerData, CampaignPreview.Name)
                        End If
                    End If
                Else
                    Me.ContactManager.UpdateContact(Me.CustomerData)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Discards pending line events and wakes the worker. The worker leaves its loop only if
    ''' Finalizing or ServerStopped is also True at that moment.
    ''' </summary>
    Public Sub Terminate()
        Trace.Info("Force Terminated")
        Try
            If Not LineStateMessages Is Nothing Then
                Do While LineStateMessages.Count <> 0
                    Dim Message As LineMessage = Nothing
                    LineStateMessages.TryDequeue(Message)
                Loop
            End If
            WaitOnLineStateMessage.Set()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Receives line events. It returns True when lineNumber belongs to one of this session's lines
    ''' and False otherwise. After finalization or server stop, owned events are claimed but
    ''' dropped. For an already unregistered call, any state other than Activating or Inactive makes
    ''' a task hang up all lines. Otherwise the event is queued for the worker.
    ''' </summary>
    Public Function LineStateChange(msg As SwyxWareRelated.LineMessage, param As Integer, lineNumber As Integer, lineState As ChannelState) As Boolean Implements IHandleLineStateChange.LineStateChange
        Try
            If lineNumber = Me.AgentLineNumber Or lineNumber = Me.HelperLineNumber Or lineNumber = Me.CustomerLineNumber Then
                If Me.Finalizing OrElse GlobalElements.ServerStopped Then
                    Trace.Info("Finalized or Stopped :: ", If(Me.Finalizing, "Finalizing", "Stopped"))
                    Return True
                Else
                    If lineNumber = Me.AgentLineNumber Then
                        Trace.Info("Handle LineStateChange on Line ", lineNumber, " This is the line to Agent")
                    ElseIf lineNumber = Me.HelperLineNumber Then
                        Trace.Info("Handle LineStateChange on Line ", lineNumber, " This is the line to HelperLine")
                    ElseIf lineNumber = Me.CustomerLineNumber Then
                        Trace.Info("Handle LineStateChange on Line ", lineNumber, " This is the line to Customer")
                    End If
                    If Not Me.PhoneCall Is Nothing Then
                        If Me.PhoneCall.isUnregistered And Not lineState = ChannelState.Activating And Not lineState = ChannelState.Inactive Then
                            Trace.Info("Hook on Lines as Phonecall is UNREGISTERED")
                            Task.Run(
                                Sub()
                                    Try
                                        Me.HookOnAllLines()
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub
                            )
                            Return True
                        End If
                    End If
                    Select Case msg
                        Case SwyxWareRelated.LineMessage.LineStateChangedMessage
                            ' For line manager major version 6 below minor 20, the line number is
                            ' taken from param and the state is read from the matching line object
                            ' instead of the event.
                            If PowerDialerGeneral.LineManagerVersion.dwMajorVersion = 6 And PowerDialerGeneral.LineManagerVersion.dwMinorVersion < 20 Then
                                lineNumber = param
                                If lineNumber = Me.AgentLineNumber Then lineState = CType(Me.AgentLine.DispState, ChannelState)
                                If lineNumber = Me.HelperLineNumber Then lineState = CType(Me.HelperLine.DispState, ChannelState)
                                If lineNumber = Me.CustomerLineNumber Then lineState = CType(Me.CustomerLine.DispState, ChannelState)
                            End If
                    End Select
                    ' After that remap, lineNumber may no longer be one of this session's numbers.
                    ' Negative numbers are not queued.
                    If lineNumber >= 0 Then
                        Dim lMsg As New LineMessage() With {.Message = msg, .LineNumber = lineNumber, .LineState = lineState}
                        Me.LineStateMessages.Enqueue(lMsg)
                        Me.WaitOnLineStateMessage.Set()
                    End If
                    ' The agent distributor is woken for every owned event, whether or not an
                    ' agent search is pending.
                    PowerDialerGeneral.GetNextAgentForCampaigns.Set()
                    Return True
                End If

            Else
                Return False
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' For broadcast, the end of playback on the customer line hangs that line up; the resulting
    ''' Inactive event reaches Check, which unregisters in Transfer mode. Otherwise the event is
    ''' only traced. Only the customer line's event returns True.
    ''' </summary>
    Public Function WaveFilePlayed(LineNumber As Integer) As Boolean Implements IHandleLineStateChange.WaveFilePlayed
        Try
            If LineNumber = Me.CustomerLineNumber Then
                Trace.Info("WAV file played on CUL, hook on")
                If ConversationType = ConversationType.PredictiveBroadcast Then
                    Task.Run(
                        Sub()
                            Try
                                Me.CustomerLine.DispHookOn()
                            Catch ex As Exception
                                Trace.Error(ex)
                            End Try
                        End Sub
                    )
                End If
                Return True
            ElseIf LineNumber = Me.AgentLineNumber Then
                Trace.Info("WAV file played on AGL")
            ElseIf LineNumber = Me.HelperLineNumber Then
                Trace.Info("WAV file played on HEL")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Only the customer line's digits are used, and only until a DTMF action has been chosen. The
    ''' last character of Digits is looked up in Campaign.DTMFActions. Target "#" starts an agent
    ''' search; any other target hooks off the agent line, and AgentLineStateChanged dials the
    ''' target on Dialing. Example: digits "12" with the action '2' mapped to "200" set DTMFTarget
    ''' to "200".
    ''' </summary>
    Public Function DTMFDigitsReceived(LineNumber As Integer, Digits As String) As Boolean Implements IHandleLineStateChange.DTMFDigitsReceived
        Try
            If LineNumber = Me.CustomerLineNumber Then
                Trace.Info("DTMF on CUL: ", Digits)
                If Not String.IsNullOrEmpty(Digits) Then
                    If String.IsNullOrEmpty(DTMFTarget) Then
                        Dim Key As Char = CChar(Right(Digits, 1))
                        If Me.Campaign.DTMFActions.ContainsKey(Key) Then
                            DTMFTarget = Me.Campaign.DTMFActions(Key)
                            If DTMFTarget = "#" Then
                                PrepareBroadcastAgentTransfer()
                                Me.SelectAgent()
                            ElseIf Not String.IsNullOrEmpty(DTMFTarget) Then
                                PrepareBroadcastAgentTransfer()
                                Me.AgentLine.DispHookOffEx2(Me.CustomerData.Phone, 1, Me.CustomerData.Phone, Me.CustomerData.FirstName & " " & Me.CustomerData.SurName)
                            End If
                        End If
                    Else
                        Trace.Info("DTMF on CUL: ", Digits, " not used as DTMF action ", DTMFTarget, " is processed")
                    End If
                    If LineNumber = Me.AgentLineNumber Then
                        Trace.Info("DTMF on AGL: ", Digits)
                    End If
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Empty until a DTMF key maps to an action. Once set, further digits are ignored, and an agent
    ''' line without an agent dials this target.
    ''' </summary>
    Private DTMFTarget As String = String.Empty
    Private BroadcastTransferToAgent As Boolean = False
    ''' <summary>
    ''' In Transfer mode, a new media link is created on all lines before the agent leg starts.
    ''' BroadcastTransferToAgent makes PlayToRTP handle broadcast sessions from then on.
    ''' </summary>
    Private Sub PrepareBroadcastAgentTransfer()
        Try
            If (Me.MediastreamMode = MediastreamMode.Transfer) Then Me.CreateMediaStreamLink()
            BroadcastTransferToAgent = True
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delegate behind IgnoreLinePermissionDenied. By default it reads
    ''' GlobalElements.IgnorePowerDialerLinePermissionDenied on each access, and as a Friend Shared
    ''' field it can be replaced by other code in the assembly.
    ''' </summary>
    Friend Shared GetIgnoreLinePermissionDenied As Func(Of Boolean) = Function() GlobalElements.IgnorePowerDialerLinePermissionDenied
    Public Shared ReadOnly Property IgnoreLinePermissionDenied As Boolean
        Get
            Return GetIgnoreLinePermissionDenied.Invoke
        End Get
    End Property
End Class
