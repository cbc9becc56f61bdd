' Turns conversation, agent, wrap-up and line-state changes into typed messages and broadcasts
' them to connected clients. Each message is serialized at most once and the same byte array is
' handed to every receiver. Agents, supervisors, wallboards and admins each have three send
' methods: a public one taking a message, a private one taking the serialized bytes, and a
' filtered one taking a predicate. The public methods check for a receiver before they serialize,
' then call the private methods, which loop over the logged-in receivers. Each method catches and
' traces its own exceptions, so a failed send never reaches the caller.
Imports CCServer.AdministrationAdminTasks
Imports CCServer.WallboardAdminTasks
Imports wellevex
Imports wellevex.Messaging
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.CallMessaging
Imports VellaTo.CampaignMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

''' <summary>
''' The module keeps no state of its own; receivers are read at send time from GetLoggedInAgents,
''' LoggedinWallboards, LoggedinAdmins and InboundConversations.
''' </summary>
Public Module SendMessagesToAll


#Region "All"

    Public Sub SendAll_InboundContactRegisterMessage(Contact As Struct_Conversation)
        Try
            ' Copies the conversation field by field, so GUID comes from Contact.ID and Receiver
            ' from Contact.Recipient; a field not listed here is not sent.
            Dim Msg As New MSG_Conversation_Register With {.GUID = Contact.ID, .ConversationID = Contact.ConversationID, .Sender = Contact.Sender, .ConversationType = Contact.ConversationType, .StartTime = Contact.StartTime, .PBXOffset = Contact.PBXOffset, .IsManuallyCreated = Contact.IsManuallyCreated, .Receiver = Contact.Recipient}

            SendAll(Msg)

        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub SendAll_ConversationRegisterMessage(Contact As Struct_Conversation)
        Try
            ' Sends the whole conversation structure as one field instead of copying single fields
            ' as the method above does.
            Dim Msg As New MSG_Conversation_Register2 With {.Conversation = Contact}

            SendAll(Msg)

        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Response_Contact_Unregister_All(Phonecall As Struct_Conversation, Time As DateTime)
        Try
            ' Reason is always Normal here, and UnhandledTime comes from the caller's Time
            ' argument rather than from the conversation.
            Dim Msg As New MSG_Conversation_Unregister() With {.ConversationID = Phonecall.ConversationID, .GUID = Phonecall.ID, .Abandonned = Phonecall.Abandoned, _
                                                          .Unhandled = Phonecall.Unhandled, .Reason = UnregisterReason.Normal, .UnhandledTime = Time}
            SendAll(Msg)
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub SendAll_MSG_Contact_Agent(Agent As Agent, Conversation As Struct_Conversation)
        Try
            Dim Msg As New MSG_Conversation_Agent() With {.GUID = Conversation.ID, .ConversationID = Conversation.ConversationID, _
                                                          .changeTime = Conversation.AgentChangeTime}
            ' When Agent is Nothing, the message gets an empty name, ID 0, IsDummy False and
            ' DummyType.Undefined. Extension is only set in the Else branch, so here it keeps the
            ' message type's default.
            If Agent Is Nothing Then
                Msg.Agent = ""
                Msg.AgentID = 0
                Msg.IsDummy = False
                Msg.DummyType = DummyType.Undefined
            Else
                Msg.Agent = Agent.Name
                Msg.AgentID = Agent.ID
                Msg.IsDummy = Agent.IsDummy
                Msg.DummyType = Agent.DummyType
                Msg.Extension = Agent.Extension
            End If

            SendAll(Msg)
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub SendAll_MSG_Contact_ParkingAgent(Agent As Struct_Agent, Contact As Struct_Conversation)
        Try
            Dim Msg As New MSG_Conversation_ParkingAgent With {.GUID = Contact.ID, .ConversationID = Contact.ConversationID}
            ' Same empty-name and ID 0 rule as the conversation-agent message; only name and ID
            ' are sent for the parking agent.
            If Agent Is Nothing Then
                Msg.AgentName = ""
                Msg.AgentID = 0
            Else
                Msg.AgentName = Agent.Name
                Msg.AgentID = Agent.ID
            End If

            SendAll(Msg)
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub SendAll_MSG_Contact_AnsweringAgent(Agent As Struct_Agent, Contact As Struct_Conversation)
        Try
            Dim Msg As New MSG_Conversation_AnsweringAgent With {.GUID = Contact.ID, .ConversationID = Contact.ConversationID}
            ' Mirrors the parking-agent method, but for the answering agent and with its own
            ' message type.
            If Agent Is Nothing Then
                Msg.AgentName = ""
                Msg.AgentID = 0
            Else
                Msg.AgentName = Agent.Name
                Msg.AgentID = Agent.ID
            End If

            SendAll(Msg)
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub SendAll_MSG_Contact_IsSupervised(State As Boolean, Contact As Struct_Conversation)
        Try
            ' Carries only the conversation GUID and the flag; receivers must match on GUID
            ' because ConversationID is not set.
            Dim Msg As New MSG_Conversation_IsSupervised With {.GUID = Contact.ID, .State = State}
            SendAll(Msg)
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub SendAll_MSG_Contact_InSupervisorReview(State As Boolean, Contact As Struct_Conversation)
        Try
            Dim Msg As New MSG_Conversation_InSupervisorReview With {.GUID = Contact.ID, .State = State}
            SendAll(Msg)
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub SendAll_MSG_Contact_IntrusionMode(IntrusionMode As IntrusionMode, Contact As Struct_Conversation)
        Try
            Dim Msg As New MSG_Conversation_IntrusionMode With {.GUID = Contact.ID, .IntrusionMode = IntrusionMode}
            SendAll(Msg)
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Response_Agent_Activity_Changed_All(agentID As Long, activity As Boolean, activityType As Struct_Activity, changeTime As DateTime, maxActivityTimeAllowed As Int32, useAgentReleaseAtPauseToLong As Boolean)
        Try
            Dim Msg As New MSG_Agent_Activity()
            Msg.AgentID = agentID
            Msg.ActivityState = activity
            Msg.ActivityType = activityType
            Msg.ChangeTime = changeTime
            ' Example: BreakReactivate True and an activity with AutomaticRelease True give
            ' ForceTerminate True. A Nothing activityType gives False without touching
            ' AutomaticRelease, because AndAlso stops at the Nothing test.
            Msg.ForceTerminate = (ServerDataAdminTasks.MCCServerData.BreakReactivate AndAlso activityType IsNot Nothing AndAlso activityType.AutomaticRelease)
            Msg.MaxActivityTimeAllowed = maxActivityTimeAllowed
            Msg.ReleaseAgentAtActivityToLong = useAgentReleaseAtPauseToLong

            SendAll(Msg)
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub SendToAll_AgentWrapupMessage(ByVal AgentID As Long, ByVal State As Boolean, ByVal StartTime As DateTime, ByVal MaxWrapupTime As Integer)
        Try
            ' Bundles state, start time and maximum wrap-up time into one message; the whole path
            ' is covered by a single Try.
            SendAll(New MSG_Agent_Wrapup() With {.AgentID = AgentID, .WrapupState = State, .StartTime = StartTime, .MaxWrapupTime = MaxWrapupTime})
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub SendToAll_WrapupDurationMessage(ByVal AgentID As Long, ByVal start As DateTime, ByVal WrapupDuration As TimeSpan)
        Try
            SendAll(New MSG_Agent_WrapupDuration() With {.AgentID = AgentID, .Start = start, .Duration = WrapupDuration})
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub SendToAll_TerminateDynamicWrapupMessage(ByVal AgentID As Long, ByVal terminate As DateTime)
        Try
            SendAll(New MSG_Agent_TerminateDynamicWrapup() With {.AgentID = AgentID, .Terminate = terminate})
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Response_Agent_Linestate_ALL(ByVal AgentID As Long, ByVal Line As Line)
        Try
            ' ChangeTime is read from the Line itself, so a Nothing Line throws here, and that
            ' exception is caught and traced below.
            SendAll(New MSG_Agent_LineState() With {.AgentID = AgentID, .Line = Line, .ChangeTime = Line.LineStateChangeTime})
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Response_PowerDialerLoggedon_ALL(ByVal Res As String, ByVal LogonData As Struct_PowerDialerLogonData)
        ' Unlike the other methods in this region, the power-dialer logon result goes only to
        ' admins, and Admin_SendAll's Boolean result is not used.
        Dim Msg As New MSG_PowerDialerLogonTest()
        With Msg
            .PowerDialerLogonData = LogonData
            .Result = Res
        End With
        Admin_SendAll(Msg)
    End Sub

