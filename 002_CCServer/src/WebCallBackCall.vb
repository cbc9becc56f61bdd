' Represents a web callback request as an inbound conversation that reports its state and queue
' position back to the client connection it was created with. CreateNew refuses an ID that
' Conversations already holds, constructs the object under a shared lock, then registers it
' outside the lock. Registration sets up times, default overrules, skill, language and the
' customer name, and queues the contact. It then either unregisters the call, if queueing left it
' in an ended or unusable state, or schedules it when the callback time lies in the future.
Imports VellaTo
Imports CCServer.SignalR
Imports wellevex.EMail
Imports wellevex.Messaging.MessageBase

<ProtoBuf.ProtoContract>
<ProtoBuf.ProtoSerializeInheritedAsBase>
Public Class WebCallBackCall
    Inherits Inboundcall

    ''' <summary>
    ''' Receives every state change after the base class has handled it, and every actual position
    ''' change; it is set once in the constructor.
    ''' </summary>
    Private ReadOnly _connection As IWebCallBackCallClient

    Public Shared Function CreateNew(ByVal id As String, ByVal connection As IWebCallBackCallClient, ByVal phoneNumber As String, ByVal customerName As String, ByVal skill As String, ByVal language As String, ByVal callBackTime As Date, ByVal recordingPermitted As Boolean) As WebCallBackCall
        Dim webVideoChat As WebCallBackCall = Nothing
        Try
            ServerTrace.Info("Create WebCallBackCall with id ", id, ", phonenumber ", phoneNumber, ", customer ", customerName, ", skill ", skill, ",language ", language, ", callbacktime ", callBackTime, ", recording permitted ", recordingPermitted)
            ' The ID check and the constructor, which calls AddContact, run under the same lock,
            ' so no other CreateNew runs between them; Register runs after the lock is released.
            SyncLock _createLock
                If Not Conversations.ContainsKey(id) Then
                    webVideoChat = New WebCallBackCall(id, connection)
                Else
                    ServerTrace.Info("Create WebCallBackCall with id ", id, " failed. Conversation with id already exists.")
                End If
            End SyncLock
            If webVideoChat IsNot Nothing Then
                webVideoChat.Register(phoneNumber, customerName, skill, language, callBackTime, recordingPermitted)
            End If
        Catch ex As Exception
            ServerTrace.Error("Create new WebCallBackCall with id ", id, " failed ", ex)
        End Try
        ' Nothing is returned when the ID already exists or construction throws; Register handles
        ' its own exceptions, so once constructed the object is returned even if registration
        ' partly failed.
        Return webVideoChat
    End Function

    Private Sub New(ByVal conversationId As String, ByVal connection As IWebCallBackCallClient)
        MyBase.New(ConversationType.WebCallBack)
        ' ID is assigned before UpdateTraceHead and AddContact so both see the conversation's
        ' final ID.
        ID = conversationId
        _connection = connection
        UpdateTraceHead()
        AddContact(Me)
    End Sub

    Private Sub Register(ByVal customerPhoneNumber As String, ByVal customerName As String, ByVal skill As String, ByVal language As String, ByVal callBackTime As Date, ByVal permitRecording As Boolean)
        Dim registrationState As RegistrationState = RegistrationState.Unknown
        Try
            Recipient = customerPhoneNumber
            RecordingPermitted = permitRecording
            PositionInboundContact(Me, False)
            UpdateTraceHead()

            StartTime = wellevex.ServerTime.Now
            ' StartTime is captured once and reused for the Alerting state and later as the
            ' reference for deciding whether the callback time lies in the future.
            SetState(GeneralEnums.ConversationState.Alerting, StartTime)

            ManualOpenOverrule = TriState.UseDefault
            CalendarOpenOverrule = TriState.UseDefault
            HolidayCloseOverrule = TriState.UseDefault
            WrapupTimeOverrule = -1
            MaxWaitTimeOverrule = -1

            SendAll_InboundContactRegisterMessage(Me)

            Trace.Info("Successfully registered")

        Catch ex As Exception
            Trace.Error(ex)
        Finally
            ' IsRegistered is set in Finally, so it is true even when a step above threw, and the
            ' second block below still runs.
            IsRegistered = True
        End Try
        Try
            AddSkill(skill)
            AddLanguage(language)
            AttachedData.AddOrUpdate(wellevex.Localization.Localizer.Localize("Name"), customerName)

            ' QueueContact may move the conversation into any state; the check below reacts to the
            ' state it ends up in.
            Me.QueueContact(String.Empty)


            ' If queueing left the conversation in any of these six states, it is unregistered
            ' with AbortedWhileQueued and no callback time is recorded.
            If State = GeneralEnums.ConversationState.Hangup OrElse State = GeneralEnums.ConversationState.Finalized OrElse State = GeneralEnums.ConversationState.Error OrElse State = GeneralEnums.ConversationState.OutboundQueued OrElse State = GeneralEnums.ConversationState.Unknown OrElse State = GeneralEnums.ConversationState.Closed Then
                Unregister(wellevex.UnregisterReason.AbortedWhileQueued)
            ElseIf callBackTime > StartTime Then
                CallBackStartTime = callBackTime
                SetState(GeneralEnums.ConversationState.Scheduled, StartTime)
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Protected Overrides Sub OnStateChanged(oldConversationState As GeneralEnums.ConversationState, newConversationState As GeneralEnums.ConversationState)
        Try
            ' The base handling runs first; if it throws, the client is not told of the change.
            MyBase.OnStateChanged(oldConversationState, newConversationState)
            _connection.OnStateChanged(oldConversationState, newConversationState)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Property Position As Integer
        Get
            Return MyBase.Position
        End Get
        Set(ByVal value As Integer)
            Try
                ' The client is notified only when the value actually changes, and it receives the
                ' value read back from the base property after the set.
                If Not Position = value Then
                    MyBase.Position = value
                    _connection.OnPositionChanged(Position)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

End Class
