' Handles an agent's timers, manually created conversations, predictive-dialer availability,
' connection loss and logoff requests. The e-mail/fax and phone-call creators each build a
' server-side conversation, add it to the shared inbound-conversation collection, set its language
' and skill, and bind it to a channel or line of this agent.
' AvailabilityProbabilityForPredictiveDialer uses Useable and the agent's per-campaign
' conversation-time histograms to estimate whether the agent will be free within a time window.
' The one-shot dynamic-wrapup, distribution and manual-wrapup timers feed back into conversation
' distribution and wrapup state. Logoff and connection loss both end in Unregister or
' Response_UnregisterPermitted.
Imports System.Timers
Imports wellevex
Imports wellevex.Messaging.Mappings
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports System.Linq
Imports MimeKit
Imports wellevex.EMail


Partial Public Class Agent
    Inherits GeneralDefinitions.Struct_Agent
    Implements wellevex.Messaging.IHandleMessage

#Region "Timers"

    ''' <summary>
    ''' Extends the time limit of the conversation with the given GUID. The agent's current dialer
    ''' call is checked first; only when it does not match are the inbound conversations searched,
    ''' so a match on the dialer call never touches the inbound list.
    ''' </summary>
    Private Sub ExtendMaxCallTime(GUID As String, ExtendBy As Integer)
        Try
            If DialerCall IsNot Nothing AndAlso DialerCall.ID = GUID Then
                DialerCall.ExtendCallTime(ExtendBy)
            ElseIf InboundConversationAdminTasks.InboundConversations IsNot Nothing Then
                ' The filter compares exact runtime types, so conversations of types derived from
                ' Inboundcall are skipped. The loop does not stop at the first hit, so every
                ' conversation with this ID is extended.
                For Each conversation As InboundConversation In From C In InboundConversationAdminTasks.InboundConversations.Values Where C.GetType() Is GetType(Inboundcall)
                    If conversation.ID = GUID Then
                        conversation.ExtendMaxConversationTime(ExtendBy)
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for the conversation in memory, first among inbound conversations and then among
    ''' outbound conversations that belong to a campaign. Only if it is in neither list is the
    ''' classification written through ConversationTrackingWriter. The dynamic wrapup is then ended
    ''' or restarted in every case.
    ''' </summary>
    Private Sub SetClassificationOnCall(classification As Struct_Classifier, guid As String)
        Try
            Trace.Info("Set Classification ", classification.Name, " for GUID ", guid)
            Dim ConversationFound = False
            For Each conversation As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
                If conversation.ID = guid Then
                    conversation.Classification = classification.Name
                    ConversationFound = True
                    Exit For
                End If
            Next
            If Not ConversationFound Then
                ' Conversations without a campaign are filtered out before the ID comparison, so a
                ' manual outbound call cannot receive the classification here.
                For Each conversation As OutboundCall In (From C In ConversationAdminTasks.Conversations.Values Where Not C.Campaign Is Nothing)
                    If conversation.ID = guid Then
                        conversation.Classification = classification.Name
                        ConversationFound = True
                        Exit For
                    End If
                Next
            End If

            If Not ConversationFound Then
                Try
                    ' The result of WaitOne is ignored, so SetClassification runs after at most 10
                    ' seconds whether or not the event was signalled.
                    WriteClassifierEvent.WaitOne(10000)
                    ConversationTrackingWriter.SetClassification(classification, guid)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End If

            ' Remaining wrapup is measured from now to wrapupTill. With wrapupTill 20 s ahead, the
            ' dynamic wrapup restarts for the remaining 20 s; with wrapupTill already past, the
            ' span is zero or negative and the wrapup is terminated at once.
            Dim restDynamicWrapuptime As TimeSpan = wrapupTill - ServerTime.Now
            If restDynamicWrapuptime <= TimeSpan.Zero Then
                TerminateDynamicWrapup(ServerTime.Now)
            Else
                StartDynamicWrapup(restDynamicWrapuptime, Nothing)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the per-agent histograms, keyed by campaign ID, that
    ''' AvailabilityProbabilityForPredictiveDialer checks with ContainsKey(campaign.ID).
    ''' </summary>
    Private ReadOnly Property PredictiveCallConversationTime As FrequencyDistributions
        Get
            Return AgentAdminTasks.PredictiveDialerStatistics(ID)
        End Get
    End Property

    ''' <summary>
    ''' Requires both the predictive-call skill qualification for the campaign ID and the
    ''' campaign-language qualification, each at the campaign's escalation minimum. Any exception,
    ''' for example from a Nothing campaign or escalation configuration, yields False.
    ''' </summary>
    Public Function Useable(campaign As Struct_Campaign) As Boolean
        Try
            Return HasSkillQualification(campaign.ID, SkillQualificationType.PredictiveCall, campaign.EscalationConfiguration.MinSkillQualification) AndAlso HasLanguageQualification(campaign.Language, campaign.EscalationConfiguration.MinLanguageQualification)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns a value from 0 to 1 for how likely the agent is to be free for this campaign within
    ''' width seconds. The checks run in a fixed order and the first decisive one returns: unusable,
    ''' busy or logged out gives 0; a Nipo campaign not reserved for this agent gives 0; current
    ''' phone availability gives 1. After that come the wrapup checks, then the histogram lookup.
    ''' Only the first ACTIVE line is evaluated, and if no line is active the result falls through
    ''' to 0.
    ''' </summary>
    Public Function AvailabilityProbabilityForPredictiveDialer(campaign As Struct_Campaign, width As Double) As Double
        Try
            If Useable(campaign) Then
                Trace.Info("Useable for campaign: ", campaign)
                If Me.Wrapup(ActionActivator.ByAgent) OrElse InActivityWithCallsDisallowed() OrElse Not Login Then
                    Trace.Info("Not Loggedin or in Wrapup or InActivityWithCallsDisallowed")
                    Return 0
                End If
                ' For Nipo-sourced campaigns the agent must be reserved for exactly this campaign
                ' through AvailableForNipoCampaign; a reservation for another campaign, or none,
                ' gives 0.
                If campaign.ContactDatasourceType = ContactDatasourceType.Nipo AndAlso (AvailableForNipoCampaign Is Nothing OrElse Not AvailableForNipoCampaign.ID = campaign.ID) Then
                    Trace.Info("Available for this Nipo campaign: ", campaign)
                    Return 0
                End If
                If Availability(ChannelType.PhoneCall) > 0 Then
                    Trace.Info("Available for phonecalls")
                    Return 1
                End If
                Dim WrapupTime As Integer = 0
                Dim wrapup As Double
                ' Campaign wrapup applies only when enabled. A wrapup still running is compared
                ' with the window: 12 s left with width 20 gives 1, and 25 s left gives 0. Without
                ' a running wrapup, a campaign wrapup time of at least width gives 0.
                If campaign.UseWrapupTime Then
                    WrapupTime = campaign.WrapupTime
                    If WrapupUntil >= ServerTime.Now Then
                        wrapup = (WrapupUntil - ServerTime.Now).TotalSeconds
                        If wrapup < width Then
                            Return 1
                        Else
                            Return 0
                        End If
                    End If
                    If WrapupTime >= width Then
                        Return 0
                    End If
                End If
                If Not PredictiveCallConversationTime.ContainsKey(campaign.ID) Then
                    Trace.Info("Can't find conversation time histogram for campaign with ID ", campaign.ID)
                    Return 0
                End If

                If Lines.Count > 0 Then
                    For Each currentLine As GeneralDefinitions.Line In Lines
                        If currentLine.Linestate = ChannelState.ACTIVE Then
                            Dim activeLine As AgentLine = CType(currentLine, AgentLine)
                            Dim lw As Double = width
                            Dim laa As Double
                            ' Date.MinValue marks a line with no recorded active start; such a
                            ' line counts as having been active for 0 seconds.
                            If activeLine.ActiveStartTime > Date.MinValue Then
                                laa = (ServerTime.Now - activeLine.ActiveStartTime).TotalSeconds
                            Else
                                laa = 0
                            End If
                            Dim laa_ As Double
                            ' The campaign wrapup time is taken off the elapsed time. With width
                            ' 30 and wrapup 10, a line active for 40 s gives laa_ 30 with the
                            ' window left at 30. A line active for 4 s gives laa_ 0 and a window
                            ' of 20. If the wrapup exceeds the window, the result is 0.
                            If WrapupTime > 0 Then
                                laa_ = laa - WrapupTime
                                If laa_ < 0 Then
                                    laa_ = 0
                                    lw = lw - WrapupTime
                                    If lw < 0 Then
                                        Return 0
                                    End If
                                End If
                            Else
                                laa_ = laa
                            End If

                            ' The agent's own histogram is used only with more than 50 events for
                            ' the campaign. Otherwise the global outbound agent talk-time
                            ' distribution is used under the same threshold, and with too little
                            ' data in both the result is 0. CInt rounds both times to whole
                            ' seconds.
                            If PredictiveCallConversationTime.NumberOfEvents(campaign) > 50 Then
                                Return PredictiveCallConversationTime.ProbabilityOfEventWithinInterval(campaign, CInt(laa_), CInt(lw), 0)
                            ElseIf GlobalDistributions.OutAgentTalkTime.NumberOfEvents(campaign) > 50 Then
                                Return GlobalDistributions.OutAgentTalkTime.ProbabilityOfEventWithinInterval(campaign, CInt(laa_), CInt(lw), 0)
                            Else
                                Return 0
                            End If
                        End If
                    Next
                End If
            Else
                Return 0
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Creates a manual e-mail or fax conversation that is immediately active on a new channel of
    ''' this agent. With baseMail, the mail is turned into a reply: its sender becomes the only
    ''' recipient, From is cleared and a fresh Message-Id is assigned. If the channel or
    ''' conversation cannot be created, the Try block ends without a Return, so the function yields
    ''' the enum's default value.
    ''' </summary>
    Private Function CreateManualEMailOrFax(newConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, recipient As String, subject As String, baseMail As MimeMessage) As ManualCreateResult
        Try
            Dim TimeOfCreation As Date = ServerTime.Now
            Trace.Info("Create manual conversation (", newConversationType, ") with recipient ", recipient)
            Dim message As MimeMessage

            If baseMail Is Nothing Then
                message = New MimeMessage
                message.To.AddRange(recipient.GetInternetAddressList())
            Else
                message = baseMail
                message.To.Clear()
                message.To.AddRange(message.From)
                message.From.Clear()
                ' The new Message-Id becomes both ID and ConversationID of the conversation below,
                ' so the reply does not reuse the identity of the mail it is based on.
                message.MessageId = MimeKit.Utils.MimeUtils.GenerateMessageId()
                ' If the base mail had no From address, To is now empty, First throws, and the
                ' result is ErrorOccurred.
                recipient = message.[To].First.ToString
                ' A reply addressed to one of the system's own sender addresses is not created;
                ' EmailSentToAgent is returned before any channel exists. A recipient that fails
                ' to parse also lands here, because checkForInternalRecipient returns False on any
                ' exception.
                If Not Me.checkForInternalRecipient(recipient) Then
                    Return ManualCreateResult.EmailSentToAgent
                End If
            End If


            Dim _Channel As Channel = AddChannel(newConversationType)


            Dim conversation As EMailBase = EMailBase.CreateNew(newConversationType)
            If conversation IsNot Nothing AndAlso _Channel IsNot Nothing Then

                ' The sender comes from the SMTP configuration of the new conversation. If none is
                ' configured, From stays empty; in the reply case it was cleared above.
                Dim senderMailAdress As MailboxAddress = conversation.GetSMTPConfiguration().GetSMTPSenderMailAddress()
                If senderMailAdress IsNot Nothing Then
                    message.From.Add(senderMailAdress)
                End If

                message.Subject = subject

                ' (registration) create ticket...

                CType(conversation, Conversation).ConversationID = message.MessageId
                conversation.ID = message.MessageId
                conversation.InitiatingConversationGUID = conversation.ID
                CType(conversation, Conversation).StartTime = TimeOfCreation
                conversation.IsManuallyCreated = True
                conversation.TicketID = TicketAdminTasks.MailFaxTicketService.Add(conversation, message, Nothing)
                ' The conversation is added to the shared inbound collection and registered before
                ' language, skill and agent are set, so those properties are filled in on an
                ' already registered object.
                InboundConversationAdminTasks.InboundConversations.Add(conversation)
                conversation.Register()
                If conversation.ConversationType = ConversationType.InboundFax Then
                    CType(conversation, Conversation).AttachedData.AddOrUpdate("FAXNUMBER", recipient)
                End If
                CType(conversation, Conversation).QueueTime = CType(conversation, Conversation).StartTime
                CType(conversation, Conversation).Recipient = recipient
                ' A requested language is used only if it exists in the language dictionary.
                ' Otherwise the private language is used when configured, and if that is missing
                ' too the language stays unset.
                If language IsNot Nothing AndAlso LanguageAdminTasks.getLanguageDict().ContainsKey(language.ID) Then
                    CType(conversation, Conversation).Language = language
                Else
                    If LanguageAdminTasks.getLanguageDict().ContainsKey(LanguageAdminTasks.PrivateLanguageID) Then
                        Dim LanguagePrivate As Struct_Language = LanguageAdminTasks.getLanguageDict().Item(LanguageAdminTasks.PrivateLanguageID)
                        If LanguagePrivate IsNot Nothing Then
                            CType(conversation, Conversation).Language = LanguagePrivate
                        End If
                    End If
                End If

                ' A given skill also copies the ACD's call wrapup time and manual-wrapup flag when
                ' the skill resolves to an ACD. Without a skill, the private skill is added only
                ' if an ACD exists for it; otherwise the conversation gets no skill.
                If skill IsNot Nothing Then
                    conversation.AddSkill(skill.ID)
                    If conversation.ACD IsNot Nothing Then
                        conversation.EffectiveWrapupTime = conversation.ACD.Call_WrapupTime
                        conversation.ManualWrapup = conversation.ACD.Call_ManualWrapup
                    End If
                Else
                    If ACDAdminTasks.AllACDs.ContainsKey(SkillAdminTasks.PrivateSkillID) AndAlso ACDAdminTasks.AllACDs(SkillAdminTasks.PrivateSkillID) IsNot Nothing Then

                        conversation.AddSkill(SkillAdminTasks.PrivateSkillID)

                    End If
                End If


                conversation.Agent = Me
                conversation.AgentlistCreated = True
                ' The ticket service is called again now that agent, skill and language are set,
                ' and its result replaces the TicketID stored earlier.
                conversation.TicketID = TicketAdminTasks.MailFaxTicketService.Add(conversation, message, Nothing)
                _Channel.Conversation = conversation
                ' Conversation and channel pass through the regular sequence Registered, Ringing,
                ' Offered, Active. Every step carries TimeOfCreation, so the time between these
                ' states is zero.
                CType(conversation, InboundConversation).SetState(ConversationState.Registered, TimeOfCreation)
                _Channel.SetState(ChannelState.Ringing, TimeOfCreation)
                CType(conversation, InboundConversation).SetState(ConversationState.Offered, TimeOfCreation)
                _Channel.SetState(ChannelState.Active, TimeOfCreation)

                Return ManualCreateResult.Success
            End If

        Catch ex As Exception
            Trace.Error(ex)
            Return ManualCreateResult.ErrorOccurred
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the recipient address matches none of the sender addresses configured
    ''' on any ACD's e-mail or fax SMTP server, or on the server-wide e-mail and fax SMTP servers. A
    ''' match, or any exception such as a parse failure, gives False.
    ''' </summary>
    Private Function checkForInternalRecipient(recipient As String) As Boolean
        Try
            Dim recipientMailAddress As MailboxAddress = MailboxAddress.Parse(recipient)
            For Each currentAcd As ACD In ACDAdminTasks.AllACDs.Values
                Dim senderMailAdress As MailboxAddress
                If currentAcd.EMail_Configuration IsNot Nothing AndAlso currentAcd.EMail_Configuration.SMTPServer IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentAcd.EMail_Configuration.SMTPServer.SenderEmail) Then
                    senderMailAdress = MailboxAddress.Parse(currentAcd.EMail_Configuration.SMTPServer.SenderEmail)
                    If senderMailAdress.Address = recipientMailAddress.Address Then
                        Return False
                    End If
                End If
                If currentAcd.Fax_Configuration IsNot Nothing AndAlso currentAcd.Fax_Configuration.SMTPServer IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentAcd.Fax_Configuration.SMTPServer.SenderEmail) Then
                    senderMailAdress = MailboxAddress.Parse(currentAcd.Fax_Configuration.SMTPServer.SenderEmail)
                    If senderMailAdress.Address = recipientMailAddress.Address Then
                        Return False
                    End If
                End If
            Next

            If ServerDataAdminTasks.MCCServerData.EMailConfiguration IsNot Nothing AndAlso ServerDataAdminTasks.MCCServerData.EMailConfiguration.SMTPServer IsNot Nothing AndAlso Not String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.EMailConfiguration.SMTPServer.SenderEmail) Then
                Dim senderMailAdress As MailboxAddress = MailboxAddress.Parse(ServerDataAdminTasks.MCCServerData.EMailConfiguration.SMTPServer.SenderEmail)
                ' The server-wide comparisons explicitly ignore case.
                If String.Compare(senderMailAdress.Address, recipientMailAddress.Address, True) = 0 Then
                    Return False
                End If
            End If
            If ServerDataAdminTasks.MCCServerData.FaxConfiguration IsNot Nothing AndAlso ServerDataAdminTasks.MCCServerData.FaxConfiguration.SMTPServer IsNot Nothing AndAlso Not String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.FaxConfiguration.SMTPServer.SenderEmail) Then
                Dim senderMailAdress As MailboxAddress = MailboxAddress.Parse(ServerDataAdminTasks.MCCServerData.FaxConfiguration.SMTPServer.SenderEmail)
                If String.Compare(senderMailAdress.Address, recipientMailAddress.Address, True) = 0 Then
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Registers a manually started phone call with this agent and binds it to the line identified
    ''' by channelID. The server ID is a fresh GUID, while ConversationID keeps the caller's value.
    ''' The conversation is added, written as a contact and announced to all clients before sender,
    ''' recipient, language and skill are set; IsRegistered is set only after that announcement.
    ''' </summary>
    Private Sub CreateManualPhoneCall(newConversationType As ConversationType, conversationID As String, channelID As String, skill As Struct_Skill, language As Struct_Language, sender As String, recipient As String)

        Trace.Info("Create manual phone call (", newConversationType, ") with ConversationID ", conversationID)

        ' (registration) serverside conversationobject (Origin = manual)
        Dim startDateTimeConversation As Date = ServerTime.Now
        Dim conversation = New Inboundcall(newConversationType)
        CType(conversation, Conversation).StartTime = startDateTimeConversation
        conversation.IsManuallyCreated = True

        conversation.ID = Guid.NewGuid.ToString()
        CType(conversation, Conversation).ConversationID = conversationID
        conversation.InitiatingConversationGUID = conversation.GUID
        InboundConversationAdminTasks.InboundConversations.Add(conversation)


        ' (registration) write conversation 
        ConversationAdminTasks.AddContact(conversation)

        ' (registration) Notifications 
        SendMessagesToAll.SendAll_InboundContactRegisterMessage(conversation)
        conversation.IsRegistered = True
        If Not String.IsNullOrEmpty(sender) Then
            CType(conversation, Conversation).Sender = sender
        End If
        If Not String.IsNullOrEmpty(recipient) Then
            CType(conversation, Conversation).Recipient = recipient
        End If
        ' CALLEDNUMBER is written even when recipient is empty or Nothing, unlike Recipient above.
        CType(conversation, Conversation).AttachedData.AddOrUpdate("CALLEDNUMBER", recipient)
        CType(conversation, Conversation).QueueTime = CType(conversation, Conversation).StartTime
        If language IsNot Nothing AndAlso LanguageAdminTasks.getLanguageDict().ContainsKey(language.ID) Then
            CType(conversation, Conversation).Language = language
        Else
            If LanguageAdminTasks.getLanguageDict().ContainsKey(LanguageAdminTasks.PrivateLanguageID) Then
                Dim LanguagePrivate As GeneralDefinitions.Struct_Language = LanguageAdminTasks.getLanguageDict().Item(LanguageAdminTasks.PrivateLanguageID)
                If LanguagePrivate IsNot Nothing Then
                    CType(conversation, Conversation).Language = LanguagePrivate
                End If
            End If
        End If

        If skill IsNot Nothing Then
            conversation.AddSkill(skill.ID)
            If conversation.ACD IsNot Nothing Then
                conversation.EffectiveWrapupTime = conversation.ACD.Call_WrapupTime
                conversation.ManualWrapup = conversation.ACD.Call_ManualWrapup
            End If
        Else
            ' Unlike the e-mail path, the private skill is added without checking that an ACD
            ' exists for it.
            conversation.AddSkill(SkillAdminTasks.PrivateSkillID)
        End If
        conversation.Agent = Me
        CType(conversation, Conversation).PBXClusterMember = PBXClusterMember
        ' The conversation state follows the line state. A DROP line closes it at once; an active
        ' line, already answered, connects it after the offer, as the e-mail path's active channel
        ' does. A line in any other state not listed leaves the state unchanged, and so does a new
        ' line.
        If Lines.ContainsKey(channelID) Then
            ' An existing line keeps its state and only receives the conversation; the
            ' conversation state is then derived from it. A line created in the Else branch gets
            ' the conversation without any state change.
            CType(Lines.TryGetValue(channelID), AgentLine).Conversation = conversation
            Select Case CType(Lines.TryGetValue(channelID), AgentLine).Linestate
                Case ChannelState.Terminated
                    CType(conversation, InboundConversation).SetState(ConversationState.ClosedByMother, startDateTimeConversation)
                Case ChannelState.ACTIVE
                    CType(conversation, InboundConversation).SetState(ConversationState.Offered, startDateTimeConversation)
                    CType(conversation, InboundConversation).SetState(ConversationState.Connected, startDateTimeConversation)
                Case ChannelState.RINGING
                    CType(conversation, InboundConversation).SetState(ConversationState.Registered, startDateTimeConversation)
                Case ChannelState.Inactive
                    CType(conversation, InboundConversation).SetState(ConversationState.Registered, startDateTimeConversation)
            End Select
        Else
            Lines.AddOrUpdate(New AgentLine(Me, channelID) With {.Conversation = conversation})
        End If
        ' The agent is informed in every branch, after the line binding, so the message carries
        ' whatever state was set above.
        SendAgentConversationMessage(conversation)
    End Sub

    ''' <summary>
    ''' Creates the call only if the agent has no call conversation yet, or the recipient is a
    ''' non-empty number that is not a PBX user's number. Example: an agent already on a call who
    ''' dials an internal number gets no new conversation. The sender is always left as Nothing.
    ''' </summary>
    Private Sub TryCreateManualOutboundCall(conversationID As String, channelID As String, skill As Struct_Skill, language As Struct_Language, recipient As String)
        Try
            Trace.Info("Try to create manual outbound call with ConversationID ", conversationID, ", recipient ", recipient, ", skill ", skill, ", language ", language)
            If Not ConversationAdminTasks.Conversations.Values.Any(Function(Conversation) Conversation.IsCall AndAlso CType(Conversation.Agent, GeneralDefinitions.Struct_Agent) = Me) OrElse (Not String.IsNullOrEmpty(recipient) AndAlso Not AgentAdminTasks.IsPBXUserPhoneNumber(recipient)) Then
                CreateManualPhoneCall(ConversationType.OutboundCall, conversationID, channelID, skill, language, Nothing, recipient)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A timer that was never created reports as disabled.
    ''' </summary>
    Friend Function GetMaxActivityTimerEnabled() As Boolean
        Return If(MaxActivityTimer IsNot Nothing, MaxActivityTimer.Enabled, False)
    End Function

    ''' <summary>
    ''' A timer that was never created reports an interval of 0.
    ''' </summary>
    Friend Function GetMaxActivityTimerInterval() As Double
        Return If(MaxActivityTimer IsNot Nothing, MaxActivityTimer.Interval, 0)
    End Function

    'If the max activity time of an agent is reached, he is logged out (if the corresponding setting is on)
    Private Sub MaxActivityTimeReached_Elapsed() Handles MaxActivityTimer.Elapsed
        Try
            Trace.Info("Max Activity Time Reached Timer Elapsed")
            ' Both settings are checked on their own; with both enabled, the agent is unregistered
            ' first and StopActivity still runs afterwards.
            If ServerDataAdminTasks.MCCServerData.UseAgentLogoutAtPauseToLong Then
                Response_UnregisterPermitted(New ConstraintReason With {.Permission = ConstraintPermission.Permitted}, wellevex.UnregisterReason.MaxActivityReached, GeneralEnums.ActionActivator.ByServer)
            End If
            If ServerDataAdminTasks.MCCServerData.BreakReactivate Then
                StopActivity(GeneralEnums.ActionActivator.ByServer, ServerTime.Now())
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    'starting the DistributeConversationsTimer
    Private Sub StartDistributeConversationsTimer(ByVal interval As Double)
        Try
            Trace.Info("Start DistributeConversationsTimer ", interval)
            If interval > 0 Then
                DistributeConversationsTimer.AutoReset = False
                DistributeConversationsTimer.Interval = interval
                DistributeConversationsTimer.Start()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each elapse runs a single global distribution pass; since AutoReset is off, the pass is not
    ''' repeated unless the timer is started again.
    ''' </summary>
    Private Sub DistributeConversationsTimer_Elapsed() Handles DistributeConversationsTimer.Elapsed
        Try
            Trace.Info("DistributeConversationsTimer elapsed")

            InboundConversationDistribution.DistributeConversations()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ' Starting and stopping the DynamicWrapupTimer
    Private Sub StartDynamicWrapupTimer(ByVal interval As Double)
        Try
            Trace.Info("Start DynamicWrapupTimer ", interval)
            If interval > 0 Then
                DynamicWrapupTimer.AutoReset = False
                DynamicWrapupTimer.Interval = interval
                DynamicWrapupTimer.Start()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub StopDynamicWrapupTimer()
        Try
            Trace.Info("Stop DynamicWrapupTimer")
            DynamicWrapupTimer.Stop()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ends a dynamic wrapup. Statistics are written first with the elapse time, then the idle
    ''' state is rechecked. Distribution runs only if the agent is now available on at least one
    ''' channel type, so a fresh conversation can reach this agent at once.
    ''' </summary>
    Private Sub DynamicWrapupTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles DynamicWrapupTimer.Elapsed
        Try
            Trace.Info("DynamicWrapupTimer elapsed")

            WriteDynamicWrapupStatistics(ServerTime.Now)

            CheckAndSetIdleState()

            If IsAvailableForAtLeastOneChannelType() Then
                InboundConversationDistribution.DistributeConversations()
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ' Starting the MaxManualWrapupTimer
    Private Sub StartMaxManualWrapupTimer(ByVal interval As Double)
        Try
            If interval > 0 Then
                MaxManualWrapupTimer.Interval = interval
                MaxManualWrapupTimer.AutoReset = False
                MaxManualWrapupTimer.Start()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the agent's own wrapup only if it is still set, so a wrapup the agent already ended
    ''' is left alone.
    ''' </summary>
    Private Sub MaxManualWrapupTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles MaxManualWrapupTimer.Elapsed
        Try
            Trace.Info("Max Manual Wrapup Timer elapsed")
            MaxManualWrapupTimer.Stop()
            If Me.Wrapup(ActionActivator.ByAgent) Then
                Me.Wrapup(ActionActivator.ByAgent) = False
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "TCP Connection"

    Private Sub TCPConnection_ConnectedEvent() Handles TCPConnection.ConnectedEvent
    End Sub

    ''' <summary>
    ''' Expected and unexpected losses differ only in log level; both unregister the agent with
    ''' reason Connectionlost.
    ''' </summary>
    Private Sub HandleConnectionLost() Handles TCPConnection.ConnectionLostEvent
        Try
            If TCPConnectionLostExpected Then
                Trace.Info("Connection lost is expected for ", Me)
            Else
                Trace.Error("Connection lost is unexpected for ", Me)
            End If
            Unregister(wellevex.UnregisterReason.Connectionlost, ActionActivator.ByAgent)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Unregister due to Logoff"

    'handles if an agent logout from his client or if an agent is logged out
    Public Sub TryLogoff(unregisterReason As wellevex.UnregisterReason, actionActivator As GeneralEnums.ActionActivator)
        Try
            If actionActivator = GeneralEnums.ActionActivator.BySuperVisor Or actionActivator = GeneralEnums.ActionActivator.ByManager Then
                If TotalNumberOfChannels = 0 Then
                    Unregister(unregisterReason, actionActivator)
                Else
                    Trace.Info("TryLogoff ", actionActivator.ToString, ". Can NOT log out busy agent using ", TotalNumberOfChannels, " channels.")
                End If
            Else
                If unregisterReason = wellevex.UnregisterReason.ForcedLogout Then
                    Response_UnregisterPermitted(New ConstraintReason With {.Permission = ConstraintPermission.Permitted}, wellevex.UnregisterReason.RequestByClient, GeneralEnums.ActionActivator.ByAgent)
                Else
                    If TotalNumberOfChannels = 0 Then
                        Response_UnregisterPermitted(New ConstraintReason With {.Permission = ConstraintPermission.Permitted}, wellevex.UnregisterReason.RequestByClient, GeneralEnums.ActionActivator.ByAgent)
                    Else
                        Trace.Info("TryLogoff ", actionActivator.ToString, ". Can NOT log out busy agent using ", TotalNumberOfChannels, " channels.")
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A request naming this agent unregisters it directly, skipping the busy-channel checks. Any
    ''' other ID is passed to that logged-in agent's TryLogoff, where the checks apply; an unknown
    ''' ID does nothing.
    ''' </summary>
    Public Sub TryLogoff(agentID As Long, unregisterReason As wellevex.UnregisterReason, actionActivator As GeneralEnums.ActionActivator)
        Try
            If agentID = ID Then
                Unregister(unregisterReason, actionActivator)
            Else
                Dim agentToUnregister As Agent = (From _agent As Agent In AgentAdminTasks.GetLoggedInAgents Where _agent.ID = agentID).FirstOrDefault()
                If agentToUnregister IsNot Nothing Then
                    agentToUnregister.TryLogoff(unregisterReason, actionActivator)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

End Class