#End Region
#Region "SendAll"
    Public Sub SendAll(Message As MessageBase)
        Try
            If Message Is Nothing Then
                ' A Nothing message is only traced; no receiver group is contacted.
                ServerTrace.Verbose("Can't send message. Message: -")
            Else
                ServerTrace.Verbose("Send to all: ", Message)
                ' Serializing once means agents, wallboards and admins all get the identical byte
                ' array. Each private byte overload catches its own errors, so a throwing agent
                ' send ends the agent loop, but wallboards and admins still receive the message.
                Dim MessageBytes() As Byte = Serializing.Serializer.Serialize(Message)
                Agent_SendAll(MessageBytes)
                Wallboard_SendAll(MessageBytes)
                Admin_SendAll(MessageBytes)

            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same three-way fan-out for callers that already hold serialized bytes; a Nothing array is
    ''' only traced.
    ''' </summary>
    Private Sub SendAll(ByVal MessageBytes() As Byte)
        Try
            If (MessageBytes Is Nothing) Then
                ServerTrace.Verbose("Send to all (MessageBytes: -")
            Else
                ServerTrace.Verbose("Send to all (MessageBytes: ", MessageBytes.Length, ")")
                Agent_SendAll(MessageBytes)
                Wallboard_SendAll(MessageBytes)
                Admin_SendAll(MessageBytes)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region
