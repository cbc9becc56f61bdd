' Mirrors one softphone channel as an agent line that can dial out, take on a conversation, or
' wrap an existing phone-manager line. Dialing goes through DialTo or the conversation constructor
' into DialCall, which picks the prefix and presented number. SetupCall then picks the dial string
' and replaces the wrapped softphone line. Channel changes on that softphone line are sent to the
' server as MSG_Agent_LineState messages. Line-state events coming back through the API drive
' conversation lookup, auto-answer, manual outbound conversation creation and saving recordings.
' Target, ACD, Language and the conversation are shared by these paths, and the line ID, renewed
' on each dial, ties API events back to this instance.
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.PhoneManager
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.SwyxWareRelated

Public Class ClientLine
    Inherits GeneralDefinitions.Line

    ''' <summary>
    ''' Raised by each constructor once the ID is set, except the conversation constructor when it
    ''' gets Nothing, which returns before raising it.
    ''' </summary>
    Public Shared Event LineCreated As EventHandler(Of LineCreateEventArgs)
    ''' <summary>
    ''' Because the field is WithEvents, each new assignment in SetupCall moves the
    ''' ChannelStateChanged handler to the newly dialed line.
    ''' </summary>
    Private WithEvents SoftPhoneLine As BasePhoneManagerLine
    ''' <summary>
    ''' Assigning this field directly, as done for an inactive line, detaches
    ''' my_AgentLineStateChanged without rebuilding the trace head; only the Api property rebuilds
    ''' it.
    ''' </summary>
    Private WithEvents _api As AgentAPI

    Private Property Api As AgentAPI
        Get
            Return _api
        End Get
        Set(value As AgentAPI)
            _api = value
            ' The trace head contains the API's name, so it is rebuilt whenever the API is
            ' replaced through this property.
            UpdateTraceHead(Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Number to dial, set by DialTo or from the conversation's recipient; it is also the fallback
    ''' recipient when the line's peer number is empty.
    ''' </summary>
    Private Target As String
    ''' <summary>
    ''' Set only by DialTo; it supplies the prefix and presented number for dials without a
    ''' conversation, and the skill for manual outbound conversations.
    ''' </summary>
    Private ACD As DisplayACD
    Private Language As Struct_Language

    Public Sub New(agentApi As AgentAPI)
        MyBase.New(TraceFacilities.SoftPhoneTraceFacility, TraceSwitches.SoftPhoneTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
        Api = agentApi
        ' Each instance gets a fresh GUID as its line ID, and API line-state events are matched
        ' against it.
        ID = Guid.NewGuid.ToString
        RaiseEvent LineCreated(Me, New LineCreateEventArgs With {.Agent = agentApi.Agent, .Line = Me})
    End Sub

    Public Sub New(agentApi As AgentAPI, conversation As Struct_Conversation)
        MyBase.New(TraceFacilities.SoftPhoneTraceFacility, TraceSwitches.SoftPhoneTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
        Api = agentApi
        ID = Guid.NewGuid.ToString
        ' With no conversation the constructor stops here: the line has an ID but raises no
        ' LineCreated event and does not dial.
        If conversation Is Nothing Then Exit Sub
        _Conversation = conversation
        Target = conversation.Recipient
        RaiseEvent LineCreated(Me, New LineCreateEventArgs With {.Agent = agentApi.Agent, .Line = Me})
        ' The conversation is already stored, so DialCall takes the conversation branch and sends
        ' the assign-conversation message after dialing.
        DialCall()
    End Sub

    Public Sub New(agentApi As AgentAPI, basePhoneManagerLine As BasePhoneManagerLine)
        MyBase.New(TraceFacilities.SoftPhoneTraceFacility, TraceSwitches.SoftPhoneTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
        Try
            Api = agentApi
            ID = Guid.NewGuid.ToString
            SoftPhoneLine = basePhoneManagerLine
            ' The new line starts in the wrapped channel's current state, stamped with server
            ' time.
            MyBase.SetState(basePhoneManagerLine.ChannelState, ServerTime.Now)
            RaiseEvent LineCreated(Me, New LineCreateEventArgs With {.Agent = agentApi.Agent, .Line = Me})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public ReadOnly Property PBXLineID() As String
        Get
            ' Empty until a softphone line has been dialed or adopted.
            If SoftPhoneLine IsNot Nothing Then
                Return SoftPhoneLine.ID
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public Overrides Property PeerNumber As String
        Get
            Return MyBase.PeerNumber
        End Get
        Set(value As String)
            ' VB string equality treats Nothing and an empty string as equal, so changing one to
            ' the other is neither stored nor traced; the other overrides below follow the same
            ' store-only-on-change rule.
            If value = MyBase.PeerNumber Then Exit Property
            MyBase.PeerNumber = value
            Trace.Info("PeerNumber set to -> ", value)
        End Set
    End Property

    Public Overrides Property PeerName As String
        Get
            Return MyBase.PeerName
        End Get
        Set(value As String)
            If value = MyBase.PeerName Then Exit Property
            MyBase.PeerName = value
            Trace.Info("PeerName set to -> ", value)
        End Set
    End Property

    Public Overrides Property IsOutgoingCall As Boolean
        Get
            Return MyBase.IsOutgoingCall
        End Get
        Set(value As Boolean)
            If value = MyBase.IsOutgoingCall Then Exit Property
            MyBase.IsOutgoingCall = value
            Trace.Info("IsOutgoingCall is set to -> ", value)
        End Set
    End Property

    Public Overrides Property IsDirectCall As Boolean
        Get
            Return MyBase.IsDirectCall
        End Get
        Set(value As Boolean)
            If value = MyBase.IsDirectCall Then Exit Property
            MyBase.IsDirectCall = value
            Trace.Info("IsDirectCall set to -> ", value)
        End Set
    End Property

    Public Overrides Property ConversationID As String
        Get
            Return MyBase.ConversationID
        End Get
        Set(value As String)
            If value = MyBase.ConversationID Then Exit Property
            MyBase.ConversationID = value
            Trace.Info("ConversationID set to -> ", value)
        End Set
    End Property

    Public Overrides Property IsCurrentLine As Boolean
        Get
            Return MyBase.IsCurrentLine
        End Get
        Set(value As Boolean)
            If value = MyBase.IsCurrentLine Then Exit Property
            MyBase.IsCurrentLine = value
            Trace.Info("IsCurrentLine set to -> ", value)
        End Set
    End Property

    Private _Conversation As Struct_Conversation
    Public ReadOnly Property Conversation As Struct_Conversation
        Get
            Return _Conversation
        End Get
    End Property

#Region "PBX Commands"
    ''' <summary>
    ''' Each PBX command forwards to the wrapped softphone line; any exception, including one raised
    ''' when no line is wrapped yet, is traced and swallowed, so callers see no error.
    ''' </summary>
    Public Sub HookOffLine()
        Try
            SoftPhoneLine.HookOffLine()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub ActivateLine()
        Try
            SoftPhoneLine.ActivateLine()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HookOnLine()
        Try
            SoftPhoneLine.HookOnLine()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub HoldLine()
        Try
            SoftPhoneLine.HoldLine()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Receives a snapshot Line built from the softphone channel; the change time sent is the one
    ''' recorded by that snapshot's SetState.
    ''' </summary>
    Private Sub Request_LineStateChange(ChangedLine As Line)
        Try
            Dim ReqLineState As New MSG_Agent_LineState With {.AgentID = Api.Agent.ID, _
                                                              .Line = ChangedLine, _
                                                              .ChangeTime = ChangedLine.LineStateChangeTime}
            Trace.Verbose("Send MSG_Agent_LineState: ", ReqLineState.Line)
            Api.SendMessage(ReqLineState)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub DialTo(Target As String, ACD As DisplayACD, Language As Struct_Language)
        Try
            Me.Target = Target
            Me.ACD = ACD
            Me.Language = Language
            ' Each dial gets a new line ID, so API events still carrying the previous ID are
            ' ignored by HandleSoftphoneLineStateChange.
            ID = Guid.NewGuid.ToString
            DialCall()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub DialCall()
        Try
            Dim presentedNumber As String = String.Empty
            Dim prefix As String = String.Empty
            ' Without a conversation, number settings come from the ACD given to DialTo, if any,
            ' and the dial is registered with the phone manager as outbound under this line's ID.
            If _Conversation Is Nothing Then
                If ACD IsNot Nothing Then
                    presentedNumber = ACD.NumberToPresent
                    prefix = ACD.NumberPrefix
                End If
                Api.PhoneManager.DialMode(ID) = ConversationType.OutboundCall
                SetupCall(Target, prefix, presentedNumber)
            Else
                ' With a conversation, its ACD takes precedence over its campaign; for a campaign,
                ' a non-empty AlternativeNumberToPresent in the attached data overrides the
                ' campaign's presented number.
                If _Conversation.ACD IsNot Nothing Then
                    presentedNumber = _Conversation.ACD.NumberToPresent
                    prefix = _Conversation.ACD.NumberPrefix
                ElseIf _Conversation.Campaign IsNot Nothing Then
                    prefix = _Conversation.Campaign.NumberPrefix
                    If Not String.IsNullOrEmpty(Conversation.AttachedData.StringValue("AlternativeNumberToPresent")) Then
                        presentedNumber = Conversation.AttachedData.StringValue("AlternativeNumberToPresent")
                    Else
                        presentedNumber = _Conversation.Campaign.NumberToPresent
                    End If
                End If
                SetupCall(Target, prefix, presentedNumber)
                ' Reports to the server which line carries the conversation, using this line's ID
                ' and the conversation GUID.
                Dim confirmConversationCreation As New MSG_Agent_AssignConversationToLine With {
                    .AgentID = Api.Agent.ID,
                    .LineID = ID,
                    .ConversationGUID = _Conversation.GUID
                }
                Api.SendMessage(confirmConversationCreation)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Numbers starting with "+" are dialed unchanged, and so are internal-length numbers unless
    ''' the prefix starts with "+"; all others get the prefix in front. Example: with first internal
    ''' number "200" and prefix "0", target "15" dials "15" and target "301234" dials "0301234". A
    ''' non-empty presented number is passed along in every case.
    ''' </summary>
    Private Sub SetupCall(Target As String, Prefix As String, PresentedNumber As String)
        Try
            If Target.StartsWith("+") Then
                If Not String.IsNullOrEmpty(PresentedNumber) Then
                    SoftPhoneLine = Api.PhoneManager.DialTo(Target, PresentedNumber)
                Else
                    SoftPhoneLine = Api.PhoneManager.DialTo(Target)
                End If
            Else
                ' A prefix starting with "+" forces prefixing even for short numbers, so prefix
                ' "+49" with target "15" dials "+4915".
                If IsInternalNumber(Target) AndAlso Not Prefix.StartsWith("+") Then
                    If Not String.IsNullOrEmpty(PresentedNumber) Then
                        SoftPhoneLine = Api.PhoneManager.DialTo(Target, PresentedNumber)
                    Else
                        SoftPhoneLine = Api.PhoneManager.DialTo(Target)
                    End If
                Else
                    If Not String.IsNullOrEmpty(PresentedNumber) Then
                        SoftPhoneLine = Api.PhoneManager.DialTo(Prefix & Target, PresentedNumber)
                    Else
                        SoftPhoneLine = Api.PhoneManager.DialTo(Prefix & Target)
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Check if the internal number fits to the length of number
    ''' </summary>
    ''' <param name="Number"></param>
    ''' <returns></returns>
    Private Function IsInternalNumber(Number As String) As Boolean
        Try
            Dim InternalNumber As String
            InternalNumber = Api.Agent.InternalNumbers.FirstOrDefault()
            If Not String.IsNullOrEmpty(InternalNumber) Then
                Return Number.Length <= InternalNumber.Length
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends a fresh Line snapshot rather than this instance: it carries this line's ID together
    ''' with the softphone's call ID, disconnect reason and peer data.
    ''' </summary>
    Private Sub SoftPhoneLine_ChannelStateChanged(sender As Object, e As LineStateChangedEventArgs) Handles SoftPhoneLine.ChannelStateChanged
        Try
            Dim NewLineState As New GeneralDefinitions.Line With {.ID = ID, _
                                                                  .ConversationID = SoftPhoneLine.ConversationID, _
                                                                  .DisconnectReason = SoftPhoneLine.DisconnectReason, _
                                                                  .PeerNumber = SoftPhoneLine.PeerNumber, _
                                                                  .PeerName = SoftPhoneLine.PeerName}
            NewLineState.SetState(e.State, ServerTime.Now)
            ' Matches the softphone's call ID against the API's known conversations to fill in the
            ' conversation type, and adopts that conversation if this line has none yet.
            Dim LineConversation As Struct_Conversation = (From C In Api.Conversations.Values
                                                           Where C.ConversationID = SoftPhoneLine.ConversationID).FirstOrDefault
            If LineConversation IsNot Nothing Then
                NewLineState.ConversationType = LineConversation.ConversationType
                If _Conversation Is Nothing Then _Conversation = LineConversation
            End If
            Request_LineStateChange(NewLineState)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles only events whose line ID equals this line's current ID.
    ''' </summary>
    Private Sub HandleSoftphoneLineStateChange(sender As Object, e As wellevex.Client.AgentLineStateChangeEventArgs) Handles _api.my_AgentLineStateChanged
        Try
            Dim ChangedLine As Line = e.line
            If ChangedLine Is Nothing Then Exit Sub
            If ChangedLine.ID <> ID Then Exit Sub
            Trace.Info("Softphone LSC: ", ChangedLine.Linestate, " (", ChangedLine.DisconnectReason, "), CallID: ", ChangedLine.ConversationID, ", Peer: ", ChangedLine.PeerName, " (", ChangedLine.PeerNumber, ")")
            ' Finds the conversation by the line's call ID first, then falls back to the first
            ' callback conversation belonging to this agent.
            If _Conversation Is Nothing Then
                _Conversation = Api.GetConversationByCallID(ChangedLine.ConversationID)
                If _Conversation Is Nothing Then
                    _Conversation = (From C In Api.Conversations.Values
                                        Where C.Agent Is Api.Agent _
                                            AndAlso C.ConversationType = ConversationType.Callback).FirstOrDefault
                End If
            End If
            ' Passes the real call ID to the API when the line has one and the conversation does
            ' not, with "0" counting as no ID on both sides. Example: line "4711" with
            ' conversation "0" requests the change, while line "0" does nothing.
            If Not String.IsNullOrEmpty(ChangedLine.ConversationID) AndAlso ChangedLine.ConversationID <> "0" AndAlso _Conversation IsNot Nothing AndAlso (String.IsNullOrEmpty(_Conversation.ConversationID) OrElse _Conversation.ConversationID = "0") Then
                Api.Request_ConversationIDChange(_Conversation, ChangedLine.ConversationID)
            End If
            ' A line that became active, or was accepted straight from offering, may be a manually
            ' dialed call that still needs a conversation.
            If (ChangedLine.Linestate = ChannelState.Active OrElse
                 (ChangedLine.PreviousLinestate = ChannelState.Offering AndAlso ChangedLine.Linestate = ChannelState.Accepted)) Then

                ' No conversation is created while an intrusion mode is set.
                If Api.PhoneManager.IntrusionMode <> GeneralEnums.IntrusionMode.None Then Exit Sub
                ' A call that rang in on this line is no outbound call.
                If ChangedLine.PastChannelStates.Any(Function(Entry) Entry.State = ChannelState.Ringing) Then Exit Sub
                ' The peer number is preferred, and the dial target is used when the peer number
                ' is empty.
                TryCreateManualOutboundCall(ChangedLine, If(String.IsNullOrEmpty(ChangedLine.PeerNumber), Target, ChangedLine.PeerNumber))
            ElseIf ChangedLine.Linestate = ChannelState.Ringing Then
                ' Rules for answering a ringing line automatically. Without a conversation, the agent
                ' profile's ForceFeed decides. Only callback conversations are answered. Campaign
                ' callbacks are always answered. ACD callbacks are answered when the
                ' conversation's ForceFeed is set, and otherwise fall back to the profile's
                ' ForceFeed.
                If _Conversation Is Nothing AndAlso Api.Agent.EffectiveAgentProfile.ForceFeed Then
                    HookOffLine()
                ElseIf _Conversation IsNot Nothing Then
                    If _Conversation.ConversationType = ConversationType.Callback Then
                        If _Conversation.Campaign IsNot Nothing Then
                            HookOffLine()
                        ElseIf _Conversation.ACD IsNot Nothing AndAlso _Conversation.ForceFeed Then
                            HookOffLine()
                        ElseIf Api.Agent.EffectiveAgentProfile.ForceFeed Then
                            HookOffLine()
                        End If
                    End If
                End If
            ElseIf ChangedLine.Linestate = ChannelState.Inactive Then
                ' A recording the agent started is saved under the conversation before the API
                ' link is dropped.
                If SoftPhoneLine?.AgentStartedRecording Then Api.SaveRecording(Conversation, SoftPhoneLine.RecordingFileName, SoftPhoneLine.StoreInFile)
                ' Clearing the WithEvents field unhooks this handler, so the line receives no
                ' further API line-state events.
                _api = Nothing
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub [Stop]()
        Try
            MyBase.Stop()
            ' Running is cleared only after the base stop returns; if the base stop throws,
            ' Running keeps its value.
            Running = False
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub TryCreateManualOutboundCall(Line As Line, Recipient As String)
        ' Without both an ACD and a language from DialTo, the first private skill and first
        ' private language are used; otherwise the skill is looked up by the ACD's ID and the
        ' stored language is sent.
        If ACD Is Nothing OrElse Language Is Nothing Then
            TryCreateCall(ConversationType.OutboundCall, Line, Nothing, Recipient, (From Skill In Api.Skills.Values Where Skill.IsPrivate).FirstOrDefault, (From Language In Api.Languages.Values Where Language.IsPrivate).FirstOrDefault)
            Exit Sub
        End If
        TryCreateCall(ConversationType.OutboundCall, Line, Nothing, Recipient, Api.Skills.TryGetValue(ACD.ID), Me.Language)
    End Sub

    Private Sub TryCreateCall(ContactType As ConversationType, Line As Line, Sender As String, Recipient As String, Skill As GeneralDefinitions.Struct_Skill, Language As GeneralDefinitions.Struct_Language)
        Try
            ' Nothing is sent when the conversation is already known to the API, or when the peer
            ' number is a skill-language target for the agent's cluster member offset (an agent in no
            ' cluster member has none).
            If (_Conversation IsNot Nothing AndAlso Api.Conversations.ContainsKey(_Conversation.ID)) OrElse (Api.Agent.PBXClusterMember IsNot Nothing AndAlso Api.SkillLanguageTargets.Any(Api.Agent.PBXClusterMember.Offset, Line.PeerNumber)) Then Exit Sub
            Dim Target As String = String.Empty
            If ACD IsNot Nothing Then Target = ACD.NumberToPresent
            ' The message carries this line's ID as the channel and the line's call ID; Sender is
            ' Nothing when called from TryCreateManualOutboundCall.
            Dim CreateMessage As New MSG_Agent_TryCreateManualConversation With {.AgentID = Api.Agent.ID, _
                                                                                .Language = Language, _
                                                                                .Skill = Skill, _
                                                                                .Sender = Sender, _
                                                                                .Recipient = Recipient, _
                                                                                .ChannelID = ID, _
                                                                                .ConversationID = Line.ConversationID, _
                                                                                .ConversationType = ContactType}
            Api.SendMessage(CreateMessage)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the trace head as the API name followed by the type name in parentheses, or just the
    ''' type name without an API. Any given info is placed in front, separated by a space, and
    ''' "ClientLine" is used if building the head fails.
    ''' </summary>
    Public Overrides Sub UpdateTraceHead(Optional traceHeadInfo As String = Nothing)
        Try
            Dim apiName As String = If(Api IsNot Nothing, Trace.CreateString(Api.Name, "(", Me.GetType.Name, ")"), Me.GetType.Name)
            If traceHeadInfo IsNot Nothing Then
                traceHeadInfo = Trace.CreateString(traceHeadInfo, " ", apiName)
            Else
                traceHeadInfo = apiName
            End If
        Catch ex As Exception
            Trace.Error(ex)
            traceHeadInfo = "ClientLine"
        End Try
        MyBase.UpdateTraceHead(traceHeadInfo)
    End Sub

End Class
