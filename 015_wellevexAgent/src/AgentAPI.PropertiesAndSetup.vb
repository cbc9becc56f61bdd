' Client API for a logged-in agent. It holds the agent record, the lookup lists it shares with the
' base class, the setup of tracing and serialization, the dispatcher connection, state reset, and
' a few requests and message handlers. The constructor builds the lists and an
' AgentServerConnection, then wires its connect and disconnect events to the base class.
' ConnectToDispatcher fills the dispatcher list, attaches two handlers and connects; the first
' dispatcher message sets ID and detaches both handlers. The HandleMessage overloads compare
' incoming AgentID with that ID, so they only raise events once a dispatcher message has arrived.
Imports VellaTo
Imports VellaTo.ConversationMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.CallRecordingMessaging
Imports VellaTo.AgentGroupMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AlarmSystem
Imports VellaTo.ChatMessaging
Imports VellaTo.SMSMessaging
Imports VellaTo.FaxMessaging
Imports VellaTo.AgentProfileMessaging
Imports VellaTo.AreaCodeMessaging
Imports VellaTo.States
Imports VellaTo.AgentStateMessaging
Imports wellevex.Tracing
Imports wellevex.Messaging.Serializer
Imports wellevex.Messaging.Mappings
Imports wellevex.Messaging
Imports wellevex.Client
Imports wellevex.EMail
Imports wellevex.EMail.Messages
Imports wellevex.Client.ConversationConstructors
Imports wellevex.Client.MessagingConstructors
Imports wellevex.Messaging.MessageBase
Imports wellevex.Client.GeneralDefinitions
Imports System.Collections.Concurrent
Imports System.Threading
Imports wellevex.Tickets
Imports MimeKit
Imports System.ComponentModel
Imports wellevex.CoreLib
Imports wellevex.Tickets.Messages
Imports SkillLanguageTargetsClass

Partial Public Class AgentAPI
    Inherits ClientAPI

#Region "Variables"
    Public Property MaxMailSize As Long
    Public Property RejectOutboundCallOnPreviewTimeout As Boolean = False
    ''' <summary>
    ''' Stays 0 until DispatcherMessageReceived computes it from the phone manager's numeric user ID
    ''' plus the dispatcher offset. The HandleMessage overloads compare message AgentID against it.
    ''' </summary>
    Public Property ID As Long
#End Region

