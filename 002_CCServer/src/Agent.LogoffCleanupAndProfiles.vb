Imports System.Windows
Imports wellevex.CoreLib
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.BoilerPlateMessages
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralMessaging
Imports VellaTo.SwyxWareRelated
Imports VellaTo.ConversationMessaging
Imports VellaTo.DialerGo
Imports wellevex.Messaging
Imports wellevex.Serializer
Imports Reporting.Common.Abstractions
Imports VellaTo.GeneralDefinitions
Imports wellevex
Imports wellevex.LicensingFramework
Imports VellaTo.GeneralConstants
Imports wellevex.EMail
Imports wellevex.Tracing

Partial Public Class Agent
    Inherits Struct_Agent
    Implements IHandleMessage

    ''' <summary>
    ''' Declared WithEvents so BlendingScheme_SchemeChanged can handle SchemeChanged through its
    ''' Handles clause; replacing the field moves that handler to the new object.
    ''' </summary>
    Private WithEvents _BlendingScheme As BlendingScheme

    ''' <summary>
    ''' Sends only to this agent's connection, and the trace uses a null-conditional call so a
    ''' Nothing ControlLayouts still gets logged and sent.
    ''' </summary>
    Public Sub Response_Agent_ControlLayouts()
        Try
            Trace.Verbose("Send MSG_Agent_ControlLayouts having Layouts: ", ControlLayouts?.ToString)
            SendMessage(New MSG_Agent_ControlLayouts With {.AgentID = ID, .ControlLayouts = ControlLayouts})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Broadcasts the full agent object together with the server time, version, logged-on PBX and
    ''' help location, so every receiver learns about the logon in one message.
    ''' </summary>
    Private Sub Response_Agent_Logon_All()
        Try
            Dim Message As New MSG_Agent_Logon With {.Agent = Me, .ServerTime = wellevex.ServerTime.Now, .Version = Version, .PBXServer = LoggedOnPBX, .HelpLocation = GlobalElements.HelpLocation}
            SendMessagesToAll.SendAll(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Broadcasts the agent ID with the current LoggedOnPBX property value as the PBX field.
    ''' </summary>
    Private Sub ChangeLoggedinPBX(ByVal PBX As String)
        Try
            Dim Message As New MSG_Agent_LogonPBX_Changed
            Message.AgentID = ID
            Message.PBX = LoggedOnPBX
            SendMessagesToAll.SendAll(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Broadcasts the whole agent object to all connections, unlike Response_Agent_ControlLayouts,
    ''' which sends only to this agent.
    ''' </summary>
    Friend Sub Response_Agent_All()
        Try
            Dim Message As New MSG_Agent
            Message.Agent = Me
            SendMessagesToAll.SendAll(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same broadcast pattern as Response_Agent_All, but it uses the config-changed message type so
    ''' receivers can handle a configuration change separately.
    ''' </summary>
    Friend Sub Response_Agent_Configuration_All()
        Try
            Dim Message As New Agentmessaging.MSG_Agent_Config_Changed
            Message.Agent = Me
            SendMessagesToAll.SendAll(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the request message in place: it fills in the boilerplate list without contents and
    ''' sends the same object back to the requester.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_BoilerPlates_WithoutContents)
        Try
            Message.BoilerPlates = BoilerPlateAdminTasks.GetBoilerPlatesWithoutContents
            SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Broadcast form of the logoff notice, carrying the reason and the activator to every
    ''' connection.
    ''' </summary>
    Private Sub Response_Agent_Logoff_All(ByVal Reason As UnregisterReason, ByVal Activator As ActionActivator)
        Try
            Trace.Verbose("SendToAll MSG_Agent_Logoff, Reason: ", Reason, ", Activator: ", Activator)
            Dim M As New MSG_Agent_Logoff With {.AgentID = ID, .Reason = Reason, .Activator = Activator}
            SendMessagesToAll.SendAll(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same logoff message as Response_Agent_Logoff_All but sends it only to this
    ''' agent's own connection.
    ''' </summary>
    Private Sub Response_Agent_Logoff(ByVal Reason As UnregisterReason, ByVal Activator As ActionActivator)
        Try
            Trace.Verbose("SendToAll MSG_Agent_Logoff, Reason: ", Reason, ", Activator: ", Activator)
            Dim M As New MSG_Agent_Logoff With {.AgentID = ID, .Reason = Reason, .Activator = Activator}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the ID of the boilerplate already in the request to replace that object with the stored
    ''' boilerplate, then returns the request.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_BoilerPlate)
        Try
            Message.BoilerPlate = BoilerPlateAdminTasks.GetBoilerPlate(Message.BoilerPlate.ID)
            SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends this agent the list of currently logged-in agents; the trace logs only the count.
    ''' </summary>
    Private Sub Response_LoggedinAgents()
        Try
            Dim M As New MSG_LoggedinAgents With {.Agents = AgentAdminTasks.GetLoggedinAgentList}
            Trace.Verbose("Send MSG_LoggedinAgents ", M.Agents.Count)
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the request's boilerplate list with the full-content boilerplates for the requested
    ''' language.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_BoilerPlate_By_Language)
        Try
            Message.BoilerPlates = BoilerPlateAdminTasks.GetBoilerPlatesWithContents(Message.Language)
            SendMessage(Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no Try block, so an exception from the lookup or the send propagates to the
    ''' caller instead of being traced here.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_BoilerPlate_By_ID)
        Message.BoilerPlate = BoilerPlateAdminTasks.GetBoilerPlate(Message.ID)
        SendMessage(Message)
    End Sub

    ''' <summary>
    ''' The admin broadcast happens only when the delete reports success; otherwise the failure goes
    ''' to the admin trace and nothing is sent.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Delete_BoilerPlate, localOnly As Boolean)
        If BoilerPlateAdminTasks.Delete_BoilerPlate(Message.ID, localOnly) Then
            SendMessagesToAll.Admin_SendAll(Message)
        Else
            GlobalElements.AdminTrace.Error("Deleting Template ", Message.ID, " failed")
        End If
    End Sub

    ''' <summary>
    ''' Looks up the mail conversation and asks it to fill three empty address lists, then sends
    ''' only the To and Bcc lists back as strings.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_Conversation_RequestMailFaxRecipients)
        Try
            Dim convo As EMailBase = ConversationAdminTasks.GetEMailBase(message.ID)
            If convo IsNot Nothing Then
                Dim To_Addresses = New MimeKit.InternetAddressList
                Dim Cc_Addresses = New MimeKit.InternetAddressList
                Dim Bcc_Addresses = New MimeKit.InternetAddressList
                ' GetReceiversAnswerTransferClient returns a success flag; when it is False no
                ' reply is sent, so the client gets no answer at all.
                If convo.GetReceiversAnswerTransferClient(To_Addresses, Cc_Addresses, Bcc_Addresses) Then
                    SendMessage(New MSG_Conversation_MailFaxRecipients With {
                        .ID = message.ID,
                        .To = To_Addresses.ToString,
                        .Bcc = Bcc_Addresses.ToString
                    })
                Else
                    Trace.Error("Mail request recipients not successfully.")
                End If
            Else
                Trace.Error("Message ID not found: ", message.ID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For an inbound answer retry only Bcc comes from the message: the To argument is passed as
    ''' Nothing and the To field is not parsed.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_Conversation_RetrySendInboundMailFaxAnswerWithChangedRecipients)
        Try
            Dim convo As EMailBase = ConversationAdminTasks.GetEMailBase(message.ID)
            If convo IsNot Nothing Then
                convo.RetrySendAnswer(Nothing, message.Bcc.ParseInternetAddressList)
            Else
                Trace.Error("Message ID not found: ", message.ID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For an outbound retry both To and Bcc are parsed from the message strings into address lists
    ''' before the send is repeated.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_Conversation_RetrySendOutboundMailFaxWithChangedRecipients)
        Try
            Dim convo As EMailBase = ConversationAdminTasks.GetEMailBase(message.ID)
            If convo IsNot Nothing Then
                convo.RetrySendAnswer(message.To.ParseInternetAddressList, message.Bcc.ParseInternetAddressList)
            Else
                Trace.Error("Message ID not found: ", message.ID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when there is no connection; otherwise the close is delayed by
    ''' _connectionCloseDelay.
    ''' </summary>
    Public Sub CloseTCPConnection()
        If TCPConnection IsNot Nothing Then
            TCPConnection.CloseWithDelay(_connectionCloseDelay)
        End If
    End Sub

    ''' <summary>
    ''' Each timer is checked for Nothing on its own, but all four share one Try, so an exception
    ''' from one Stop skips the timers after it.
    ''' </summary>
    Public Sub StopTimers()
        Try
            If MaxActivityTimer IsNot Nothing Then MaxActivityTimer.Stop()
            If MaxManualWrapupTimer IsNot Nothing Then MaxManualWrapupTimer.Stop()
            If DynamicWrapupTimer IsNot Nothing Then DynamicWrapupTimer.Stop()
            If DistributeConversationsTimer IsNot Nothing Then DistributeConversationsTimer.Stop()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Each campaign has its own Try, so a failing RemoveAgent is traced and the loop continues
    ''' with the next campaign.
    ''' </summary>
    Private Sub RemoveMeFromCampaigns()
        Try
            For Each C In CampaignAdminTasks.AllCampaigns.Values
                Try
                    Trace.Info("Remove Agent from Campaign ", C)
                    C.RemoveAgent(Me)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' ACDs that are Nothing or have an empty name are skipped, and each removal is isolated so one
    ''' failure does not stop the others.
    ''' </summary>
    Private Sub RemoveMeFromACDs()
        Try
            For Each ACD In ACDAdminTasks.AllACDs.Values
                If ACD IsNot Nothing AndAlso Not String.IsNullOrEmpty(ACD.Name) Then
                    Try
                        Trace.Info("Remove Agent from ACD ", ACD)
                        ACD.RemoveAgent(Me)
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Takes the agent out of every inbound conversation's responsible list and reacts when that
    ''' list becomes empty.
    ''' </summary>
    Private Sub RemoveMeAsResponsibleAgentFromInboundConversations()
        Try
            Trace.Info("Remove me as responsible agent from inbound conversations")
            For Each C In ConversationAdminTasks.Conversations.Values.OfType(Of InboundConversation)
                C.TryRemoveResponsibleAgent(Me)
                ' Runs only when the list exists and is now empty: a conversation whose VIP class
                ' is the skill-addition class loses that class, and its agent list is rebuilt.
                If C.ResponsibleAgents IsNot Nothing AndAlso C.ResponsibleAgents.Count = 0 Then
                    If C.VIPClass IsNot Nothing Then
                        If C.VIPClass.ID = VellaTo.GeneralConstants.VIPSkillAdditionClassId Then
                            C.VIPClass = Nothing
                            C.UpdateAgentList()
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the Agent as assigned agent from all Conversations
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveMeAsAssignedAgentFromConversations()
        ' Each conversation gets a TryRemoveAssignedAgent call, but the loop sits in one Try, so
        ' an exception ends it for the remaining conversations.
        Try
            Trace.Info("Remove me as assigned agent from conversations")
            For Each C As Conversation In ConversationAdminTasks.Conversations.Values
                C.TryRemoveAssignedAgent(Me)
            Next

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Requests an empty FeatureType array, so the agent's requested feature set becomes empty;
    ''' nothing happens when no requester exists.
    ''' </summary>
    Private Sub ReleaseAllBookedLicenses()
        Try
            If AgentFeatureSetRequester IsNot Nothing Then
                AgentFeatureSetRequester.RequestFeatureSet(New FeatureType() {})
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Load each usergroup via its ID.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadProfiles()
        ' ProfileGroups is a comma-separated list of group IDs; "3,7,x,3" adds groups 3 and 7 if
        ' they exist, skips "x" because it fails TryParse, and adds 3 only once.
        If ProfileGroups IsNot Nothing Then
            If ProfileGroups.Contains(",") Then
                Dim IDs As String() = ProfileGroups.Split(",")
                For Each UserProfileGroup In IDs
                    Dim UGID As Integer = 0
                    ' Entries already in Profiles are skipped, so repeated calls or duplicate IDs
                    ' never cause a duplicate-key Add; Profiles is never cleared here, so earlier
                    ' entries stay.
                    If Integer.TryParse(UserProfileGroup, UGID) AndAlso Profiles.ContainsKey(UGID) = False Then
                        If UserProfileGroupAdminTasks.UserProfileGroups.ContainsKey(UGID) = True Then
                            Dim Profile = UserProfileGroupAdminTasks.UserProfileGroups(UGID)
                            Profiles.Add(Profile.ID, Profile)
                        End If
                    End If
                Next
            Else
                ' A value without a comma is treated as a single ID and goes through the same
                ' parse, duplicate and existence checks.
                Dim UGID As Integer = 0
                If Integer.TryParse(ProfileGroups, UGID) Then
                    If Profiles.ContainsKey(UGID) = False Then
                        If UserProfileGroupAdminTasks.UserProfileGroups.ContainsKey(UGID) = True Then
                            Dim Profile = UserProfileGroupAdminTasks.UserProfileGroups(UGID)
                            Profiles.Add(Profile.ID, Profile)
                        End If
                    End If
                End If
            End If
        End If
        ' Runs even when ProfileGroups is Nothing or nothing was added, so EffectiveAgentProfile
        ' always reflects the current Profiles contents.
        EffectiveAgentProfile = AgentAdminTasks.CalculateEffectiveProfile(Me)
    End Sub
    ''' <summary>
    ''' When a usergroup changed, it is necessary to calculate the effective profile
    ''' </summary>
    ''' <param name="ProfileGroup"></param>
    ''' <param name="Profile"></param>
    ''' <remarks></remarks>
    Private Sub OnProfileChanged(ByVal ProfileGroup As UserProfileGroup, ByVal Profile As Struct_AgentProfile)
        ' Both arguments go unused: the whole effective profile is recomputed from the agent's
        ' current Profiles.
        EffectiveAgentProfile = AgentAdminTasks.CalculateEffectiveProfile(Me)
    End Sub
    ''' <summary>
    ''' When a usergroup where the Agent depends on was removed from the system, it is necessary to 
    ''' recalculate the effective agent profile
    ''' </summary>
    ''' <param name="ProfileGroup"></param>
    ''' <remarks></remarks>
    Private Sub OnProfileGroupRemoved(ByVal ProfileGroup As UserProfileGroup)
        ' The group is removed from Profiles before the recalculation, so the removed group no
        ' longer contributes to the effective profile.
        Profiles.Remove(ProfileGroup.ID)
        EffectiveAgentProfile = AgentAdminTasks.CalculateEffectiveProfile(Me)
    End Sub
    ''' <summary>
    ''' Adds the Agent to each (inbound/pbx/outbound) Conversation w/ matching skill qualification with the 
    ''' assigned state. For each Conversation which the supervisor adds / removes him can supervise it.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddAgentToConversations()
        ' Only conversations with a skill the agent is qualified for are considered; the
        ' conversation state then decides whether the agent becomes responsible.
        Try
            If ConversationAdminTasks.Conversations IsNot Nothing Then
                For Each C In ConversationAdminTasks.Conversations.Values
                    If C.Skill IsNot Nothing Then
                        If Me.HasSkillQualification(C.Skill.ID, C.SkillQualificationType, Integer.MaxValue) Then
                            ' In the waiting room only the agent who parked the conversation is
                            ' added, so other qualified agents do not take it over.
                            If C.State = ConversationState.Waitingroom Then
                                If C.ParkingAgent.ID = Me.ID Then
                                    C.AddResponsibleAgent(Me)
                                End If
                            ElseIf C.State = ConversationState.RingingAtAgent_Outbound Or C.State = ConversationState.PresentedAtAgent_Outbound Then
                                If C.AnsweringAgent.ID = Me.ID OrElse EffectiveAgentProfile.IsSupervisor Then
                                    C.AddResponsibleAgent(Me)
                                End If
                            Else
                                ' Every other state adds any qualified agent. The whole loop sits
                                ' in one Try, so an exception (for example a missing parking or
                                ' answering agent) ends it for the remaining conversations.
                                C.AddResponsibleAgent(Me)
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub Response_TraceSettings()
        Try
            ' Configured trace settings are sent only when this agent's ID is in the configured
            ' Agents list; all three checks short-circuit, so missing settings fall to the else
            ' branch.
            If ServerDataAdminTasks.MCCServerData.TraceSettings IsNot Nothing AndAlso
               ServerDataAdminTasks.MCCServerData.TraceSettings.Agents IsNot Nothing AndAlso
               ServerDataAdminTasks.MCCServerData.TraceSettings.Agents.Contains(ID) Then
                SendMessage(New MSG_Agent_TraceSettings With {.Sysloghost = ServerDataAdminTasks.MccServerData.TraceSettings.SyslogHost,
                                               .TraceSettings = ServerDataAdminTasks.MccServerData.TraceSettings.Agent})
            Else
                ' Agents that are not listed get all six trace keys set to Off.
                Dim AgentTraceSwitchCache As New Dictionary(Of Agent_TraceKeys, TraceLevel) From
                {
                    {Agent_TraceKeys.Agent, TraceLevel.Off},
                    {Agent_TraceKeys.Data, TraceLevel.Off},
                    {Agent_TraceKeys.Line, TraceLevel.Off},
                    {Agent_TraceKeys.Messaging, TraceLevel.Off},
                    {Agent_TraceKeys.Script, TraceLevel.Off},
                    {Agent_TraceKeys.Reporting, TraceLevel.Off}
                }
                ' The null-conditional operator keeps this line working when no TraceSettings
                ' exist, in which case Sysloghost is sent as Nothing.
                SendMessage(New MSG_Agent_TraceSettings With {.Sysloghost = ServerDataAdminTasks.MccServerData.TraceSettings?.SyslogHost, .TraceSettings = AgentTraceSwitchCache})
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the server's default script code unchanged.
    ''' </summary>
    Private Sub Response_Script()
        Try
            Dim M As New MSG_Agent_Script
            M.ScriptCode = ServerDataAdminTasks.MCCServerData.DefaultScript
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the server-wide flag that controls rejecting outbound calls on preview timeout.
    ''' </summary>
    Private Sub Response_RejectOutboundCallOnPreviewTimeout()
        Try
            Dim M As New MSG_Server_RejectOutboundCallOnPreviewTimeout With {.State = ServerDataAdminTasks.MCCServerData.RejectOutboundCallOnPreviewTimeout}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub Response_ServerData()
        Try
            ' The server data message is built inside a function passed to SendMessage, and the
            ' stopwatch measures only that build. The argument passed is the inverse of the
            ' supervisor flag.
            SendMessage(Function()
                            Dim sw As Stopwatch = Stopwatch.StartNew()
                            Dim m As MSG_Server_Data = GlobalElements.Get_Server_Data(Not EffectiveAgentProfile.IsSupervisor)
                            Trace.Info("Create MSG_Server_Data was handled in ", sw.Elapsed)
                            Return m
                        End Function)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub WriteEffectiveValuesToTracefile()
        Try
            ' Logs only when the switch level equals Verbose exactly; the comma-separated strings
            ' are not built at other levels.
            If Trace.Switch.Level = TraceLevel.Verbose Then
                Trace.Verbose("EffectiveLanguages: ", EffectiveLanguages.Values.ToCommaSeparatedString)
                Trace.Verbose("LanguageGroups: ", LanguageGroups)
                Trace.Verbose("EffectiveSkills: ", EffectiveSkills.Values.ToCommaSeparatedString)
                Trace.Verbose("SkillGroups: ", SkillGroups)
                Trace.Verbose("ProfileGroups: ", ProfileGroups)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the activity only when one is running, using the given activator and stop time, so it
    ''' can be called without checking Activity first.
    ''' </summary>
    Private Sub TerminateActivity(ByVal activator As ActionActivator, ByVal activityStopTime As Date)
        Try
            If Me.Activity Then
                Me.StopActivity(activator, activityStopTime)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a channel action statistics entry for the SwyxWare user of the conversation
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateStatisticsEntriesForSwyxUser(ByVal conversation As Conversation, ByVal lineState As ChannelState, ByVal startTime As Date, Optional targetName As String = Nothing)
        ' A Nothing conversation gets only an info trace and writes no statistics entry.
        Try
            If conversation IsNot Nothing Then
                Trace.Info("Create Statistics Entries for SwyxUser ", conversation.Agent, ", Conversation ", conversation)
                ' StopTime is taken at write time, so the entry spans from startTime until now; a
                ' startTime 30 seconds ago gives a 30-second entry.
                Dim CA As New ChannelAction With {.IsFirstOccurrance = True,
                                                  .Agent = conversation.Agent,
                                                  .State = lineState,
                                                  .ConversationType = conversation.ConversationType,
                                                  .ChannelType = ChannelType.PhoneCall,
                                                  .Activator = ActionActivator.ByServer,
                                                  .DisconnectByCaller = False,
                                                  .StartTime = startTime,
                                                  .StopTime = wellevex.ServerTime.Now}
                ' Only an Active line state carries a target name and pick mode, and ApplyMCCPick
                ' is given those two values after they are set.
                If lineState = ChannelState.Active Then
                    CA.TargetName = targetName
                    CA.PickMode = Me.PickMode
                    ApplyMCCPick(CA.PickMode, CA.TargetName)
                End If


                CA.ConversationID = conversation.ConversationID

                ' The target number in CallAction is the number of the skill whereas the called Extension of the Conversation has the CallSkillBehaviour (Extension / PBX call group name / Swyx call group name  
                CA.CalledExtension = conversation.Recipient

                ' SkillID and LanguageID are copied from the conversation, so the entry matches
                ' the conversation's own skill and language.
                CA.SkillID = conversation.SkillID
                ' The language in CallAction must reflect the Language written into the Statistics (call details). Since this is written with sourcelanguage
                ' this should also reflect here
                CA.LanguageID = conversation.LanguageID
                ' Well, a conversation cannot be manually constructed but i don't want the code to crash whenever Conversation.IsManuallyConstructed was not set earlier
                CA.ManuallyCreated = If(conversation IsNot Nothing, conversation.IsManuallyCreated, False)
                ' Hands the finished entry to the global action writer; any exception during
                ' building or writing is traced and swallowed.
                GlobalElements.ActionWriter.WriteChannelAction(CA)
            Else
                Trace.Info("Error: Can't create statistics for SwyxUser, Conversation: -")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The setter stores the value and then calls the same handler that the SchemeChanged event
    ''' triggers, so both paths leave the field holding the scheme.
    ''' </summary>
    Public Property BlendingScheme As BlendingScheme
        Get
            Return _BlendingScheme
        End Get
        Set(value As BlendingScheme)
            _BlendingScheme = value
            BlendingScheme_SchemeChanged(value)
        End Set
    End Property

    ''' <summary>
    ''' Also runs through the Handles clause whenever the current scheme raises SchemeChanged,
    ''' storing the scheme object that the event passes in.
    ''' </summary>
    Private Sub BlendingScheme_SchemeChanged(scheme As BlendingScheme) Handles _BlendingScheme.SchemeChanged
        Try
            _BlendingScheme = scheme
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' True only while an activity is running and its type exists and is marked SkipInEscalation;
    ''' every other case returns False.
    ''' </summary>
    Public ReadOnly Property IsInEscalationSkippableActivity As Boolean
        Get
            Dim R As Boolean
            If Activity AndAlso ActivityType IsNot Nothing Then
                R = ActivityType.SkipInEscalation
            Else
                R = False
            End If
            Return R
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when an agent with the same ID is already logged in from a different
    ''' remote endpoint; any exception is traced and the result is False.
    ''' </summary>
    Private Function IsSecondAgent() As Boolean
        Try
            If AgentAdminTasks.GetLoggedInAgentIDs.Contains(ID) Then
                Dim OtherAgent As Agent = AgentAdminTasks.GetLoggedinAgent(ID)
                Return If(OtherAgent.TCPConnection.RemoteEndPoint <> TCPConnection.RemoteEndPoint, True, False)
            Else
                Return False
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
End Class