#Region "InboundContact_SendMessageALL"
    ''' <summary>
    ''' To the PBX script of every registered inbound call (the ACD's average talk and wait times).
    ''' </summary>
    Public Sub InboundContact_SendMessageALL(ByVal Message As MessageBase)
        Try
            ' OfType keeps only Inboundcall values from InboundConversations. A call gets the
            ' message only while IsRegistered is True and isUnregistered is False, so calls not
            ' yet registered or already unregistered are skipped.
            For Each inboundCall As Inboundcall In InboundConversationAdminTasks.InboundConversations.Values.OfType(Of Inboundcall)()
                If inboundCall.IsRegistered AndAlso Not inboundCall.isUnregistered Then inboundCall.SendMessage(Message)
            Next
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub
#End Region
#Region "Agent_SendAll"
    Public Sub Agent_SendAll(ByVal Message As MessageBase)
        Try
            If Message Is Nothing Then
                AgentTrace.Verbose("Can't send message. Message: -")
            Else
                AgentTrace.Verbose("SendAll ", Message)
                ' Serialization is skipped entirely when no agent is logged in; the message is
                ' then only traced.
                If GetLoggedInAgentCount() > 0 Then
                    ' The Else branch only traces which of the two preconditions failed; nothing
                    ' is sent in either case.
                    If Serializing.Serializer IsNot Nothing AndAlso Message IsNot Nothing Then
                        Agent_SendAll(Serializing.Serializer.Serialize(Message))
                    Else
                        If Serializing.Serializer Is Nothing Then
                            AgentTrace.[Error]("Serializer is NULL")
                        Else
                            If Message Is Nothing Then
                                AgentTrace.Verbose("Message is NULL")
                            End If
                        End If
                    End If
                Else
                    AgentTrace.Verbose("No Agent logged on, Message will not be send anyway. No Serialisation: ", Message)
                End If
            End If
        Catch ex As Exception
            AgentTrace.[Error](ex)
        End Try
    End Sub

    Private Sub Agent_SendAll(ByVal MessageBytes() As Byte)
        Try
            ' No count check is done here; an empty agent list simply sends nothing. An exception
            ' from one agent stops the loop, so later agents miss the message.
            For Each AG As Agent In GetLoggedInAgents()
                AG.SendMessageBytes(MessageBytes)
            Next
        Catch ex As Exception
            AgentTrace.Error(ex)
        End Try
    End Sub

    Public Sub Agent_SendAll(ByVal Message As MessageBase, ByVal Selection As Func(Of Agent, Boolean))
        Try
            ' Unlike the unfiltered overload, this one serializes before knowing whether Selection
            ' matches anyone. A Nothing Selection makes Where throw, and that exception is traced.
            Dim MessageBytes() As Byte = Serializing.Serializer.Serialize(Message)

            For Each AG As Agent In GetLoggedInAgents().Where(Selection)
                AG.SendMessageBytes(MessageBytes)
            Next
        Catch ex As Exception
            AgentTrace.Error(ex)
        End Try
    End Sub
#End Region
#Region "Supervisor_SendAll"
    Public Sub Supervisor_SendAll(Message As MessageBase)
        Try
            If Message Is Nothing Then
                AgentTrace.Verbose("Can't send message. Message: -")
            Else
                ' Supervisors are logged-in agents whose EffectiveAgentProfile has IsSupervisor
                ' set. They are counted first so that no serialization happens when none is
                ' online.
                If GetLoggedInAgents.Where(Function(AgentSupervisor) AgentSupervisor.EffectiveAgentProfile.IsSupervisor).Count > 0 Then
                    If Serializing.Serializer IsNot Nothing AndAlso Message IsNot Nothing Then
                        Supervisor_SendAll(Serializing.Serializer.Serialize(Message))
                    Else
                        If Serializing.Serializer Is Nothing Then
                            AgentTrace.[Error]("Serializer is NULL")
                        Else
                            If Message Is Nothing Then
                                AgentTrace.Verbose("Message is NULL")
                            End If
                        End If
                    End If
                Else
                    AgentTrace.Verbose("No Supervisor logged on, Message will not be send anyway. No Serialisation: ", Message)
                End If
            End If
        Catch ex As Exception
            AgentTrace.[Error](ex)
        End Try
    End Sub

    Private Sub Supervisor_SendAll(MessageBytes() As Byte)
        Try
            ' The supervisor filter is evaluated again here, so an agent whose profile changed
            ' after the count in the public overload is judged by its current profile.
            For Each supervisor As Agent In GetLoggedInAgents.Where(Function(AgentSupervisor) AgentSupervisor.EffectiveAgentProfile.IsSupervisor)
                supervisor.SendMessageBytes(MessageBytes)
            Next
        Catch ex As Exception
            AgentTrace.Error(ex)
        End Try
    End Sub

    Public Sub Supervisor_SendAll(message As MessageBase, Selection As Func(Of Agent, Boolean))
        Try
            Dim MessageBytes() As Byte = Serializing.Serializer.Serialize(message)

            ' Selection is applied first and the supervisor test second, so a predicate matching
            ' non-supervisors still reaches only supervisors.
            For Each agentEntry As Agent In GetLoggedInAgents().Where(Selection)
                If agentEntry.EffectiveAgentProfile.IsSupervisor Then
                    agentEntry.SendMessageBytes(MessageBytes)
                End If
            Next
        Catch ex As Exception
            AgentTrace.Error(ex)
        End Try
    End Sub

#End Region
#Region "Wallboard SendAll"
    Public Sub Wallboard_SendAll(Message As MessageBase)
        Try
            If Message Is Nothing Then
                WallboardTrace.Verbose("Can't send message. Message: -")
            Else
                ' LoggedinWallboards is keyed by String; only its count is checked before
                ' serializing.
                If LoggedinWallboards.Count > 0 Then
                    If Serializing.Serializer IsNot Nothing AndAlso Message IsNot Nothing Then
                        Wallboard_SendAll(Serializing.Serializer.Serialize(Message))
                    Else
                        If Serializing.Serializer Is Nothing Then
                            WallboardTrace.[Error]("Serializer is NULL")
                        Else
                            If Message Is Nothing Then
                                WallboardTrace.Verbose("Message is NULL")
                            End If
                        End If
                    End If
                Else
                    WallboardTrace.Verbose("No Wallboard logged on, Message will not be send anyway. No Serialisation: ", Message)
                End If
            End If
        Catch ex As Exception
            WallboardTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Wallboard_SendAll(Message As MessageBase, ByVal Selection As Func(Of Wallboard, Boolean))
        Try
            Dim MessageBytes() As Byte = Serializing.Serializer.Serialize(Message)

            ' The predicate is applied to each dictionary entry's Wallboard value, not to its key.
            For Each WB As KeyValuePair(Of String, Wallboard) In LoggedinWallboards.Where(Function(AG) Selection(AG.Value))
                WB.Value.SendMessageBytes(MessageBytes)
            Next
        Catch ex As Exception
            AgentTrace.Error(ex)
        End Try
    End Sub

    Private Sub Wallboard_SendAll(ByVal MessageBytes() As Byte)
        Try
            ' Every logged-in wallboard gets the same bytes; an exception from one wallboard ends
            ' the loop for the rest.
            For Each WB As Wallboard In LoggedinWallboards.Values
                WB.SendMessageBytes(MessageBytes)
            Next
        Catch ex As Exception
            WallboardTrace.[Error](ex)
        End Try
    End Sub
#End Region
#Region "Admin SendAll"
    Public Function Admin_SendAll(ByVal message As MessageBase) As Boolean
        Try
            If message Is Nothing Then
                AdminTrace.Verbose("Can't send message. Message: -")
            Else
                ' True is returned only after the byte overload has been called. Because that
                ' overload swallows its own exceptions, True means the loop was started, not that
                ' every admin received the message.
                If LoggedinAdmins.Count > 0 Then
                    If Serializing.Serializer IsNot Nothing AndAlso message IsNot Nothing Then
                        Admin_SendAll(Serializing.Serializer.Serialize(message))
                        Return True
                    Else
                        If Serializing.Serializer Is Nothing Then
                            AdminTrace.[Error]("Serializer is NULL")
                        Else
                            If message Is Nothing Then
                                AdminTrace.Verbose("Message is NULL")
                            End If
                        End If
                    End If
                Else
                    AdminTrace.Verbose("No Admins logged on, Message will not be send anyway. No Serialization: ", message)
                End If
            End If
        Catch ex As Exception
            AdminTrace.[Error](ex)
        End Try
        ' Reached for a Nothing message, no logged-in admins, a missing serializer, or an
        ' exception during serialization.
        Return False
    End Function

    Private Sub Admin_SendAll(ByVal messageBytes() As Byte)
        Try
            For Each AG As Administration In LoggedinAdmins.Values
                AG.SendMessageBytes(messageBytes)
            Next
        Catch ex As Exception
            AdminTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Admin_SendAll, the result here reflects each admin's own TrySendMessageBytes answer
    ''' rather than merely that sending was attempted.
    ''' </summary>
    Public Function TrySendMessageToAllAdmins(ByVal message As MessageBase) As Boolean
        Try
            If message Is Nothing Then
                AdminTrace.Verbose("Can't send message. Message: -")
            Else
                If LoggedinAdmins.Count > 0 Then
                    If Serializing.Serializer IsNot Nothing AndAlso message IsNot Nothing Then
                        Return TrySendMessageToAllAdmins(Serializing.Serializer.Serialize(message))
                    Else
                        If Serializing.Serializer Is Nothing Then
                            AdminTrace.[Error]("Serializer is NULL")
                        Else
                            If message Is Nothing Then
                                AdminTrace.Verbose("Message is NULL")
                            End If
                        End If
                    End If
                Else
                    AdminTrace.Verbose("No Admins logged on, Message will not be send anyway. No Serialization: ", message)
                End If
            End If
        Catch ex As Exception
            AdminTrace.[Error](ex)
        End Try
        Return False
    End Function

    Private Function TrySendMessageToAllAdmins(ByVal messageBytes() As Byte) As Boolean
        Try
            Dim result As Boolean = False
            For Each adminEntry As Administration In LoggedinAdmins.Values
                ' TrySendMessageBytes is evaluated before OrElse, so every admin is tried even
                ' after one has succeeded. Example: three admins answering False, True and False
                ' leave result True, and all three were tried.
                result = adminEntry.TrySendMessageBytes(messageBytes) OrElse result
            Next
            Return result
        Catch ex As Exception
            AdminTrace.[Error](ex)
        End Try
        ' Reached only when the loop throws; an admin that failed earlier may still have made
        ' result True, but that value is discarded here and False is returned.
        Return False
    End Function
#End Region

End Module