#Region "Properties"

    'Events


    ''' <summary>
    ''' Gets the agent structure of the logged in agent.
    ''' </summary>
    Public ReadOnly Property Agent As DisplayAgent
        Get
            ' Returns Nothing until Update_Agent has received a non-Nothing agent.
            Return Me._agent
        End Get
    End Property

    ''' <summary>
    ''' Updates the agent
    ''' </summary>
    ''' <param name="displayAgent">Agent to update</param>
    Private Sub Update_Agent(ByVal displayAgent As DisplayAgent)
        ' A Nothing argument is ignored, so the previously stored agent, base Name and trace heads
        ' stay unchanged.
        If Not displayAgent Is Nothing Then
            Me._agent = displayAgent
            ' Name is reassigned from the agent's ToString on every update, and only after that
            ' are the trace heads refreshed.
            MyBase.Name = Me.Agent.ToString()
            Me.Update_TraceHeads()
        End If
    End Sub

    ''' <summary>
    ''' Gets the AgentServerConnection
    ''' </summary>
    Public ReadOnly Property AgentServerConnection As AgentServerConnection
        Get
            ' TryCast yields Nothing when ClientServerConnection is unset or of another type, and
            ' the PBX properties and dispatcher methods dereference this without a check.
            Return TryCast(Me.ClientServerConnection, AgentServerConnection)
        End Get
    End Property

    ''' <summary>
    ''' Runs once per ConnectToDispatcher call, because it detaches itself at the end.
    ''' </summary>
    Private Sub DispatcherMessageReceived(sender As Object, e As DispatcherDataEventArgs)

        If Me.PhoneManager IsNot Nothing Then
            Dim numericUserID As Long
            ' Example: UserID "1200" with an offset of 3 gives ID 1203. A non-numeric UserID or a
            ' missing PhoneManager leaves ID at its previous value.
            If Long.TryParse(Me.PhoneManager.UserID, numericUserID) Then
                 Me.ID = numericUserID + e.Offset
            End If
        End If

        ' Detatch the event handler
        RemoveHandler Me.AgentServerConnection.OnNeedAlternativeRegistrationPoint, AddressOf Request_AlternativeRegistrationPoint
        ' Both handlers attached in ConnectToDispatcher are removed here, so later dispatcher
        ' messages no longer recompute ID.
        RemoveHandler Me.AgentServerConnection.DispatcherMessageReceived, AddressOf DispatcherMessageReceived
    End Sub

    ''' <summary>
    ''' Gets or sets the PBXMaster
    ''' </summary>
    Public Property PBXMaster As String
        Get
            ' No local copy is kept; the value lives on the connection, which PrepareDispatchers
            ' reads when building the dispatcher list.
            Return Me.AgentServerConnection.PBXMaster
        End Get
        Set(value As String)
            Me.AgentServerConnection.PBXMaster = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the PBXStandby
    ''' </summary>
    Public Property PBXStandby As String
        Get
            Return Me.AgentServerConnection.PBXStandby
        End Get
        Set(value As String)
            Me.AgentServerConnection.PBXStandby = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the Reports
    ''' </summary>
    Public Shadows Property Reports As KeyedList(Of Struct_CrystalReport)
        Get
            ' The setter stores the list privately and also hands the same instance to
            ' CrystalReports, so both names refer to one list.
            Return Me._Reports
        End Get
        Set(value As KeyedList(Of Struct_CrystalReport))
            Me._Reports = value
            Me.CrystalReports = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the Agents
    ''' </summary>
    Public Shadows Property Agents As KeyedList(Of DisplayAgent)
        Get
            ' These Shadows properties are not overridable. Code holding a ClientAPI-typed
            ' reference reaches only the base property, and setting it there does not update this
            ' private field. That is why every setter here writes both copies.
            Return Me._Agents
        End Get
        Set(value As KeyedList(Of DisplayAgent))
            Me._Agents = value
            MyBase.Agents = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the conversations
    ''' </summary>
    Public Shadows Property Conversations As KeyedList(Of Struct_Conversation)
        Get
            ' Conversations are kept in the _Contacts field, matching the "Contacts" key name
            ' given in the constructor.
            Return Me._Contacts
        End Get
        Set(value As KeyedList(Of Struct_Conversation))
            Me._Contacts = value
            MyBase.Conversations = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the skills
    ''' </summary>
    Public Shadows Property Skills As KeyedList(Of Struct_Skill)
        Get
            Return Me._Skills
        End Get
        Set(value As KeyedList(Of Struct_Skill))
            Me._Skills = value
            MyBase.Skills = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the skill qualifications
    ''' </summary>
    Public Shadows Property SkillQualifications As KeyedList(Of Struct_SkillQualification)
        Get
            Return Me._SkillQualifications
        End Get
        Set(value As KeyedList(Of Struct_SkillQualification))
            Me._SkillQualifications = value
            MyBase.SkillQualifications = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the languages
    ''' </summary>
    Public Shadows Property Languages As KeyedList(Of Struct_Language)
        Get
            Return Me._Languages
        End Get
        Set(value As KeyedList(Of Struct_Language))
            Me._Languages = value
            MyBase.Languages = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the language qualifications
    ''' </summary>
    Public Shadows Property LanguageQualifications As KeyedList(Of Struct_LanguageQualification)
        Get
            Return Me._LanguageQualifications
        End Get
        Set(value As KeyedList(Of Struct_LanguageQualification))
            Me._LanguageQualifications = value
            MyBase.LanguageQualifications = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the acds
    ''' </summary>
    Public Shadows Property ACDs As KeyedList(Of DisplayACD)
        Get
            Return Me._ACDs
        End Get
        Set(value As KeyedList(Of DisplayACD))
            Me._ACDs = value
            MyBase.ACDs = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the campaigns
    ''' </summary>
    Public Shadows Property Campaigns As KeyedList(Of DisplayCampaign)
        Get
            Return Me._Campaigns
        End Get
        Set(value As KeyedList(Of DisplayCampaign))
            Me._Campaigns = value
            MyBase.Campaigns = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the alarms
    ''' </summary>
    Public Shadows Property Alarms As KeyedList(Of Struct_Alarm)
        Get
            Return Me._Alarms
        End Get
        Set(value As KeyedList(Of Struct_Alarm))
            Me._Alarms = value
            MyBase.Alarms = value
        End Set
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        ' Everything before the Try runs unguarded, so an exception there propagates out of the
        ' constructor.
        MyBase.New()
        ' Example result: the user's Documents folder, then the OEM path segment, then
        ' "Greetings", joined with backslashes.
        Me.GreetingFilesPath = String.Concat(System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments), "\", OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath, "\Greetings")
        ' Registry access under the current user's agent path; PrepareDispatchers reads the
        ' alternative registration points from it.
        Me.Reg = New VellaTo.RegistryManager(Microsoft.Win32.Registry.CurrentUser, VellaTo.RegistryPath.Agent)
        Me.MaxWrapupTimeTimer = New System.Timers.Timer
        Me.UnavailableForPhoneCallTimer = New System.Timers.Timer
        Me.PreviewTimer = New System.Timers.Timer
        Me.LogWriter = LogWriter.GetLogWriter(AgentTracingRegKey)
        Me.SingleMessageSenders = New List(Of SingleMessageSender)
        Me._fileSystemWriter = New FileSystemWriter()

        ' Failures from here on are written to the trace and swallowed, so a partly built instance
        ' can still be returned.
        Try
            'The trace must be created Post OEM-Initalization
            Me.Trace = New Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch, Version)
            Me.InitTraceFacilities()

            'Load Trace levels from file if it could not get loaded from server information
            Task.Factory.StartNew(Sub()
                                      Try

                                          ' Loads trace levels on a background task that runs
                                          ' alongside the rest of the constructor; any exception
                                          ' it throws is discarded.
                                          Me.Update_TraceLevels(Nothing)
                                      Catch ex As Exception

                                      End Try
                                  End Sub)


            'Initalizes The Message Serializer
            wellevex.Messaging.Serializer.MessageSerializer.Initalize(wellevex.Messaging.Mappings.CombinedMessages.CombinedMessageMapping)


            'Initalization of the add.-Lists
            Me.Agents = New KeyedList(Of DisplayAgent)("Agents")
            ' Each list goes through its Shadows setter, so the base class receives the same
            ' instance.
            Me.Conversations = New KeyedList(Of Struct_Conversation)("Contacts")
            Me.Skills = New KeyedList(Of Struct_Skill)("Skills")
            Me.SkillQualifications = New KeyedList(Of Struct_SkillQualification)("SkillQualifications")
            Me.Languages = New KeyedList(Of Struct_Language)("Languages")
            Me.LanguageQualifications = New KeyedList(Of Struct_LanguageQualification)("LanguageQualifications")
            Me.ACDs = New KeyedList(Of DisplayACD)("ACDs")
            Me.Campaigns = New KeyedList(Of DisplayCampaign)("Campaigns")
            Me.Alarms = New KeyedList(Of Struct_Alarm)("Alarms")

            ' Unlike the other lists, Reports is created without a name.
            Me.Reports = New KeyedList(Of Struct_CrystalReport)

            ' The connection is created after all lists exist and receives this instance.
            Me.ClientServerConnection = New AgentServerConnection(Me)

            'Attach Event Handlers
            AddHandler Me.ClientServerConnection.ConnectedEvent, AddressOf MyBase.ClientServerConnection_ConnectedEvent
            ' Connect and disconnect events go to the base class handlers and are never detached
            ' in this class.
            AddHandler Me.ClientServerConnection.DisconnectedEvent, AddressOf MyBase.ClientServerConnection_DisconnectedEvent

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the dispatcher list for connecting.
    ''' </summary>
    Public Sub PrepareDispatchers()

        'Preparing Dispatcher List before connecting (not military style)
        Me.AgentServerConnection.Dispatchers.Clear()
        ' Order is master, standby, then the two registry registration points, and empty entries
        ' are skipped. Example: master "A", empty standby, alternative 1 "B" gives the list A, B.
        ' Clearing first keeps repeated calls from duplicating entries.
        If Not String.IsNullOrEmpty(Me.PBXMaster) Then Me.AgentServerConnection.Dispatchers.Add(Me.PBXMaster)
        If Not String.IsNullOrEmpty(Me.PBXStandby) Then Me.AgentServerConnection.Dispatchers.Add(Me.PBXStandby)
        If Not String.IsNullOrEmpty(Me.Reg.String("AlternativeRegistrationPoint1")) Then Me.AgentServerConnection.Dispatchers.Add(Me.Reg.String("AlternativeRegistrationPoint1"))
        If Not String.IsNullOrEmpty(Me.Reg.String("AlternativeRegistrationPoint2")) Then Me.AgentServerConnection.Dispatchers.Add(Me.Reg.String("AlternativeRegistrationPoint2"))

    End Sub

    ''' <summary>
    ''' Each call adds both handlers again, and each RemoveHandler removes only one subscription.
    ''' Calling this twice before a dispatcher message arrives therefore leaves one subscription of
    ''' each behind. Errors are traced, not rethrown to the caller.
    ''' </summary>
    Public Sub ConnectToDispatcher()
        Try 'preparing the dispatcher list
            Me.PrepareDispatchers()

            'Atteching Event Handler
            AddHandler Me.AgentServerConnection.OnNeedAlternativeRegistrationPoint, AddressOf Me.Request_AlternativeRegistrationPoint
            AddHandler Me.AgentServerConnection.DispatcherMessageReceived, AddressOf Me.DispatcherMessageReceived

            'Connecting to dispatcher / logging in
            Me.AgentServerConnection.ConnectToDispatcher()

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The agent object itself is kept; only its channels and login fields are reset.
    ''' </summary>
    Protected Overrides Sub Clear()
        If Not Me.Agent Is Nothing Then

            With Me.Agent
                .Channels.Clear()
                .Login = False
                .LoginDeviceIPAddress = String.Empty
                .LoginTime = Date.MinValue
            End With

        End If

        ' The base reset runs before the lists owned here are emptied. The list instances stay the
        ' same, so references held elsewhere see them become empty.
        MyBase.Clear()

        ' Clear all fields of all lists. Data we receive from server must be request again

        'Shared Lists
        Me.Agents.Clear()

        'Profile Lists
        Me.ProfileGroups.Clear()

        'General Lists
        Me.Conversations.Clear()
        Me.Skills.Clear()
        Me.SkillQualifications.Clear()
        Me.Languages.Clear()
        Me.LanguageQualifications.Clear()
        Me.ACDs.Clear()
        Me.Campaigns.Clear()
        Me.Alarms.Clear()
        Me.BoilerPlates.Clear()
        Me.SpellCheckerDictionaries.Clear()
        Me.SkillGroups.Clear()
        Me.LanguageGroups.Clear()

        'Report
        Me.Reports.Clear()

        'Statistics lists
        Me.Activities.Clear()

        Me.Alarms.Clear()
    End Sub

