' Acts as a COM-visible client for one conversation: a calling script uses it to find a CC server,
' either through a local dispatcher or from a given server name, register the call there, forward
' settings as messages and ask blocking questions. Outgoing traffic goes through SendMessage.
' Every incoming message lands in Handle_Message, which either stores a pushed value or stores a
' reply and sets the AutoResetEvent that the waiting query method registered under that message
' type in FunctionSynchronizer. The constructor blocks until the connect handshake ends. A
' Register method should come next, and Unregister, which runs once, ends the conversation and
' clears its state through CloseAll.
Imports wellevex
Imports wellevex.Messaging
Imports wellevex.Messaging.Serializer
Imports wellevex.Tracing
Imports System.Collections.Concurrent
Imports System.Runtime.InteropServices
Imports System.Threading
Imports VellaTo
Imports VellaTo.ACDMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.CallMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.EventLogWriter
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

''' <summary>
''' ComClass exposes the class, its default interface and its events to COM under the three
''' identifiers declared below, so COM clients such as a calling script can create it through the
''' parameterless constructor.
''' </summary>
<ComClass(ACD.ClassId, ACD.InterfaceId, ACD.EventsId)>
Public Class ACD
    Implements IHandleMessage

    ''' <summary>
    ''' COM clients locate the class and its interfaces by these identifiers. Changing one makes
    ''' existing clients look for a different class or interface.
    ''' </summary>
    Public Const ClassId As String = "1F651CE4-82E3-4f44-9E27-B1D12ECDDE77"
    Public Const InterfaceId As String = "8FDD6DA8-95A8-4c52-8835-03DB367586A1"
    Public Const EventsId As String = "C1EA8188-5E7A-4a92-957D-2F03C6D805B2"

    ''' <summary>
    ''' The constructor waits on this manual-reset event. It is set by the TCP connected event, by
    ''' both dispatcher failure paths and by CloseAll, so every way the handshake can end releases
    ''' the constructor. Because it is manual-reset it stays set once signalled. CloseAll then drops
    ''' the reference, which is why every user checks it for Nothing first.
    ''' </summary>
    Private WaitServer As New ManualResetEvent(False)
    ''' <summary>
    ''' Both the internal and the external server name are reached on this one port. Any port part
    ''' in the dispatcher's answer is cut off before connecting.
    ''' </summary>
    Private Const PortToUse As Integer = 6002 ' 6002 standard port
    ''' <summary>
    ''' WithEvents routes the dispatcher's connected, server-received and attempt-failed events to
    ''' the handlers below. A dispatcher client is only created on the constructor path that has no
    ''' server name.
    ''' </summary>
    Private WithEvents Dispatcher As DispatcherClient.DispatcherClient
    ''' <summary>
    ''' Starts True and is cleared only by CloseAll. The register methods check it, so after a
    ''' failed server connection or an unregister they write a trace line instead of touching the
    ''' cleared conversation record.
    ''' </summary>
    Private DispatcherSuccess As Boolean = True

    ''' <summary>
    ''' Writes only when the shared trace object exists, so it can be called before any instance has
    ''' created that object without throwing.
    ''' </summary>
    Public Sub Trace(ByVal Message As String)
        If (GlobalElements.ECRTrace IsNot Nothing) Then GlobalElements.ECRTrace.Info(Message)
    End Sub

    ''' <summary>
    ''' The conversation record that most members read or write. Almost every public member first
    ''' checks it for Nothing and then does nothing or returns a default, which is how the instance
    ''' behaves after Unregister or CloseAll has cleared it.
    ''' </summary>
    Private MyCall As Struct_Conversation
    ''' <summary>
    ''' These fields, down to ACDReopensAt, each hold the latest reply to one query type.
    ''' Handle_Message writes them and the matching Get or Is method returns them after its wait.
    ''' After a timeout a method returns whatever an earlier reply left there, or the default 0,
    ''' False or Date value.
    ''' </summary>
    Private SkillManualOpen As Boolean
    Private AVGWaitTimeAnswere As Integer
    Private AVGConnectTimeAnswere As Integer
    Private ExpectedWaitTime As Integer
    Private NumberOfAgents As Integer
    Private NumberOfCalls As Integer
    Private NumberOfConnectedCalls As Integer
    Private NumberOfWaitingCalls As Integer
    Private NumberOfAllowedCalls As Integer
    Private NumberOfWaitingPlaces As Integer
    Private AgentAvailable As Boolean
    Private AgentInSkillLanguage As Boolean
    Private SkillOpen As Boolean
    Private SkillHolidayOpen As Boolean
    Private SkillCalendarOpen As Boolean
    Private ACDReopensAt As DateTime

    'ACD Interface Events
    '*******************************************************
    '*
    '*  No Events at ECR
    '*
    '*******************************************************

    Sub New()
        ' COM creation needs a public parameterless constructor. This one passes an empty server
        ' name, which selects the dispatcher path in Creator.
        Call Creator("")
    End Sub

    Sub New(ByVal CCServer As String)
        ' A non-empty CCServer skips the dispatcher: Creator stores the name and connects to that
        ' server directly on PortToUse.
        Call Creator(CCServer)
    End Sub

    ''' <summary>
    ''' Creates the shared log writer and trace only when they are missing, so the first instance in
    ''' a process sets them up and later ones reuse them. It then builds a fresh conversation
    ''' record, runs one of two connect paths and blocks the calling thread for up to 20 s on
    ''' WaitServer. Exceptions in the body are caught and logged, so the caller still gets an
    ''' instance and has to read ErrorState to see whether setup failed.
    ''' </summary>
    Private Sub Creator(ByVal CCServer As String)
        Try

            If GlobalElements.LogWriter Is Nothing Then GlobalElements.LogWriter = LogWriter.GetLogWriter
            ' Trace levels are refreshed on a background task, so the constructor does not wait
            ' for it. A failure there is only logged.
            Task.Factory.StartNew(Sub()
                                      Try
                                          GlobalElements.UpdateTraceLevels(Nothing)
                                      Catch ex As Exception
                                          GlobalElements.ECRTrace.Error(ex)
                                      End Try
                                  End Sub)

            MessageSerializer.Initalize(Mappings.CombinedMessages.CombinedMessageMapping)

            ' The TraceHead setter reads the trimmed length of m_HasError, so it must hold a
            ' string, not Nothing, before the first refresh below.
            Me.m_HasError = String.Empty
            If GlobalElements.ECRTrace Is Nothing Then GlobalElements.ECRTrace = New wellevex.Tracing.Trace(TraceFacilities.CallTraceFacility, TraceSwitches.CallTraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
            GlobalElements.ECRTrace.Info(TraceHead, "New Call")
            ' A new record starts with state -1, ConversationID "0" and a fresh GUID as its ID.
            ' Outgoing messages carry the GUID in their GUID field, while ConversationID is
            ' replaced by the call ID that a Register method receives.
            Me.MyCall = New Struct_Conversation
            Me.MyCall.SetState(-1, ServerTime.Now)
            Me.MyCall.ConversationID = "0"
            Me.MyCall.ID = System.Guid.NewGuid.ToString
            ' This assignment goes through the State setter. When it differs from the stored
            ' value, the setter records it and sets WaitState, so the first State read may return
            ' at once instead of waiting its release time.
            Me.State = 0
            Me.MyCall.SetAgent(New Struct_Agent, ServerTime.Now)
            Me.MyCall.AttachedData = New Struct_ConversationAttachedData
            ' Any assignment to TraceHead makes the setter rebuild the prefix from MyCall; the
            ' assigned text itself is ignored.
            Me.TraceHead = ""
            GlobalElements.ECRTrace.Info(TraceHead, "New InboundCall")
            ' Dispatcher path: the dispatcher client is created on a background task and connects
            ' using both the IPv4 and the IPv6 loopback address. Its answer arrives in
            ' Dispatcher_MCCServerReceived, which calls Connect, and the server's connected event
            ' then sets WaitServer.
            If String.IsNullOrEmpty(CCServer) Then
                Call Task.Factory.StartNew(Sub()
                                               Try
                                                   Me.Dispatcher = New DispatcherClient.DispatcherClient("CL-Disp-ECR: ", TraceSwitches.ACDMessagingTraceSwitch)
                                                   Me.Dispatcher.Connect(System.Net.IPAddress.Loopback.ToString(), System.Net.IPAddress.IPv6Loopback.ToString())
                                                   GlobalElements.ECRTrace.Info(TraceHead, "Dispatcher connect called")
                                               Catch ex As Exception
                                                   GlobalElements.ECRTrace.Error(ex)
                                               End Try
                                           End Sub)

                ' Waits up to 20000 ms for any of the WaitServer signals. On a timeout the
                ' instance is marked not handleable, so Connect and SendMessage refuse all work
                ' from then on. ErrorState records the dispatcher state: UseDefault when no
                ' dispatcher event arrived, or True when the dispatcher connected but the server
                ' connection never finished.
                If (Not Me.WaitServer.WaitOne(20000, False)) Then
                    GlobalElements.ECRTrace.Info("Block release by timeout: WaitServer")
                    Me.ErrorState = "Connection to CC Server failed, Dispatcher connect state: " + Me.DPConnected.ToString
                    Me.Handleable = False
                Else
                    GlobalElements.ECRTrace.Info(TraceHead, "Normal proceed Register")
                    Me.Handleable = True
                End If

                ' The dispatcher is disconnected whatever the outcome. Once the server name is
                ' known, the server connection no longer needs it.
                Me.Dispatcher.Disconnect()
            Else
                ' Direct path: there is no dispatcher, so PBXOffset stays 0 and DPConnected stays
                ' UseDefault. Handleable is set beforehand, so Connect runs. The wait below only
                ' chooses which trace line is written; a timeout here does not clear Handleable.
                Me.Handleable = True
                Me.DispatcherSuccess = True
                Me._MCCServerName = CCServer
                Me.Connect()

                If (Not Me.WaitServer.WaitOne(20000, False)) Then
                    GlobalElements.ECRTrace.Info("Block release by timeout: WaitServer")
                Else
                    GlobalElements.ECRTrace.Info(TraceHead, "Normal proceed Register")
                End If
            End If

        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs Unregister with FromECR True, so an instance released without an explicit Unregister
    ''' still tries to send the unregister message. Because Unregister does its work only once, an
    ''' earlier explicit call turns this into a no-op. Errors are swallowed, since an exception
    ''' escaping a finalizer would end the process.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            If GlobalElements.ECRTrace IsNot Nothing Then GlobalElements.ECRTrace.Info(Me.TraceHead, "FINALIZER")

            Me.Unregister()
            If GlobalElements.ECRTrace IsNot Nothing Then GlobalElements.ECRTrace.Info(Me.TraceHead, "FINALIZED")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Cached trace prefix passed to almost every trace call in the class. It starts empty and is
    ''' rebuilt only by the TraceHead setter.
    ''' </summary>
    Private m_TraceHead As String = String.Empty
    ''' <summary>
    ''' The getter returns the cached prefix. The setter ignores its value and rebuilds the prefix
    ''' from MyCall. Example: ConversationID "4711" becomes 16 spaces followed by "4711". An ID
    ''' longer than 20 characters is cut to its first 20 by Mid. The state and the agent text are
    ''' each padded left to 20 characters. When MyCall is Nothing, the old prefix is kept.
    ''' </summary>
    Property TraceHead As String
        Get
            Return Me.m_TraceHead
        End Get
        Set(value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property

                Dim PhoneName As String = String.Empty
                If Me.MyCall.Agent IsNot Nothing Then
                    If Me.MyCall.Agent.Name IsNot Nothing Then PhoneName = wellevex.Tracing.Trace.CreateString(Me.MyCall.Agent.Name, " (", Me.MyCall.Agent.ID, ")")
                End If
                ' The error flag is True only when the stored error text, trimmed, is longer than
                ' 4 characters. ErrorState stores only texts longer than 10, so any stored error
                ' turns the flag on, and the prefix then ends with "(True)".
                Dim Error_ As Boolean = Me.m_HasError.Trim.Length > 4

                If Error_ Then
                    Me.m_TraceHead = String.Format("{0}: ({1},{2}) ({3})", Mid(Me.MyCall.ConversationID, 1, 20).PadLeft(20), Me.MyCall.State.ToString.PadLeft(20), PhoneName.PadLeft(20), Error_)
                Else
                    Me.m_TraceHead = String.Format("{0}: ({1},{2})", Mid(Me.MyCall.ConversationID, 1, 20).PadLeft(20), Me.MyCall.State.ToString.PadLeft(20), PhoneName.PadLeft(20))
                End If
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' WithEvents routes the connected, lost and attempt-failed events to the three handlers below.
    ''' Each Connect call creates a new connection object here. Unregister and the failure handlers
    ''' close it with Close(0).
    ''' </summary>
    Private WithEvents TCPConnection As TCPConnection
    Private Connected As TriState = TriState.UseDefault
    ''' <summary>
    ''' ServerName is the host connected to first, and ServerExternalName is the second host passed
    ''' to TCPConnection.Connect. Both come from the dispatcher with any ":port" part removed, or
    ''' ServerName comes from the constructor argument.
    ''' </summary>
    Private _MCCServerName As String = ""
    Private _MCCServerExternalName As String = ""
    ''' <summary>
    ''' Setting the name only stores and traces it. No reconnection happens until Connect is called.
    ''' </summary>
    Property ServerName() As String
        Get
            Return _MCCServerName
        End Get
        Set(ByVal value As String)
            Try
                _MCCServerName = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "CC Server set to -> ", Me.ServerName)
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Property ServerExternalName() As String
        Get
            Return _MCCServerExternalName
        End Get
        Set(ByVal value As String)
            Try
                _MCCServerExternalName = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "CC Server external Name set to -> ", Me.ServerExternalName)
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns at once and does its work on a background task. It requires a non-empty ServerName
    ''' and Handleable True. The new TCPConnection gets this instance as its message handler, which
    ''' is how incoming messages reach Handle_Message. Whether the connection succeeds is reported
    ''' only through the connection events.
    ''' </summary>
    Public Sub Connect()
        Task.Factory.StartNew(Sub()
                                  Try
                                      ' ServerExternalName may be empty; only ServerName is
                                      ' required. When the condition fails, the warning tells
                                      ' apart "not handleable" from "no server name".
                                      If (Not String.IsNullOrEmpty(Me.ServerName) And Me.Handleable) Then
                                          GlobalElements.ECRTrace.Info(Me.TraceHead, "Connect to Server ", Me.ServerName)
                                          Me.TCPConnection = New TCPConnection("MSG-ECR: ", TraceSwitches.ACDMessagingTraceSwitch)
                                          Me.TCPConnection.Connect(Me.ServerName, PortToUse, Me.ServerExternalName, PortToUse, Me)
                                      Else
                                          If (Not Me.Handleable) Then
                                              GlobalElements.ECRTrace.Warning(Me.TraceHead, "Not handleable")
                                          Else
                                              GlobalElements.ECRTrace.Warning(Me.TraceHead, "CCServer: -")
                                          End If
                                      End If
                                  Catch ex As Exception
                                      GlobalElements.ECRTrace.Error(ex)
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>
    ''' Sets WaitServer to release a constructor that is waiting for the handshake. The Nothing
    ''' check is needed because CloseAll drops the reference.
    ''' </summary>
    Private Sub TCPConnection_ConnectedEvent() Handles TCPConnection.ConnectedEvent
        Try
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Connected to server: ", Me.ServerName)
            If (Me.WaitServer IsNot Nothing) Then Me.WaitServer.Set()
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' On a lost connection the instance unregisters with FromECR True and closes the connection.
    ''' Because Unregister works only once, a loss after an earlier Unregister only closes the
    ''' connection.
    ''' </summary>
    Private Sub TCPConnection_ConnectionLostEvent() Handles TCPConnection.ConnectionLostEvent
        Try
            Me.Connected = TriState.UseDefault
            GlobalElements.ECRTrace.Warning(Me.TraceHead, "Connection lost")
            Me.Unregister()
            If (Me.TCPConnection IsNot Nothing) Then Me.TCPConnection.Close(0)
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an event-log entry naming the server and the conversation ID, or "-" when there is no
    ''' record, and then unregisters. CloseAll inside Unregister sets WaitServer, and that is what
    ''' releases a waiting constructor on this path.
    ''' </summary>
    Private Sub TCPConnection_ConnectionAttemptFailedEvent() Handles TCPConnection.ConnectionAttemptFailedEvent
        Try
            WriteEventLog(LogSources.ECR, EventLogID.ServerUnreachable, Me.ServerName, additionalInfo:=If(Me.MyCall IsNot Nothing, Me.MyCall.ConversationID, "-"))

            Me.Connected = TriState.UseDefault
            GlobalElements.ECRTrace.Warning(Me.TraceHead, "Connection attempt failed")
            Me.Unregister()
            If (Me.TCPConnection IsNot Nothing) Then Me.TCPConnection.Close(0)
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fire and forget. With no connection object, or once Handleable is False, the message is
    ''' dropped with a warning. A query method whose request is dropped this way still waits its
    ''' full 10 s and then returns the previous stored value.
    ''' </summary>
    Public Sub SendMessage(ByVal Message As MessageBase)
        If Me.TCPConnection IsNot Nothing And Me.Handleable Then
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Send message ", Message)
            Me.TCPConnection.SendMessage(Message)
        Else
            GlobalElements.ECRTrace.Warning(Me.TraceHead, "TCPConnection: -")
        End If
    End Sub

    ''' <summary>
    ''' DPConnected is only read for the error text the constructor writes when its wait times out.
    ''' </summary>
    Private Sub Dispatcher_Connected() Handles Dispatcher.ConnectedEvent
        Me.DPConnected = TriState.True
        GlobalElements.ECRTrace.Info(Me.TraceHead, "Dispatcher connected Event received")
    End Sub

    ''' <summary>
    ''' Offset taken from the dispatcher answer and sent with every register message. It stays 0 on
    ''' the direct-server path.
    ''' </summary>
    Private PBXOffset As Long = 0
    ''' <summary>
    ''' Worked example: "host:6002" becomes "host", and a name without a colon stays as it is. Split
    ''' of an empty string returns one empty element, so index 0 is always present. The dispatcher
    ''' is disconnected in Finally on every outcome, including an exception.
    ''' </summary>
    Private Sub Dispatcher_MCCServerReceived(ByVal ServerName As String, ByVal ServerExternalName As String, ByVal Offset As Long) Handles Dispatcher.MyCCServerReceived
        Try
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Dispatcher answer received: ", ServerName, " - ", ServerExternalName)

            ' The dispatcher answers "host:port"; the ACD connects to the host on its own port (PortToUse).
            Me.ServerName = Split(ServerName, ":")(0)
            Me.ServerExternalName = Split(ServerExternalName, ":")(0)
            Me.PBXOffset = Offset

            ' Both names empty means no server: the error is recorded, the constructor is released
            ' and the state becomes ManualClosed. If ServerName is empty but the external name is
            ' not, Connect is still called, but Connect warns "CCServer: -" and never connects.
            ' WaitServer is then not set, and the constructor times out after 20 s.
            If String.IsNullOrEmpty(Me.ServerName) AndAlso String.IsNullOrEmpty(Me.ServerExternalName) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, "No CC Server received. PhoneCallState: ManualClosed")
                Me.ErrorState = "No CC Server received. PhoneCallState: ManualClosed"
                Me.WaitServer.Set()
                Me.State = ConversationState.ManualClosed
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Connect to CC Server ", Me.ServerName)
                Me.Connect()
            End If


        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        Finally
            ' The null-conditional skips the call when the dispatcher reference is already
            ' Nothing, for example after CloseAll has run.
            Me.Dispatcher?.Disconnect()
        End Try
    End Sub

    ''' <summary>
    ''' Marks the dispatcher as failed and logs it against "localhost". It releases the constructor
    ''' before setting ManualClosed, so the constructor may continue before the state change is
    ''' visible.
    ''' </summary>
    Private Sub Dispatcher_ConnectionAttemptFailedEvent() Handles Dispatcher.ConnectionAttemptFailedEvent
        Try
            Me.DPConnected = TriState.False
            WriteEventLog(LogSources.ECR, EventLogID.DispatcherUnreachable, "localhost", additionalInfo:=If(Me.MyCall IsNot Nothing, Me.MyCall.ConversationID, "-"))
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Connection to dispatcher failed. PhoneCallState: ManualClosed")
            Me.WaitServer.Set()
            Me.State = ConversationState.ManualClosed
            Me.Dispatcher.Disconnect()
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stays UseDefault until a dispatcher event sets it to True on connect or False on a failed
    ''' attempt.
    ''' </summary>
    Private DPConnected As TriState = TriState.UseDefault

    ''' <summary>
    ''' TCPConnection calls this for each incoming message, because Connect passed this instance as
    ''' the handler. Select Case compares the exact runtime type, so a derived message type falls
    ''' through to Case Else. Pushed values are stored through properties. Replies are stored in a
    ''' field, and then the event registered under the same type is set so the waiting query
    ''' returns. The function always returns Nothing, and exceptions are only logged.
    ''' </summary>
    Public Function Handle_Message(ByVal Message As MessageBase, Optional ByVal localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
        Try
            If Message IsNot Nothing Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Handle Message: ", Message)
                Select Case Message.GetType
                    ' The name is stored as received. HasHolidayAudioFile reports whether it is
                    ' non-empty, and CloseAll does not reset it.
                    Case GetType(MSG_InboundCall_HolidayAudioFile)
                        With DirectCast(Message, MSG_InboundCall_HolidayAudioFile)
                            Me._HolidayAudioFileName = .HolidayAudioFileName
                            GlobalElements.ECRTrace.Info("Holiday Audio File set to: ", Me._HolidayAudioFileName)
                        End With
                    ' Trace settings are applied on a background task so handling of later
                    ' messages is not held up. The lambda casts the captured message again instead
                    ' of using the With target.
                    Case GetType(MSG_PBXScript_TraceSettings)
                        With DirectCast(Message, MSG_PBXScript_TraceSettings)
                            Call Task.Factory.StartNew(
                                Sub()
                                    Try
                                        GlobalElements.UpdateTraceLevels(DirectCast(Message, MSG_PBXScript_TraceSettings))
                                    Catch ex As Exception
                                        GlobalElements.ECRTrace.Error(ex)
                                    End Try
                                End Sub)
                        End With
                    ' These three overrules go through their property setters. Besides storing the
                    ' value, each setter sends the same overrule message, carrying the received
                    ' value, to the server.
                    Case GetType(MSG_InboundCall_HolidayClosedOverrule)
                        With DirectCast(Message, MSG_InboundCall_HolidayClosedOverrule)
                            Me.HolidayClosed = .HolidayClosed
                        End With
                    Case GetType(MSG_InboundCall_ManualOpenOverrule)
                        With DirectCast(Message, MSG_InboundCall_ManualOpenOverrule)
                            Me.ManualOpen = .ManualOpen
                        End With
                    Case GetType(MSG_InboundCall_CalendarOpenOverrule)
                        With DirectCast(Message, MSG_InboundCall_CalendarOpenOverrule)
                            Me.CalendarOpen = .CalendarOpen
                        End With
                    ' The pushed averages, agent, position, signaling time and state are kept only
                    ' while MyCall exists. Each setter exits without storing once the record is
                    ' gone.
                    Case GetType(MSG_InboundCall_AVGTalkTime)
                        With DirectCast(Message, MSG_InboundCall_AVGTalkTime)
                            Me.AVGTalkTime = .TalkTime
                        End With
                    Case GetType(MSG_InboundCall_AVGWaitTime)
                        With DirectCast(Message, MSG_InboundCall_AVGWaitTime)
                            Me.AVGWaitTime = .WaitTime
                        End With
                    Case GetType(MSG_InboundCall_Agent)
                        With DirectCast(Message, MSG_InboundCall_Agent)
                            Me.Agent = .AgentExtension
                        End With
                    Case GetType(MSG_Conversation_Position)
                        With DirectCast(Message, MSG_Conversation_Position)
                            Me.Position = .Position
                        End With
                    Case GetType(MSG_InboundConversation_SignalingTime)
                        With DirectCast(Message, MSG_InboundConversation_SignalingTime)
                            Me.SignalingTime = .SignalingTime
                        End With
                    ' The State setter records the change, refreshes the trace prefix and sets
                    ' WaitState, which releases a State read that is waiting for a change.
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversation_State)
                        With DirectCast(Message, VellaTo.ConversationMessaging.MSG_Conversation_State)
                            Me.State = .State
                        End With
                    ' Server-initiated unregister: with FromECR False no unregister message is
                    ' sent back. MyCall survives until CloseAll clears it. An instance that is
                    ' already unregistered ignores this.
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversation_Unregister)
                        Me.Unregister(False)
                    ' Both values are written before the event is set. The released RegisterEx
                    ' method reads IsDialIn immediately, so it must already hold the reply.
                    Case GetType(MSG_InboundCall_IsRegistered)
                        With DirectCast(Message, MSG_InboundCall_IsRegistered)
                            Me.IsRegistered = .Registered
                            Me.IsDialIn = .RegistrationState
                            ' Signals only when a query registered this type first. A reply with
                            ' no registered key is stored but wakes nobody. After CloseAll the
                            ' dictionary is Nothing, so this lookup throws and the Catch logs it.
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    ' CInt narrows the reply value to Integer. If the conversion throws, Set is
                    ' skipped, the waiting GetAVGWaitTime times out after 10 s and returns the
                    ' previous value.
                    Case GetType(MSG_ACD_GetAVGWaitTime)
                        With DirectCast(Message, MSG_ACD_GetAVGWaitTime)
                            AVGWaitTimeAnswere = CInt(.AVGWaitTime)
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_ACD_GetAVGConnectTime)
                        With DirectCast(Message, MSG_ACD_GetAVGConnectTime)
                            AVGConnectTimeAnswere = CInt(.AVGConnectTime)
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    ' Each reply below uses the same message type as its request. That is why a
                    ' single Type key is enough to link a reply to its waiter. Every case stores
                    ' its value first and signals second.
                    Case GetType(MSG_ACD_GetNumberOfAgents)
                        With DirectCast(Message, MSG_ACD_GetNumberOfAgents)
                            NumberOfAgents = .NumberOfAgents
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    ' The reopen time is stored exactly as received; ReOpensAt returns it
                    ' unchanged.
                    Case GetType(MSG_ACD_ReopensAt)
                        With DirectCast(Message, MSG_ACD_ReopensAt)
                            ACDReopensAt = .ReopensAt
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_ACD_GetNumberOfConversations)
                        With DirectCast(Message, MSG_ACD_GetNumberOfConversations)
                            NumberOfCalls = .NumberOfCalls
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_ACD_GetNumberOfConnectedCalls)
                        With DirectCast(Message, MSG_ACD_GetNumberOfConnectedCalls)
                            NumberOfConnectedCalls = .NumberOfConnectedCalls
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_ACD_GetNumberOfWaitingCalls)
                        With DirectCast(Message, MSG_ACD_GetNumberOfWaitingCalls)
                            NumberOfWaitingCalls = .NumberOfWaitingCalls
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_ACD_GetNumberOfAllowedCallsWithLanguage)
                        With DirectCast(Message, MSG_ACD_GetNumberOfAllowedCallsWithLanguage)
                            NumberOfAllowedCalls = .NumberOfAllowedCalls
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_ACD_GetNumberOfWaitingPlaces)
                        With DirectCast(Message, MSG_ACD_GetNumberOfWaitingPlaces)
                            NumberOfWaitingPlaces = .NumberOfWaitingPlaces
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_AgentWithExtension_IsAvailable)
                        With DirectCast(Message, MSG_AgentWithExtension_IsAvailable)
                            AgentAvailable = .AgentIsAvaiable
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_AgentWithExtension_IsInSkillLanguage)
                        With DirectCast(Message, MSG_AgentWithExtension_IsInSkillLanguage)
                            AgentInSkillLanguage = .AgentInSkillLanguage
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_ACD_IsOpen)
                        With DirectCast(Message, MSG_ACD_IsOpen)
                            SkillOpen = .IsOpen
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_ACD_IsCalendarOpen)
                        With DirectCast(Message, MSG_ACD_IsCalendarOpen)
                            SkillCalendarOpen = .IsOpen
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_ACD_IsHolidayOpen)
                        With DirectCast(Message, MSG_ACD_IsHolidayOpen)
                            SkillHolidayOpen = .IsOpen
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    Case GetType(MSG_ACD_IsManualOpen)
                        With DirectCast(Message, MSG_ACD_IsManualOpen)
                            SkillManualOpen = .IsOpen
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    ' Same CInt narrowing as for the average wait time. A failed conversion leaves
                    ' GetExpectedWaitTime waiting for its full 10 s.
                    Case GetType(MSG_ACD_GetExpectedWaitTime)
                        With DirectCast(Message, MSG_ACD_GetExpectedWaitTime)
                            ExpectedWaitTime = CInt(.ExpectedWaitTime)
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    ' This reply carries no value to store. It only releases the QueueVirtual call
                    ' that is blocked on this type.
                    Case GetType(MSG_InboundCall_QueueVirtually)
                        With DirectCast(Message, MSG_InboundCall_QueueVirtually)
                            If FunctionSynchronizer.ContainsKey(.GetType) Then FunctionSynchronizer(.GetType).Set()
                        End With
                    ' Unknown types are only traced. They do not set ErrorState and do not signal
                    ' any waiter.
                    Case Else
                        GlobalElements.ECRTrace.Info(Me.TraceHead, "Message unknown")
                End Select
            End If
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike most fields, CloseAll does not reset the audio file name, so it stays readable after
    ''' an unregister.
    ''' </summary>
    Private _HolidayAudioFileName As String = String.Empty
    ReadOnly Property HolidayAudioFileName As String
        Get
            GlobalElements.ECRTrace.Info("Holiday Audio File requested: ", Me._HolidayAudioFileName)
            Return Me._HolidayAudioFileName
        End Get
    End Property

    ''' <summary>
    ''' True for any non-empty name, including one made only of spaces, because only Nothing and ""
    ''' count as missing.
    ''' </summary>
    ReadOnly Property HasHolidayAudioFile As Boolean
        Get
            Return Not String.IsNullOrEmpty(Me._HolidayAudioFileName)
        End Get
    End Property

    ''' <summary>
    ''' Holds the accumulated error text. Its length also decides whether the trace prefix shows the
    ''' error flag.
    ''' </summary>
    Private m_HasError As String = String.Empty
    ''' <summary>
    ''' The getter trims the stored text. VB's Trim returns "" for Nothing, so reading after
    ''' CloseAll gives "" rather than Nothing.
    ''' </summary>
    Property ErrorState() As String
        Get
            Return Trim(Me.m_HasError)
        End Get
        Set(ByVal Value As String)
            Try
                ' Only texts longer than 10 characters after trimming are kept. "CallID is ZERO"
                ' has 14 and is stored; a 9-character text is silently ignored. The first accepted
                ' text is stored on its own, and each later one is added on a new line. Sending
                ' "CallID is ZERO" twice therefore gives two identical lines.
                If (Not String.IsNullOrEmpty(Value) AndAlso Value.Trim.Length > 10) Then
                    ' The first text is stored as is. Each later one is appended to it after a
                    ' line break.
                    If String.IsNullOrEmpty(Me.m_HasError.Trim) Then
                        Me.m_HasError = Value.Trim
                    Else
                        Me.m_HasError += Environment.NewLine + Value.Trim
                    End If

                    If Not String.IsNullOrEmpty(Me.m_HasError.Trim) Then
                        ' Refreshing the prefix makes the error flag appear. The event-log entry
                        ' written on each accepted text carries the whole accumulated error, not
                        ' only the new line.
                        Me.TraceHead = ""
                        GlobalElements.ECRTrace.Info(Me.TraceHead, Me.m_HasError)
                        WriteEventLog(LogSources.QueueEngine, EventLogID.EngineECRError, Me.m_HasError, additionalInfo:=If(Me.MyCall IsNot Nothing, Me.MyCall.ConversationID, "-"))
                        GlobalElements.ECRTrace.Info(Me.TraceHead, "Error state set to ", Me.m_HasError)
                    End If
                End If
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Passing Nothing for the Date gives its default value, Date.MinValue, as the callback start
    ''' time, which the private overload then converts to UTC.
    ''' </summary>
    Public Sub QueueVirtual(ByVal Mode As VirtualQueueMode, Optional PhoneNumber As String = Nothing)
        QueueVirtual(Mode, PhoneNumber, Nothing)
    End Sub

    ''' <summary>
    ''' The start time is converted with ToUniversalTime in the private overload. A value of Local
    ''' or Unspecified kind is treated as local time and shifted, while a Utc value is kept as it
    ''' is.
    ''' </summary>
    Public Sub QueueVirtualAt(ByVal Mode As VirtualQueueMode, ByVal CallBackStartTime As Date, Optional PhoneNumber As String = Nothing)
        QueueVirtual(Mode, PhoneNumber, CallBackStartTime)
    End Sub

    ''' <summary>
    ''' Sends the virtual-queue request and blocks for up to 10 s on the
    ''' MSG_InboundCall_QueueVirtually event. Nothing is returned either way; a timeout only writes
    ''' a trace line.
    ''' </summary>
    Private Sub QueueVirtual(ByVal Mode As VirtualQueueMode, ByVal PhoneNumber As String, ByVal CallBackStartTime As Date)
        Try
            If Me.MyCall Is Nothing Then Exit Sub

            CallBackStartTime = CallBackStartTime.ToUniversalTime

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Set Virtual Queue Mode ", Mode, " PhoneNumber: ", PhoneNumber, " CallerNumber: ", Me.CallerNumber, " CallBackStartTime: ", CallBackStartTime.ToString("dd.MM.yyyy HH:mm:ss"))
            ' VB's string "=" treats Nothing as equal to String.Empty, so both Nothing and "" fall
            ' back to CallerNumber. That is "" when no caller number has been set.
            If PhoneNumber = String.Empty Then PhoneNumber = Me.CallerNumber

            Dim VirtialQueueMsg As New MSG_InboundCall_QueueVirtually With {.VirtualQueueMode = Mode, .PhoneNumber = PhoneNumber, .CallBackStartTime = CallBackStartTime}

            ' The event is added before sending. Handle_Message signals only keys that already
            ' exist, so a reply arriving before registration would be lost and the wait would run
            ' for the full 10 s.
            If (Not Me.FunctionSynchronizer.ContainsKey(VirtialQueueMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(VirtialQueueMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(VirtialQueueMsg)
            If (Not Me.FunctionSynchronizer(VirtialQueueMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, VirtialQueueMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, VirtialQueueMsg, " normal proceed")
            End If

        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends exactly the same permission message as RecordConversationPermitted; the two methods
    ''' differ only in their trace text.
    ''' </summary>
    Public Sub RecordConversationAllowed(ByVal State As Boolean)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Set RecordingAllowed: ", State)
            Me.SendMessage(New MSG_InboundCall_Recording_Permission With {.RecordingPermitted = State})
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    Public Sub RecordConversationPermitted(ByVal State As Boolean)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Set Recording Permitted: ", State)
            Me.SendMessage(New MSG_InboundCall_Recording_Permission With {.RecordingPermitted = State})
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses ServerTime.Now as the change time.
    ''' </summary>
    Public Sub SetState(ByVal conversationState As ConversationState)
        SetState(conversationState, ServerTime.Now)
    End Sub


    Public Sub SetState(ByVal conversationState As ConversationState, ByVal changeTime As Date)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            ' Only these four states may be requested; any other is traced and dropped. The local
            ' state is not changed here. MyCall.State changes only when a MSG_Conversation_State
            ' arrives in Handle_Message.
            If conversationState = ConversationState.PostCallHandling Or conversationState = ConversationState.Paused Or conversationState = ConversationState.PostCall Or conversationState = ConversationState.PreCall Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Set state: ", conversationState)
                Me.SendMessage(New VellaTo.ConversationMessaging.MSG_Conversation_State With {.GUID = Me.MyCall.ID, .State = conversationState, .ChangeTime = changeTime})
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, "State ", conversationState, " can not be set from ECR")
            End If
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a visible element at position 0. It stays local until QueueCall sends the attached
    ''' data.
    ''' </summary>
    Public Sub AddVisibleElement(ByVal Name As String, ByVal Value As String)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Add visible element ", Name, ": ", Value)
            Me.AddOrUpdateElement(0, Name, Value)
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as AddVisibleElement, but with isVisible False.
    ''' </summary>
    Public Sub AddHiddenElement(ByVal Name As String, ByVal Value As String)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Add hidden element ", Name, ": ", Value)
            Me.AddOrUpdateElement(0, Name, Value, False)
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one ContactDataElement and hands it to the attached data's AddOrUpdate. It does
    ''' nothing when Elements is Nothing, that is with no record or no attached data.
    ''' ShowAsCallerData is stored as IsSenderData. QueueCall is the only member here that sends
    ''' attached data, so changes made after QueueCall are not sent by this class.
    ''' </summary>
    Public Sub AddOrUpdateElement(ByVal Position As Integer, ByVal Name As String, ByVal Value As String, Optional ByVal isVisible As Boolean = True, Optional ByVal ShowAsCallerData As Boolean = False)
        Try
            If Me.Elements IsNot Nothing Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, "AddOrUpdateElement: ", Position, ", ", Name, ", ", Value, ", ", isVisible, ", ", ShowAsCallerData)

                Dim Document As New ContactDataElement
                Document.Position = Position
                Document.Key = Name
                Document.Value = Value
                Document.IsVisible = isVisible
                Document.IsSenderData = ShowAsCallerData
                Me.Elements.AddOrUpdate(Document)
            End If
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" when there is no attached data, and Nothing when the lookup throws.
    ''' </summary>
    Public Function GetElementValue(ByVal name As String) As String
        Try
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Get element value: ", name)

            If Me.Elements IsNot Nothing Then
                Return Me.Elements.StringValue(name)
            Else
                Return ""
            End If
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The message carries both the conversation ID, as CallID, and the caller's CurrentCallID, as
    ''' ECRCallID. Only the trace line swaps in the conversation ID when CurrentCallID is 0; the
    ''' message still sends ECRCallID 0.
    ''' </summary>
    Public Sub TransferState(ByVal State As VellaTo.GeneralEnums.TransferState, ByVal CurrentCallID As Integer, ByVal Extension As String)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Transferstate: ", State, " CallID = ", IIf(CurrentCallID = 0, Me.MyCall.ConversationID, CurrentCallID), " Extension: ", Extension)

            Dim TransferStateMsg As New VellaTo.CallMessaging.MSG_InboundCall_TransferState
            TransferStateMsg.CallID = Me.MyCall.ConversationID
            TransferStateMsg.State = State
            TransferStateMsg.ECRCallID = CurrentCallID
            TransferStateMsg.Extension = Extension
            ' The prefix is refreshed before sending, so the trace line SendMessage writes shows
            ' the current conversation and state.
            Me.TraceHead = ""

            Me.SendMessage(TransferStateMsg)
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' VIPClass, PhoneClass, Language and AddSkill each send one message with the value unchanged
    ''' and keep no local copy. Without a connection they only write SendMessage's warning.
    ''' </summary>
    Public Sub VIPClass(ByVal VIPClass As String)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "VIPClass: ", VIPClass)
            Me.SendMessage(New MSG_InboundCall_VIPClass With {.VIPClass = VIPClass})
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    Public Sub PhoneClass(ByVal PhoneClass As String)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "PhoneClass: ", PhoneClass)
            Me.SendMessage(New MSG_InboundCall_PhoneClass With {.PhoneClass = PhoneClass})
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    Public Sub Language(ByVal Language As String)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Language: ", Language)
            Dim LanguageMsg As New MSG_InboundCall_Language With {.Language = Language}
            Me.SendMessage(LanguageMsg)
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try

    End Sub

    Public Sub AddSkill(ByVal Skill As String)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Add Skill: ", Skill)
            Me.SendMessage(New MSG_InboundCall_AddSkill With {.Skill = Skill})
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The value goes out as an overrule without any range check, so 0 or a negative number is sent
    ''' as given.
    ''' </summary>
    Public Sub MaxWaitTime(ByVal MaxWaitTime As Integer)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Max WaitTime: ", MaxWaitTime)
            Dim MaxWaitTimeMsg As New MSG_InboundCall_MaxWaitTimeOverrule With {.MaxWaitTime = MaxWaitTime}
            Me.SendMessage(MaxWaitTimeMsg)
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    Public Sub WrapupTime(ByVal WrapupTime As Integer)
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            GlobalElements.ECRTrace.Info(Me.TraceHead, "WrapupTime: ", WrapupTime)
            Dim WrapupTimeMsg As New MSG_InboundCall_WrapupTimeOverrule With {.WrapupTime = WrapupTime}
            Me.SendMessage(WrapupTimeMsg)
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Another name for WrapupTime: it sends the same wrap-up overrule message.
    ''' </summary>
    Public Sub AfterworkTime(ByVal AfterworkTime As Integer)
        Call Me.WrapupTime(AfterworkTime)
    End Sub

    ''' <summary>
    ''' Fire and forget: no reply is awaited, the message sends an empty Sender, and it uses the
    ''' current PBXOffset. ConversationID is replaced by CallID first, so later messages such as the
    ''' sender, recipient, transfer state and unregister ones carry the new ID.
    ''' </summary>
    Public Sub Register(ByVal CallID As String)
        Try
            ' CloseAll clears DispatcherSuccess together with MyCall, so after an unregister this
            ' branch is skipped instead of reaching a Nothing record.
            If Me.DispatcherSuccess AndAlso Not String.IsNullOrEmpty(CallID) Then
                Me.MyCall.ConversationID = CallID.ToString
                Me.TraceHead = ""
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Register from ECR")
                Me.SendMessage(New VellaTo.CallMessaging.MSG_Conversation_Register With {.ConversationID = Me.MyCall.ConversationID, .GUID = Me.MyCall.ID, .Version = Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly), .Sender = "", .PBXOffset = Me.PBXOffset})
            ElseIf String.IsNullOrEmpty(CallID) OrElse CallID = "0" Then
                Me.ErrorState = "CallID is ZERO"
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, "No Register, Dispatcher failed before")
            End If
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the server's reply sets IsDialIn to Normal. On a timeout IsDialIn
    ''' keeps its earlier value (UnKnown on a fresh instance), and the result is False.
    ''' </summary>
    Public Function RegisterEx(ByVal CallID As String, ByVal Sender As String) As Boolean
        Try
            ' Both "0" and an empty CallID are rejected. For "0", ErrorState gets "CallID is
            ' ZERO", no message is sent, and the result reflects whatever IsDialIn already held.
            If Me.DispatcherSuccess AndAlso Not String.IsNullOrEmpty(CallID) AndAlso CallID <> "0" Then
                Dim WaitingMsg As New MSG_InboundCall_IsRegistered
                ' The event is added before the send, so a fast reply still finds its key.
                If (Not Me.FunctionSynchronizer.ContainsKey(WaitingMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(WaitingMsg.GetType, New AutoResetEvent(False))
                Me.MyCall.ConversationID = CallID.ToString
                Me.TraceHead = ""
                GlobalElements.ECRTrace.Info(Me.TraceHead, "RegisterEx from ECR")
                Dim RegisterMsg As New MSG_Conversation_Register With {.ConversationID = Me.MyCall.ConversationID, .GUID = Me.MyCall.ID, .Version = Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly), .Sender = Sender, .PBXOffset = Me.PBXOffset}
                Me.SendMessage(RegisterMsg)

                ' A timeout only writes a trace line. No error state is set, and IsDialIn keeps
                ' its earlier value.
                If (Not Me.FunctionSynchronizer(WaitingMsg.GetType).WaitOne(10000)) Then
                    GlobalElements.ECRTrace.Info(Me.TraceHead, WaitingMsg, " by TimeOut")
                Else
                    GlobalElements.ECRTrace.Info(Me.TraceHead, WaitingMsg, " normal proceed")
                End If

            ElseIf String.IsNullOrEmpty(CallID) OrElse CallID = "0" Then
                Me.ErrorState = "CallID is ZERO"
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, "No RegisterEx, Dispatcher failed before")
            End If
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try

        Return IsDialIn = RegistrationState.Normal 'user want to be registered only for dialin calls
    End Function

    ''' <summary>
    ''' Same as RegisterEx, also sending Receiver, but returns the full RegistrationState; UnKnown
    ''' after a timeout on a fresh instance.
    ''' </summary>
    Public Function RegisterEx2(ByVal CallID As String, ByVal Sender As String, ByVal Receiver As String) As RegistrationState
        Try
            ' The same guard as RegisterEx: "0" and an empty CallID set the ZERO error, and the
            ' return is the unchanged IsDialIn.
            If Me.DispatcherSuccess AndAlso Not String.IsNullOrEmpty(CallID) AndAlso CallID <> "0" Then
                Dim WaitingMsg As New MSG_InboundCall_IsRegistered
                If (Not Me.FunctionSynchronizer.ContainsKey(WaitingMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(WaitingMsg.GetType, New AutoResetEvent(False))
                Me.MyCall.ConversationID = CallID.ToString
                Me.TraceHead = ""
                GlobalElements.ECRTrace.Info(Me.TraceHead, "RegisterEx2 from ECR")
                ' Carries Receiver in addition to the RegisterEx fields.
                Dim RegisterMsg As New MSG_Conversation_Register With {.ConversationID = Me.MyCall.ConversationID, .GUID = Me.MyCall.ID, .Version = Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly), .Sender = Sender, .PBXOffset = Me.PBXOffset, .Receiver = Receiver}
                Me.SendMessage(RegisterMsg)

                If (Not Me.FunctionSynchronizer(WaitingMsg.GetType).WaitOne(10000)) Then
                    GlobalElements.ECRTrace.Info(Me.TraceHead, WaitingMsg, " by TimeOut")
                Else
                    GlobalElements.ECRTrace.Info(Me.TraceHead, WaitingMsg, " normal proceed")
                End If
            ElseIf String.IsNullOrEmpty(CallID) OrElse CallID = "0" Then
                Me.ErrorState = "CallID is ZERO"
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, "No RegisterEx2, Dispatcher failed before")
            End If
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try

        Return IsDialIn
    End Function

    ''' <summary>
    ''' Follows RegisterEx2 but also puts Skill and Language into the register message itself,
    ''' whereas AddSkill and Language send them as separate messages. It returns IsDialIn, which
    ''' keeps its earlier value on a timeout.
    ''' </summary>
    Public Function RegisterEx3(ByVal CallID As String, ByVal Sender As String, ByVal Receiver As String, Skill As String, Language As String) As RegistrationState
        Try
            If Me.DispatcherSuccess AndAlso Not String.IsNullOrEmpty(CallID) AndAlso CallID <> "0" Then
                Dim WaitingMsg As New MSG_InboundCall_IsRegistered
                If (Not Me.FunctionSynchronizer.ContainsKey(WaitingMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(WaitingMsg.GetType, New AutoResetEvent(False))
                Me.MyCall.ConversationID = CallID.ToString
                Me.TraceHead = ""
                GlobalElements.ECRTrace.Info(Me.TraceHead, "RegisterEx3 from ECR")
                ' Sender, Receiver, Skill and Language are sent exactly as given. Nothing here
                ' checks them for empty values.
                Dim RegisterMsg As New MSG_Conversation_Register With {.ConversationID = Me.MyCall.ConversationID, .GUID = Me.MyCall.ID, .Version = Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly), .Sender = Sender, .PBXOffset = Me.PBXOffset, .Receiver = Receiver, .Skill = Skill, .Language = Language}
                Me.SendMessage(RegisterMsg)

                If (Not Me.FunctionSynchronizer(WaitingMsg.GetType).WaitOne(10000)) Then
                    GlobalElements.ECRTrace.Info(Me.TraceHead, WaitingMsg, " by TimeOut")
                Else
                    GlobalElements.ECRTrace.Info(Me.TraceHead, WaitingMsg, " normal proceed")
                End If
            ElseIf String.IsNullOrEmpty(CallID) OrElse CallID = "0" Then
                Me.ErrorState = "CallID is ZERO"
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, "No RegisterEx3, Dispatcher failed before")
            End If
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try

        Return IsDialIn
    End Function

    ''' <summary>
    ''' Set once and never reset, so an instance can be unregistered only one time.
    ''' </summary>
    Private Unregistered As Boolean = False
    Private UnregisterLock As New Object
    ''' <summary>
    ''' TryEnter does not wait. A second thread calling while the first one is inside returns at
    ''' once without doing anything, and the first call does all the work. Exit Sub on the
    ''' Unregistered flag still runs the Finally, which releases the lock and closes the connection.
    ''' </summary>
    Public Sub Unregister(Optional ByVal FromECR As Boolean = True)
        If (System.Threading.Monitor.TryEnter(UnregisterLock)) Then
            Try
                If (Me.Unregistered) Then Exit Sub
                Me.Unregistered = True

                If FromECR Then
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Unregister from ECR")
                Else
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Unregister from Server")
                End If
                ' The reason comes from the State getter, which can block for up to its release
                ' time (1000 ms at first) unless a state change is already signalled, so
                ' Unregister may take about a second. States that the getter reports as
                ' RequestAsAgent fall under Notset.
                Dim Reason As UnregisterReason = 0
                Select Case Me.State
                    Case ConversationState.Error
                        Reason = UnregisterReason.ErrorFromPBX
                    Case ConversationState.Connected, ConversationState.Dialing, ConversationState.Connecting, ConversationState.ManualClosed, ConversationState.WaitingRoutingQueue, ConversationState.Waiting, ConversationState.NoCallback
                        Reason = UnregisterReason.NormalUnregisterPBX
                    Case ConversationState.Conference
                        Reason = UnregisterReason.NormalUnregisterConference
                    Case Else
                        Reason = UnregisterReason.Notset
                End Select
                ' Only an unregister started from this side, with a record present, sends the
                ' message. MyCall is cleared right after, so every later member sees no
                ' conversation.
                If Me.MyCall IsNot Nothing AndAlso FromECR Then
                    Me.SendMessage(New VellaTo.ConversationMessaging.MSG_Conversation_Unregister With {.ConversationID = Me.MyCall.ConversationID, .Reason = Reason})
                    Me.MyCall = Nothing
                End If
                ' The State setter exits when MyCall is Nothing, so this takes effect only on the
                ' server-initiated path, where it records -1 and sets WaitState before CloseAll
                ' runs.
                Me.State = -1
                ' CloseAll runs after the unregister message has been handed to the connection.
                ' The connection itself is closed only afterwards, in Finally.
                Me.CloseAll()

                If FromECR Then
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Unregister from ECR, terminated")
                Else
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Unregister from Server, terminated")
                End If
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            Finally
                ' The lock is released before the connection is closed. Close(0) runs on every
                ' path that entered the lock, including the early exit for an instance that is
                ' already unregistered.
                System.Threading.Monitor.Exit(UnregisterLock)
                If (Me.TCPConnection IsNot Nothing) Then Me.TCPConnection.Close(0)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' First releases everything that may be blocked, then resets the fields. Query methods
    ''' released here return whatever their field holds at that moment, which may already be the
    ''' reset default.
    ''' </summary>
    Private Sub CloseAll()
        Try
            ' A constructor already blocked in WaitOne holds its own reference to the event and is
            ' released by this Set, even though the field becomes Nothing.
            If Me.WaitServer IsNot Nothing Then Me.WaitServer.Set() : Me.WaitServer = Nothing
            If Me.FunctionSynchronizer IsNot Nothing Then
                ' Each AutoResetEvent releases at most one waiter. The dictionary then becomes
                ' Nothing, so later lookups throw NullReferenceException. Most query methods avoid
                ' that by checking MyCall first.
                For Each Entry In Me.FunctionSynchronizer.Values
                    If Entry IsNot Nothing Then
                        Entry.Set()
                    End If
                Next
                Me.FunctionSynchronizer.Clear()
                Me.FunctionSynchronizer = Nothing
            End If
            ' Releases a State read that is waiting. Afterwards State reads no longer wait on an
            ' event.
            If Me.WaitState IsNot Nothing Then Me.WaitState.Set() : Me.WaitState = Nothing
            Me._MCCServerName = Nothing
            Me.Connected = TriState.False
            Me.Dispatcher = Nothing
            Me.DispatcherSuccess = False
            Me.m_HasError = Nothing
            Me.m_TraceHead = Nothing
            Me.MyCall = Nothing
            ' The reference is cleared only when the connection exists and reports not connected.
            ' On Nothing, the null-conditional yields Nothing, which If treats as False. A
            ' connection that is still up is kept for the Finally in Unregister to close.
            If Me.TCPConnection?.Connected = False Then Me.TCPConnection = Nothing
            ' Assigning Nothing to an Integer or Boolean field gives 0 or False. The reply fields,
            ' the overrides and the release time all return to those defaults. _IsDialIn,
            ' PBXOffset, Handleable, ServerExternalName and the holiday audio file name are not
            ' reset.
            SkillManualOpen = Nothing
            AVGWaitTimeAnswere = Nothing
            AVGConnectTimeAnswere = Nothing
            ExpectedWaitTime = Nothing
            NumberOfAgents = Nothing
            NumberOfCalls = Nothing
            NumberOfConnectedCalls = Nothing
            NumberOfWaitingCalls = Nothing
            NumberOfAllowedCalls = Nothing
            NumberOfWaitingPlaces = Nothing
            AgentAvailable = Nothing
            AgentInSkillLanguage = Nothing
            SkillOpen = Nothing
            SkillHolidayOpen = Nothing
            SkillCalendarOpen = Nothing
            Me.m_AVGWaitTime = Nothing
            Me.m_AVGTalkTime = Nothing
            Me.m_AVGSignalingTime = Nothing
            Me._WaitTimeReleaseTrigger = Nothing
            Me.m_SignalingTime = Nothing
            Me.m_HolidayClosed = Nothing
            Me.m_ManualOpen = Nothing
            Me.m_CalendarOpen = Nothing
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Attached data is sent first, and only when it holds at least one element. The queue request
    ''' follows with FirstExtensions, which defaults to "".
    ''' </summary>
    Public Sub QueueCall(Optional ByVal FirstExtensions As String = "")
        Try
            If Me.MyCall Is Nothing Then Exit Sub
            If Me.MyCall.AttachedData IsNot Nothing AndAlso Me.MyCall.AttachedData.Count > 0 Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Sending call attached data")
                Me.SendMessage(New MSG_Conversation_ConversationAttachedData With {.GUID = Me.MyCall.ID, .ConversationID = Me.MyCall.ConversationID, .Data = Me.MyCall.AttachedData})
            End If
            GlobalElements.ECRTrace.Info(Me.TraceHead, "QueueCall ", FirstExtensions)
            Me.SendMessage(New MSG_InboundCall_QueueCall With {.FirstExtensions = FirstExtensions})
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The flag lives on MyCall, so it reads False once the record is cleared. The registration
    ''' reply in Handle_Message sets it.
    ''' </summary>
    Property IsRegistered As Boolean
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "IsRegistered requested: ", MyCall.IsRegistered)
                    Return Me.MyCall.IsRegistered
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Me.MyCall.IsRegistered = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "IsRegistered set: ", Me.MyCall.IsRegistered)
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Starts UnKnown and is not cleared by CloseAll, so it keeps the last registration reply for
    ''' the lifetime of the instance. RegisterEx, RegisterEx2 and RegisterEx3 all return it.
    ''' </summary>
    Private _IsDialIn As RegistrationState = RegistrationState.UnKnown
    Property IsDialIn As RegistrationState
        Get
            Return Me._IsDialIn
        End Get
        Set(value As RegistrationState)
            Me._IsDialIn = value
            GlobalElements.ECRTrace.Info(Me.TraceHead, "IsDialin set: ", Me.IsDialIn)
        End Set
    End Property

    ''' <summary>
    ''' The getter returns "" without a record, and also when the record has no agent, because that
    ''' NullReferenceException is caught and logged. The setter creates an agent when one is
    ''' missing. Handle_Message fills it with the agent extension from MSG_InboundCall_Agent. The
    ''' prefix is refreshed so trace lines show the new name.
    ''' </summary>
    Property Agent() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Agent requested: ", Me.MyCall.Agent.Name)
                    Return Me.MyCall.Agent.Name
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                If Me.MyCall.Agent Is Nothing Then Me.MyCall.SetAgent(New Struct_Agent, ServerTime.Now)
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Change Agent from ", Me.MyCall.Agent.Name, "to ", value)
                Me.MyCall.Agent.Name = value
                Me.TraceHead = ""
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Agent set: ", Me.MyCall.Agent.Name)
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Pushed by the server as a TimeSpan and returned as TimeSpan.Zero without a record. It is
    ''' separate from the integer that GetAVGWaitTime asks for on demand.
    ''' </summary>
    Private m_AVGWaitTime As TimeSpan
    Property AVGWaitTime As TimeSpan
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "AVGWaitTime requested: ", Me.m_AVGWaitTime)
                    Return Me.m_AVGWaitTime
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return TimeSpan.Zero
        End Get
        Set(ByVal value As TimeSpan)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Me.m_AVGWaitTime = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "AVGWaitTime set: ", Me.m_AVGWaitTime)
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Pushed by MSG_InboundCall_AVGTalkTime and kept only while a record exists.
    ''' </summary>
    Private m_AVGTalkTime As TimeSpan
    Property AVGTalkTime As TimeSpan
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "AVGTalkTime requested: ", Me.m_AVGTalkTime)
                    Return Me.m_AVGTalkTime
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return TimeSpan.Zero
        End Get
        Set(ByVal value As TimeSpan)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Me.m_AVGTalkTime = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "AVGTalkTime set: ", Me.m_AVGTalkTime)
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ReadOnly Property AVGSignallingTime As TimeSpan 'spell mistake kept for conpatibility reason
        Get
            Return Me.AVGSignalingTime
        End Get
    End Property

    ''' <summary>
    ''' Written only through the AverageSignalingTime setter. AVGSignalingTime, AverageSignalingTime
    ''' and both double-l aliases all read this one field.
    ''' </summary>
    Private m_AVGSignalingTime As TimeSpan
    ReadOnly Property AVGSignalingTime As TimeSpan
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "AVGSignalingTime requested: ", Me.m_AVGSignalingTime)
                    Return Me.m_AVGSignalingTime
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return TimeSpan.Zero
        End Get
    End Property

    ReadOnly Property AverageSignallingTime As TimeSpan 'spell mistake kept for conpatibility reason
        Get
            Return Me.AverageSignalingTime
        End Get
    End Property

    ''' <summary>
    ''' The only writer of m_AVGSignalingTime. No incoming message in Handle_Message sets it.
    ''' </summary>
    Property AverageSignalingTime As TimeSpan
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "AVGSignalingTime requested: ", Me.m_AVGSignalingTime)
                    Return Me.m_AVGSignalingTime
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return TimeSpan.Zero
        End Get
        Set(ByVal value As TimeSpan)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Me.m_AVGSignalingTime = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "AVGSignalingTime set: ", Me.m_AVGSignalingTime)
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Milliseconds a State read waits for a change. It starts at 1000, and CloseAll sets it to 0.
    ''' </summary>
    Private _WaitTimeReleaseTrigger As Integer = 1000
    ''' <summary>
    ''' Auto-reset: one Set releases one waiting State read and resets. With two readers waiting,
    ''' one is released by the change and the other waits its full time. A change made while nobody
    ''' is reading leaves the event set, so the next read returns at once.
    ''' </summary>
    Private WaitState As New AutoResetEvent(False)

    ''' <summary>
    ''' A read blocks the caller. Example: when a new state is pushed 200 ms into the wait, the read
    ''' returns after about 200 ms with that state; with no change it returns after 1000 ms with the
    ''' unchanged state. The raw state is then mapped before being returned.
    ''' </summary>
    Property State() As ConversationState
        Get
            Dim Result As ConversationState
            Try
                If Me.MyCall IsNot Nothing Then
                    If Me.WaitState IsNot Nothing Then
                        If Me.WaitState.WaitOne(Me._WaitTimeReleaseTrigger) Then
                            GlobalElements.ECRTrace.Info(Me.TraceHead, "State request released by new state from server")
                        Else
                            GlobalElements.ECRTrace.Info(Me.TraceHead, "State request released by ReleaseTimer ", Me._WaitTimeReleaseTrigger, " ms")
                        End If
                    Else
                        ' Without an event, the read sleeps a fixed 500 ms instead.
                        GlobalElements.ECRTrace.Info(Me.TraceHead, "State request released by new state from server, Mutex ZERO")
                        System.Threading.Thread.Sleep(500)
                    End If

                    ' Checked again because an Unregister during the wait may have cleared the
                    ' record.
                    If Me.MyCall IsNot Nothing Then
                        GlobalElements.ECRTrace.Info(Me.TraceHead, "State requested: ", Me.MyCall.State, " Agent: ", Me.MyCall.Agent)
                        Select Case Me.MyCall.State
                            ' Connected is reported only when the agent has a non-empty name.
                            ' Otherwise Result keeps the enum's zero value. Example: Connected
                            ' with Agent.Name "" returns that zero value, not Connected.
                            Case ConversationState.Connected
                                If Me.MyCall.Agent IsNot Nothing Then
                                    If Me.MyCall.Agent.Name <> "" Then
                                        Result = Me.MyCall.State
                                    End If
                                End If
                            ' These three raw values are reported as RequestAsAgent instead of as
                            ' themselves.
                            Case 2000, 2001, 6000
                                Result = ConversationState.RequestAsAgent
                                GlobalElements.ECRTrace.Info(Me.TraceHead, "State requested to ", Me.MyCall.State, " and modified to ", ConversationState.RequestAsAgent)
                            Case Else
                                Result = Me.MyCall.State
                        End Select
                    End If

                End If
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
            ' Without a record, or after an exception, the result is the enum's zero value.
            Return Result
        End Get
        Set(ByVal Value As ConversationState)
            Try
                If Me.MyCall Is Nothing Then Exit Property

                ' Storing the same value again does nothing and does not set WaitState, so
                ' repeated identical pushes do not release a waiting reader.
                If Me.MyCall.State = Value Then
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "No Change of State ", Me.MyCall.State)
                    Exit Property
                End If

                GlobalElements.ECRTrace.Info(Me.TraceHead, "Change State from ", Me.MyCall.State, " to ", Value)
                Me.MyCall.SetState(Value, ServerTime.Now)
                Me.TraceHead = ""
                GlobalElements.ECRTrace.Info(Me.TraceHead, "State set: ", Me.MyCall.State)
                If Me.WaitState IsNot Nothing Then GlobalElements.ECRTrace.Info(Me.TraceHead, "Release State Requester") : Me.WaitState.Set()
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Private Sub setReason()

    End Sub

    ''' <summary>
    ''' Starts at 0 and is reset to 0 by CloseAll, so the getter reports 15 until a value of at
    ''' least 5 is set.
    ''' </summary>
    Private m_SignalingTime As Integer
    ReadOnly Property SignallingTime As Integer 'spell mistake kept for conpatibility reason
        Get
            Return Me.SignalingTime
        End Get
    End Property

    ''' <summary>
    ''' Worked values: a stored 0 or 3 reads as 15, 5 reads as 5 and 20 reads as 20. Without a
    ''' record the result is also 15. If the agent is Nothing, the trace call throws, the Catch logs
    ''' it and the read falls through to 15.
    ''' </summary>
    Property SignalingTime As Integer
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    'return 15, if it was not set in the script
                    If Me.m_SignalingTime < 5 Then
                        GlobalElements.ECRTrace.Info(Me.TraceHead, "SignalingTime requested (unspecified): ", 15, " in State ", Me.MyCall.State, " and Agent ", Me.MyCall.Agent.Name)
                        Return 15
                    Else
                        GlobalElements.ECRTrace.Info(Me.TraceHead, "SignalingTime requested: ", Me.m_SignalingTime, " in State ", Me.MyCall.State, " and Agent ", Me.MyCall.Agent.Name)
                        Return Me.m_SignalingTime
                    End If
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return 15
        End Get
        Set(ByVal value As Integer)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Change SignalingTime from ", Me.m_SignalingTime, " to ", value)
                Me.m_SignalingTime = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "SignalingTime set: ", Me.m_SignalingTime)
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The position lives on MyCall and is pushed by MSG_Conversation_Position. It reads 0 without
    ''' a record.
    ''' </summary>
    Property Position As Integer
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Position requested: ", Me.MyCall.Position)
                    Return Me.MyCall.Position
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Me.MyCall.Position = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Position set: ", Me.MyCall.Position)
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Private m_HolidayClosed As Boolean

    ''' <summary>
    ''' Without a record the getter reports True, the closed side. Open checks the record itself, so
    ''' it returns False in that case anyway.
    ''' </summary>
    Property HolidayClosed As Boolean
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "HolidayClosed requested: ", Me.m_HolidayClosed)
                    Return Me.m_HolidayClosed
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return True
        End Get
        Set(ByVal value As Boolean)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                ' Stores the value and then sends the overrule to the server. This also happens
                ' when Handle_Message applies an overrule received from the server.
                Me.m_HolidayClosed = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "HolidayClosed: ", Me.m_HolidayClosed)
                Me.SendMessage(New MSG_InboundCall_HolidayClosedOverrule With {.HolidayClosed = value})
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Private m_ManualOpen As Boolean
    ''' <summary>
    ''' Reads False without a record. The setter stores the value and sends
    ''' MSG_InboundCall_ManualOpenOverrule.
    ''' </summary>
    Property ManualOpen As Boolean
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "ManualOpen requested: ", Me.m_ManualOpen)
                    Return Me.m_ManualOpen
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Me.m_ManualOpen = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "ManualOpen: ", Me.m_ManualOpen)
                Me.SendMessage(New MSG_InboundCall_ManualOpenOverrule With {.ManualOpen = value})
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Private m_CalendarOpen As Boolean
    ''' <summary>
    ''' Reads False without a record. The setter stores the value and sends
    ''' MSG_InboundCall_CalendarOpenOverrule.
    ''' </summary>
    Property CalendarOpen As Boolean
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "CalendarOpen requested: ", Me.m_CalendarOpen)
                    Return Me.m_CalendarOpen
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Me.m_CalendarOpen = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "CalendarOpen: ", Me.m_CalendarOpen)
                Me.SendMessage(New MSG_InboundCall_CalendarOpenOverrule With {.CalendarOpen = value})
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Combines the three locally stored overrides, not the per-skill server queries such as
    ''' IsSkillOpen. Example: CalendarOpen True, ManualOpen True and HolidayClosed False give True;
    ''' setting HolidayClosed True turns it False.
    ''' </summary>
    ReadOnly Property Open As Boolean
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    ' Each of the three getters runs twice, once for the trace line and once for
                    ' the result, so every Open read writes six extra trace lines.
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Open requested: ", Me.CalendarOpen And Me.ManualOpen And (Not Me.HolidayClosed))
                    Return Me.CalendarOpen And Me.ManualOpen And (Not Me.HolidayClosed)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when there is no record or no attached data. AddOrUpdateElement and
    ''' GetElementValue then do nothing or return "".
    ''' </summary>
    ReadOnly Property Elements As Struct_ConversationAttachedData
        Get
            If Me.MyCall IsNot Nothing AndAlso Me.MyCall.AttachedData IsNot Nothing Then
                Return Me.MyCall.AttachedData
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' One AutoResetEvent per request message type, created on first use and reused afterwards.
    ''' Concurrent queries of the same type share the event: one reply releases only one of them,
    ''' and both read the same result field.
    ''' </summary>
    Private FunctionSynchronizer As New ConcurrentDictionary(Of System.Type, AutoResetEvent)

    ''' <summary>
    ''' Cleared only when the constructor's dispatcher wait times out. It gates Connect and
    ''' SendMessage and is not reset by CloseAll.
    ''' </summary>
    Private Handleable As Boolean = True

    ''' <summary>
    ''' The getter returns the record's Sender, or "" without a record. The setter writes only once:
    ''' setting "123" stores and sends it, and a later "456" is ignored and traced. Setting "" first
    ''' leaves Sender empty, so a later value is still accepted.
    ''' </summary>
    Property CallerNumber() As String
        Get
            Try
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Get CallerNumber")
                If Me.MyCall IsNot Nothing Then Return Me.MyCall.Sender
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
            Return ""
        End Get
        Set(ByVal value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                If String.IsNullOrEmpty(Me.MyCall.Sender) Then
                    Me.MyCall.Sender = value
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Set CallerNumber: ", Me.MyCall.Sender)
                    Me.SendMessage(New VellaTo.ConversationMessaging.MSG_Conversation_Sender With {.ConversationID = Me.MyCall.ConversationID, .GUID = Me.MyCall.ID, .Sender = Me.MyCall.Sender})
                Else
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Set CallerNumber failed. CallerNumber can be set only once. Current CallerNumber: " + Me.MyCall.Sender)
                End If
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unlike CallerNumber, this can be set any number of times. Each set sends the recipient
    ''' message and also writes a visible "CalledNumber" element, so the value reaches the server
    ''' again with QueueCall's attached data.
    ''' </summary>
    Property CalledNumber As String 'actually get recipient
        Get
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Get CalledNumber from ECR")

            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.MyCall.Recipient
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Me.MyCall.Recipient = value
                GlobalElements.ECRTrace.Info(Me.TraceHead, "Set CalledNumber: ", Me.MyCall.Recipient)
                Me.SendMessage(New VellaTo.ConversationMessaging.MSG_Conversation_Recipient With {.ConversationID = Me.MyCall.ConversationID, .GUID = Me.MyCall.ID, .Recipient = Me.MyCall.Recipient})
                Me.AddOrUpdateElement(0, "CalledNumber", value)
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The contact properties from here to Comment store their values only as visible attached-data
    ''' elements at position 0, under fixed keys. They reach the server only when QueueCall sends
    ''' the attached data. The inner Catch logs errors from the element update, and the outer one
    ''' covers the record check.
    ''' </summary>
    Property CallerName() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("CallerName")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "CallerName", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "CallerName: ", Value)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The surname is stored under the key "SurName", which is also the key GetElementValue reads.
    ''' </summary>
    Property CallerSureName() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("SurName")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "SurName", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "SurName: ", Value)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The setter's trace line reads the value back through the getter, so each set also writes a
    ''' "Get element value" trace line.
    ''' </summary>
    Property Company() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("Company")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "Company", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Company: ", Me.Company)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same element pattern as the other contact properties: set and read through
    ''' AddOrUpdateElement and GetElementValue with the key "Street".
    ''' </summary>
    Property Street() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("Street")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "Street", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Street: ", Me.Street)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Property City() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("City")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "City", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "City: ", Me.City)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The ZIP value is kept as a plain string; no format is checked.
    ''' </summary>
    Property ZIP() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("ZIP")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "ZIP", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "ZIP: ", Me.ZIP)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Property Country() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("Country")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "Country", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Country: ", Me.Country)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Phone and MobilePhone are separate elements with their own keys. Neither one changes
    ''' CallerNumber or the record's Sender.
    ''' </summary>
    Property Phone() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("Phone")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "Phone", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Phone: ", Me.Phone)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Property MobilePhone() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("MobilePhone")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "MobilePhone", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Mobile: ", Me.MobilePhone)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as given; no format is checked.
    ''' </summary>
    Property EMail() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("EMail")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "EMail", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "EMail: ", Me.EMail)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Property Title() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("Title")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "Title", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Title: ", Me.Title)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Property BirthCity() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("Birthcity")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "BirthCity", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Birthcity: ", Me.BirthCity)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    Property BirthDay() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("Birthday")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "Birthday", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Birthday: ", Me.BirthDay)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Free text stored under "Comment"; an empty value is stored like any other.
    ''' </summary>
    Property Comment() As String
        Get
            If Me.MyCall IsNot Nothing Then
                Try
                    Return Me.GetElementValue("Comment")
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            Try
                If Me.MyCall Is Nothing Then Exit Property
                Try
                    Me.AddOrUpdateElement(0, "Comment", Value)
                    GlobalElements.ECRTrace.Info(Me.TraceHead, "Comment: ", Me.Comment)
                Catch ex As Exception
                    GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
                End Try
            Catch ex As Exception
                GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other queries, this one has no MyCall check. After CloseAll the dictionary lookup
    ''' throws, the Catch logs it, and the function returns Date's default value. A timeout returns
    ''' the last received reopen time, or that default if none has arrived.
    ''' </summary>
    Public Function ReOpensAt(ByVal Skill As String) As Date
        Try
            Dim ReOpensAtMsg As New MSG_ACD_ReopensAt
            ReOpensAtMsg.ACD = Skill
            If (Not Me.FunctionSynchronizer.ContainsKey(ReOpensAtMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(ReOpensAtMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(ReOpensAtMsg)
            If (Not Me.FunctionSynchronizer(ReOpensAtMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, ReOpensAtMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, ReOpensAtMsg, " normal proceed ", ACDReopensAt)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask Reopen Skill(", Skill, ") RESPONSE: ", ACDReopensAt)

            Return ACDReopensAt
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 without a record. After a timeout it returns the previous count: for example, if a
    ''' first call received 5 and a second call times out, the second call also returns 5.
    ''' </summary>
    Public Function GetNumberOfAgents(ByVal Skill As String, ByVal Language As String, Optional ByVal Available As Boolean = False, Optional ByVal useEscalatableAgentsOnly As Boolean = False) As Integer
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfAgents Skill(", Skill, ") Language(", Language, ") Available(", Available, ") useEscalatableAgentsOnly(", useEscalatableAgentsOnly, ")")
            Dim AVGWaitTimeMsg As New MSG_ACD_GetNumberOfAgents With {.Available = Available, .useEscalatableAgentsOnly = useEscalatableAgentsOnly, .Language = Language, .Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(AVGWaitTimeMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(AVGWaitTimeMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(AVGWaitTimeMsg)
            If (Not Me.FunctionSynchronizer(AVGWaitTimeMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGWaitTimeMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGWaitTimeMsg, " normal proceed ", Me.NumberOfAgents)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfAgents Skill(", Skill, ") Language(", Language, ") Available(", Available, ") RESPONSE: ", Me.NumberOfAgents)

            Return NumberOfAgents
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function


    ''' <summary>
    ''' Sends only the skill and waits up to 10 s for MSG_ACD_GetNumberOfConversations. It returns 0
    ''' without a record, or on an exception.
    ''' </summary>
    Public Function GetNumberOfCalls(ByVal Skill As String) As Integer
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfCalls Skill(", Skill, ")")
            Dim AVGWaitTimeMsg As New MSG_ACD_GetNumberOfConversations With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(AVGWaitTimeMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(AVGWaitTimeMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(AVGWaitTimeMsg)
            If (Not Me.FunctionSynchronizer(AVGWaitTimeMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGWaitTimeMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGWaitTimeMsg, " normal proceed ", Me.NumberOfCalls)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfCalls Skill(", Skill, ") RESPONSE: ", Me.NumberOfCalls)

            Return NumberOfCalls
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same request-and-wait pattern, keyed by MSG_ACD_GetNumberOfConnectedCalls. A timeout returns
    ''' the previous count.
    ''' </summary>
    Public Function GetNumberOfConnectedCalls(Skill As String) As Integer
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfConnectedCalls Skill(", Skill, ")")
            Dim AVGWaitTimeMsg As New MSG_ACD_GetNumberOfConnectedCalls With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(AVGWaitTimeMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(AVGWaitTimeMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(AVGWaitTimeMsg)
            If (Not Me.FunctionSynchronizer(AVGWaitTimeMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGWaitTimeMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGWaitTimeMsg, " normal proceed ", Me.NumberOfConnectedCalls)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfConnectedCalls Skill(", Skill, ") RESPONSE: ", Me.NumberOfConnectedCalls)

            Return NumberOfConnectedCalls
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for waiting calls. A dropped send (no connection) still waits the full 10 s
    ''' before returning.
    ''' </summary>
    Public Function GetNumberOfWaitingCalls(ByVal Skill As String) As Integer
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfWaitingCalls Skill(", Skill, ")")
            Dim AVGWaitTimeMsg As New MSG_ACD_GetNumberOfWaitingCalls With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(AVGWaitTimeMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(AVGWaitTimeMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(AVGWaitTimeMsg)
            If (Not Me.FunctionSynchronizer(AVGWaitTimeMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGWaitTimeMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGWaitTimeMsg, " normal proceed ", Me.NumberOfWaitingCalls)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfWaitingCalls Skill(", Skill, ") RESPONSE: ", Me.NumberOfWaitingCalls)

            Return NumberOfWaitingCalls
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the integer from the on-demand reply after Handle_Message's CInt narrowing. It is
    ''' independent of the pushed AVGWaitTime TimeSpan property.
    ''' </summary>
    Public Function GetAVGWaitTime(ByVal Skill As String) As Integer
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask AVGWaitTime Skill(", Skill, ")")
            Dim AVGWaitTimeMsg As New MSG_ACD_GetAVGWaitTime With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(AVGWaitTimeMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(AVGWaitTimeMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(AVGWaitTimeMsg)
            If (Not Me.FunctionSynchronizer(AVGWaitTimeMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGWaitTimeMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGWaitTimeMsg, " normal proceed ", Me.AVGWaitTimeAnswere)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask AVGWaitTime Skill(", Skill, ") RESPONSE: ", Me.AVGWaitTimeAnswere)

            Return AVGWaitTimeAnswere
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the narrowed connect-time reply, or the previous value after a timeout.
    ''' </summary>
    Public Function GetAVGConnectTime(ByVal Skill As String) As Integer
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask AVGConnectTime Skill(", Skill, ")")
            Dim AVGConnectTimeMsg As New MSG_ACD_GetAVGConnectTime With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(AVGConnectTimeMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(AVGConnectTimeMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(AVGConnectTimeMsg)
            If (Not Me.FunctionSynchronizer(AVGConnectTimeMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGConnectTimeMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, AVGConnectTimeMsg, " normal proceed ", Me.AVGConnectTimeAnswere)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask AVGConnectTime Skill(", Skill, ") RESPONSE: ", Me.AVGConnectTimeAnswere)

            Return AVGConnectTimeAnswere
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' The expected wait time also goes through CInt in Handle_Message, so a failed conversion
    ''' there shows up here as a 10 s timeout.
    ''' </summary>
    Public Function GetExpectedWaitTime(ByVal Skill As String) As Integer
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask ExpectedWaitTime Skill(", Skill, ")")
            Dim ExpectedWaitTimeMsg As New MSG_ACD_GetExpectedWaitTime With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(ExpectedWaitTimeMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(ExpectedWaitTimeMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(ExpectedWaitTimeMsg)
            If (Not Me.FunctionSynchronizer(ExpectedWaitTimeMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, ExpectedWaitTimeMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, ExpectedWaitTimeMsg, " normal proceed ", Me.ExpectedWaitTime)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask ExpectedWaitTime Skill(", Skill, ") RESPONSE: ", Me.ExpectedWaitTime)

            Return ExpectedWaitTime
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' The request includes the language as well as the skill, and the reply type carries the same
    ''' "WithLanguage" name, so the two match under one dictionary key.
    ''' </summary>
    Public Function GetNumberOfAllowedCalls(ByVal Skill As String, ByVal Language As String) As Integer
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfAllowedCalls Skill(", Skill, ") Language(", Language, ")")
            Dim NumberOfAllowedCallsMsg As New MSG_ACD_GetNumberOfAllowedCallsWithLanguage With {.Skill = Skill, .Language = Language}
            If (Not Me.FunctionSynchronizer.ContainsKey(NumberOfAllowedCallsMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(NumberOfAllowedCallsMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(NumberOfAllowedCallsMsg)
            If (Not Me.FunctionSynchronizer(NumberOfAllowedCallsMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, NumberOfAllowedCallsMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, NumberOfAllowedCallsMsg, " normal proceed ", Me.NumberOfAllowedCalls)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfAllowedCalls Skill(", Skill, ") Language(", Language, ") RESPONSE: ", Me.NumberOfAllowedCalls)

            Return NumberOfAllowedCalls
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the waiting-places reply, 0 without a record, or the previous value after a timeout.
    ''' </summary>
    Public Function GetNumberOfWaitingPlaces(ByVal Skill As String) As Integer
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfWaitingPlaces Skill(", Skill, ")")
            Dim NumberOfWaitingPlacesMsg As New MSG_ACD_GetNumberOfWaitingPlaces With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(NumberOfWaitingPlacesMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(NumberOfWaitingPlacesMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(NumberOfWaitingPlacesMsg)
            If (Not Me.FunctionSynchronizer(NumberOfWaitingPlacesMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, NumberOfWaitingPlacesMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, NumberOfWaitingPlacesMsg, " normal proceed ", Me.NumberOfWaitingPlaces)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask NumberOfWaitingPlaces Skill(", Skill, ") RESPONSE: ", Me.NumberOfWaitingPlaces)

            Return NumberOfWaitingPlaces
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Asks by extension only. Without a record, on an exception, or before any reply has arrived,
    ''' the result is False.
    ''' </summary>
    Public Function IsAgentAvailable(ByVal Extension As String) As Boolean
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask AgentAvailable Extension(", Extension, ")")
            Dim IsAgentAvailableMsg As New MSG_AgentWithExtension_IsAvailable With {.Extension = Extension}
            If (Not Me.FunctionSynchronizer.ContainsKey(IsAgentAvailableMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(IsAgentAvailableMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(IsAgentAvailableMsg)
            If (Not Me.FunctionSynchronizer(IsAgentAvailableMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsAgentAvailableMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsAgentAvailableMsg, " normal proceed ", Me.AgentAvailable)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask AgentAvailable Extension(", Extension, ") RESPONSE: ", Me.AgentAvailable)

            Return AgentAvailable
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function


    ''' <summary>
    ''' Extension, skill and language are all sent in one request. After a timeout the earlier
    ''' answer is returned, even if it was for different arguments.
    ''' </summary>
    Public Function IsAgentInSkillLanguage(ByVal Extension As String, ByVal Skill As String, ByVal Language As String) As Boolean
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask AgentInSkillLanguage Extension(", Extension, ") Skill(", Skill, ") Language(", Language, ")")
            Dim IsAgentInSkillLanguageMsg As New MSG_AgentWithExtension_IsInSkillLanguage With {.Skill = Skill, .Language = Language, .Extension = Extension}
            If (Not Me.FunctionSynchronizer.ContainsKey(IsAgentInSkillLanguageMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(IsAgentInSkillLanguageMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(IsAgentInSkillLanguageMsg)
            If (Not Me.FunctionSynchronizer(IsAgentInSkillLanguageMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsAgentInSkillLanguageMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsAgentInSkillLanguageMsg, " normal proceed ", Me.AgentInSkillLanguage)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask AgentInSkillLanguage Extension(", Extension, ") Skill(", Skill, ") Language(", Language, ") RESPONSE: ", Me.AgentInSkillLanguage)

            Return AgentInSkillLanguage
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Asks the server for the per-skill open state. It is unrelated to the Open property, which
    ''' combines only the local overrides.
    ''' </summary>
    Public Function IsSkillOpen(ByVal Skill As String) As Boolean
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask SkillOpen Skill(", Skill, ")")
            Dim IsSkillOpenMsg As New MSG_ACD_IsOpen With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(IsSkillOpenMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(IsSkillOpenMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(IsSkillOpenMsg)
            If (Not Me.FunctionSynchronizer(IsSkillOpenMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsSkillOpenMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsSkillOpenMsg, " normal proceed ", Me.SkillOpen)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask SkillOpen Skill(", Skill, ") RESPONSE: ", Me.SkillOpen)

            Return SkillOpen
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for the per-skill calendar state. After a timeout it returns the previous
    ''' answer, or False.
    ''' </summary>
    Public Function IsSkillCalendarOpen(ByVal Skill As String) As Boolean
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask SkillCalendarOpen Skill(", Skill, ")")
            Dim IsSkillCalendarOpenMsg As New MSG_ACD_IsCalendarOpen With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(IsSkillCalendarOpenMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(IsSkillCalendarOpenMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(IsSkillCalendarOpenMsg)
            If (Not Me.FunctionSynchronizer(IsSkillCalendarOpenMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsSkillCalendarOpenMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsSkillCalendarOpenMsg, " normal proceed ", Me.SkillCalendarOpen)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask SkillCalendarOpen Skill(", Skill, ") RESPONSE: ", Me.SkillCalendarOpen)

            Return SkillCalendarOpen
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for the per-skill holiday state. It is separate from the HolidayClosed
    ''' override, which this query does not change.
    ''' </summary>
    Public Function IsSkillHolidayOpen(ByVal Skill As String) As Boolean
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask SkillHolidayOpen Skill(", Skill, ")")
            Dim IsSkillHolidayOpenMsg As New MSG_ACD_IsHolidayOpen With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(IsSkillHolidayOpenMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(IsSkillHolidayOpenMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(IsSkillHolidayOpenMsg)
            If (Not Me.FunctionSynchronizer(IsSkillHolidayOpenMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsSkillHolidayOpenMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsSkillHolidayOpenMsg, " normal proceed ", Me.SkillHolidayOpen)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask SkillHolidayOpen Skill(", Skill, ") RESPONSE: ", Me.SkillHolidayOpen)

            Return SkillHolidayOpen
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for the per-skill manual state. The result comes from the server, not from the
    ''' local ManualOpen override.
    ''' </summary>
    Public Function IsSkillManualOpen(ByVal Skill As String) As Boolean
        Try
            If Me.MyCall Is Nothing Then Exit Function
            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask SkillManualOpen Skill(", Skill, ")")
            Dim IsSkillManualOpenMsg As New MSG_ACD_IsManualOpen With {.Skill = Skill}
            If (Not Me.FunctionSynchronizer.ContainsKey(IsSkillManualOpenMsg.GetType)) Then Me.FunctionSynchronizer.TryAdd(IsSkillManualOpenMsg.GetType, New AutoResetEvent(False))
            Me.SendMessage(IsSkillManualOpenMsg)
            If (Not Me.FunctionSynchronizer(IsSkillManualOpenMsg.GetType).WaitOne(10000)) Then
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsSkillManualOpenMsg, " by TimeOut")
            Else
                GlobalElements.ECRTrace.Info(Me.TraceHead, IsSkillManualOpenMsg, " normal proceed ", Me.SkillManualOpen)
            End If

            GlobalElements.ECRTrace.Info(Me.TraceHead, "Ask SkillManualOpen Skill(", Skill, ") RESPONSE: ", Me.SkillManualOpen)

            Return SkillManualOpen
        Catch ex As Exception
            GlobalElements.ECRTrace.Error(Me.TraceHead, ex)
        End Try
    End Function

End Class