#End Region

#Region "Requests"

    ''' <summary>
    ''' Only sends the change request keyed by the conversation GUID; the local conversation is not
    ''' modified here. A Nothing conversation throws inside the Try and is traced.
    ''' </summary>
    Public Sub Request_ConversationIDChange(ByVal Conversation As Struct_Conversation, ByVal NewConversationID As String)
        Try
            'Logging Parameters
            Me.Trace.Info("Request ",
                          Conversation,
                          " ConversationID change to: ",
                          NewConversationID)

            'Preparing Message
            Dim Message As New VellaTo.ConversationMessaging.MSG_Change_ConversationID With {.GUID = Conversation.GUID,
                                                                                                    .NewConversationID = NewConversationID}

            'Sending Message
            MyBase.SendMessage(Message)

        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the connection's request as the agent-level event, with this instance as sender.
    ''' </summary>
    Private Sub Request_AlternativeRegistrationPoint(ByVal sender As Object, ByVal e As EventArgs)
        Try
            RaiseEvent my_AgentAlternativeRegistrationPoint(Me, New EventArgs())
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub


    ' Requests the system limit for attached files
    Public Sub Request_MaxMailSize()
        Try
            'Logging Parameters
            Me.Trace.Info("Request Max Mail Size")

            'Preparing Message
            Dim Message As New VellaTo.AgentMessaging.MSG_Agent_MaxMailFaxSize

        Catch ex As Exception

        End Try
    End Sub


    Public Sub SingleMessageSenderAnswerHandled(Sender As Object)
        ' CType throws InvalidCastException for any other sender type, and nothing here catches
        ' it. Remove does nothing if the sender is no longer in the list.
        Dim S = CType(Sender, SingleMessageSender)
        Me.SingleMessageSenders.Remove(S)
    End Sub

#End Region

    Public Sub Request_WebChatFeed(GUID As String)
        ' Has no Try block, so send errors reach the caller, unlike the other requests.
        Dim Message As New VellaTo.ConversationMessaging.MSG_WebChat_Feed With {.GUID = GUID}
        MyBase.SendMessage(Message)
    End Sub

    Public Overloads Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Agent_Set_IsEMailSupervised)
        Try
            ' The base handler runs first. The event reports IsEMailSupervised from the agent's
            ' effective profile, not from the message.
            MyBase.HandleMessage(Message)
            If Message.AgentID = Me.ID Then
                RaiseEvent my_AgentIsEMailSupervisedChanged(Me, New AgentIsEMailSupervisedEventArgs With {.Agent = Me.Agent,
                                                                                                          .IsEMailSupervised = Me.Agent.EffectiveAgentProfile.IsEMailSupervised})
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Overloads Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Agent_Skill_Change_Allowed)
        Try
            ' This message is not passed to the base handler; only its ConstraintReason reaches
            ' subscribers, and only for this agent's ID.
            If Message.AgentID = Me.ID Then
                RaiseEvent my_AgentSkillChangePermissionReceived(Me, Message.ConstraintReason)
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Overloads Sub HandleMessage(ByVal Message As VellaTo.AgentMessaging.MSG_Agent_Language_Change_Allowed)
        Try
            ' Mirrors the skill handler: no base call, and the event is raised only when AgentID
            ' matches ID.
            If Message.AgentID = Me.ID Then
                RaiseEvent my_AgentLanguageChangePermissionReceived(Me, Message.ConstraintReason)
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

End Class
