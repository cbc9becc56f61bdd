' Carries an email or fax conversation from an incoming MIME message to a closed ticket.
' ApplyFilters reads the message to pick skill, language, attached data, sender and recipient, and
' Queue then hands the contact to its ACD and to distribution. OnStateChanged sends a single auto
' answer or acknowledgement the first time a known state arrives. The ticket service stores and
' loads the message; Park, Draft, Review, QueuePrivate and Transfer update it before moving the
' conversation. SendAnswer and DispatchToTarget build AnswerTransferClient, and that client's
' events drive the later states until a successful send closes the ticket and unregisters the
' conversation. ApplyFilters must run before an auto answer because it sets the stored subject and
' the sender list that the answer uses.
Imports wellevex
Imports wellevex.EMail
Imports wellevex.LicensingFramework
Imports wellevex.EMail.Messages
Imports System.Collections.Generic
Imports System.Timers
Imports VellaTo
Imports VellaTo.ConversationMessaging
Imports VellaTo.EMail
Imports VellaTo.GeneralDefinitions
Imports VellaTo.SwyxWareRelated
Imports MimeKit
Imports VellaTo.GeneralEnums
Imports wellevex.Messaging
Imports wellevex.Tickets
Imports wellevex.Localization
Imports System.Linq

''' <summary>
''' Derived types supply the global mail configuration, default skill and default language. They may
''' set GetMailConfigurationDelegate so that an ACD's own configuration is tried before the global
''' one.
''' </summary>
Public MustInherit Class EMailBase
    Inherits InboundConversation


    ''' <summary>
    ''' No open or close overrule is set (TriState.UseDefault), and -1 is stored for the wrap-up and
    ''' max-wait overrules. StartTime is the server time at creation, and UpdateTraceHead runs only
    ''' after it is set.
    ''' </summary>
    Public Sub New()
        Me.ManualOpenOverrule = TriState.UseDefault
        Me.CalendarOpenOverrule = TriState.UseDefault
        Me.HolidayCloseOverrule = TriState.UseDefault
        Me.WrapupTimeOverrule = -1
        Me.MaxWaitTimeOverrule = -1

        MyBase.StartTime = ServerTime.Now

        Me.UpdateTraceHead()
    End Sub

    '------------------------------------------------------------------------------
    'EMailBase
    'Variables
    '------------------------------------------------------------------------------
#Region "Variables"
    Public Thread As String

    ''' <summary>
    ''' WithEvents ties the Handles methods below to whichever client is assigned last. Assigning a
    ''' new client in SendAnswer or DispatchToTarget detaches the handlers from the previous one.
    ''' </summary>
    Private WithEvents AnswerTransferClient As MailTransferClient
    ''' <summary>
    ''' A separate field, so an auto answer never replaces the agent's answer client or its
    ''' recipients. No handler in this class is attached to its events.
    ''' </summary>
    Private WithEvents AutoAnswerTransferClient As MailTransferClient
    ''' <summary>
    ''' Only RetrySendAnswer takes this lock. Two retries therefore cannot change the recipients and
    ''' send at the same time.
    ''' </summary>
    Private ReadOnly RetrySendAnswerLock As New Object


    ''' <summary>
    ''' Filled from the incoming message in ApplyFilters. SendAutoAnswer and UpdateMailSubject build
    ''' the auto-answer subject from it, so it is empty until ApplyFilters has run.
    ''' </summary>
    Private _subject As String = String.Empty
    ''' <summary>
    ''' OnStateChanged sets this after it handles the first state other than Unknown. Requeue sets
    ''' it in advance, so a restored mail gets no second auto answer.
    ''' </summary>
    Protected Property AutoAnswerSent As Boolean = False
    ''' <summary>
    ''' SendAcknowledge sets this before it sends. A template that is blank, or a send that fails,
    ''' still counts as done.
    ''' </summary>
    Protected Property AcknowledgeSent As Boolean = False
    ''' <summary>
    ''' Set only when the From list is not empty, so an empty From never replaces an address list
    ''' set earlier. It is the answer recipient for InboundEMail and the last fallback for
    ''' OutboundFax.
    ''' </summary>
    Protected Friend Property SenderMailAddress As InternetAddressList = Nothing
    ''' <summary>
    ''' Maps an ACD to its own mail configuration. When it is Nothing, or no ACD is set,
    ''' GetACDMailConfiguration returns Nothing and callers use the global configuration.
    ''' </summary>
    Protected Property GetMailConfigurationDelegate As System.Func(Of ACD, MailConfiguration)

    ''' <summary>
    ''' Comments of the last SendMimeMessage, Park or Review. The sent-successfully handler writes
    ''' them to the ticket together with the message that was sent.
    ''' </summary>
    Private Comments As IEnumerable(Of Struct_Comment)

#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'Properties
    '------------------------------------------------------------------------------
#Region "Properties"

    ''' <summary>
    ''' Fallback after the per-ACD configuration. It is used by the language and attached-data
    ''' filters, the header filter, GetRecipient and GetSMTPConfiguration, and it is the only source
    ''' for the skill filter.
    ''' </summary>
    Protected MustOverride ReadOnly Property GlobalMailConfiguration As MailConfiguration

    ''' <summary>
    ''' ApplyGlobalSkillFilter adds this skill when the global skill filter finds no match or
    ''' throws.
    ''' </summary>
    Protected MustOverride ReadOnly Property DefaultSkill As Struct_Skill

    ''' <summary>
    ''' ApplyLanguageFilter uses this language only when neither filter matched and Language is
    ''' still Nothing.
    ''' </summary>
    Protected MustOverride ReadOnly Property DefaultLanguage As Struct_Language

    ''' <summary>
    ''' Reference time for the once-a-minute resend in UpdateTimer_Elapsed. Until the first resend
    ''' it is the time SendingAnswerPending was entered, and after that it is the last resend time.
    ''' Example: the state is entered at second 0; a tick at second 40 differs by 0.67 minutes, so
    ''' nothing is sent, while a tick at second 65 resends and moves the reference to second 65.
    ''' </summary>
    Public ReadOnly Property SendPendingAnswerOutTimestamp As Date
        Get
            If _sendPendingAnswerOutTimestamp = DateTime.MinValue Then
                Return StateStartTime(ConversationState.SendingAnswerPending)
            Else
                Return _sendPendingAnswerOutTimestamp
            End If
        End Get
    End Property

    ''' <summary>
    ''' DateTime.MinValue marks that no resend has happened yet.
    ''' </summary>
    Private _sendPendingAnswerOutTimestamp As Date = DateTime.MinValue
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'Register
    '------------------------------------------------------------------------------
#Region "Register"

    ''' <summary>
    ''' IsRegistered is set last. If adding the contact or broadcasting the register message throws,
    ''' the flag stays unchanged and the error is only traced.
    ''' </summary>
    Public Sub Register()
        Try
            Me.Trace.Info("Register")

            ConversationAdminTasks.AddContact(Me)

            SendMessagesToAll.SendAll_InboundContactRegisterMessage(Me)

            Me.IsRegistered = True
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'Queue
    '------------------------------------------------------------------------------
#Region "Queue"

    ''' <summary>
    ''' Order matters here. Skill and language come first, then sender and recipient, then header
    ''' data and body data. ApplyAttachedDataFilter broadcasts AttachedData last, so the header
    ''' entries added just before are included. A Nothing message fails at the Subject read and ends
    ''' in the catch with nothing applied.
    ''' </summary>
    Public Sub ApplyFilters(ByVal mimeMessage As MimeMessage)
        Try
            Me.Trace.Info("ApplyFilters")

            ' Only the first From and To address are used as filter input. Each is Nothing when
            ' its list is empty.
            Dim sender As String = mimeMessage?.From?.FirstOrDefault()?.ToString()
            Dim recipient As String = mimeMessage?.To?.FirstOrDefault()?.ToString()

            _subject = mimeMessage.Subject
            ' Text of all text parts joined together. It serves as filter input for skill,
            ' language and attached data.
            Dim sBody As String = GetPlainTextBody(mimeMessage)

            'Apply the global filters first
            If Me.ACD Is Nothing Then
                ' Skill routing runs only while no ACD is assigned. It matches the recipient,
                ' subject and body.
                ApplyGlobalSkillFilter({recipient, _subject, sBody})
            End If
            If Me.Language Is Nothing Then
                ' Language matching uses the sender instead of the recipient, and it is skipped
                ' when a language is already set, for example by Requeue.
                ApplyLanguageFilter({sender, _subject, sBody})
            End If
            ApplyHeader(mimeMessage)
            AddHeaderAsAttachedData(mimeMessage.Headers)
            ApplyAttachedDataFilter({_subject, sBody})
            Me.Trace.Info("AttachedData:", Environment.NewLine, Me.AttachedData.TraceString)
            Me.Trace.Info("Mail ", mimeMessage.MessageId, " successfully queued")
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    Public Sub Queue()
        Try
            Me.Trace.Info("Queue")

            Me.FirstExtensions = ""
            If Me.SenderIsBanned Then
                Me.SetState(ConversationState.Delete, ServerTime.Now)
                Me.Unregister(UnregisterReason.Banned)
                Return
            End If

            SetVIPClass()
            SetContactClass()
            SetWrapup()
            SetOpen()

            If Me.ACD IsNot Nothing Then
                Try
                    ' The long-wait check runs only when the too-many check returns False.
                    ' AddQueuedContact runs whatever either check returns.
                    If Not Me.CheckIfTooManyConversationsAreWaiting(Me.ACD) Then
                        Me.CheckIfTooLongWaitingIsExpected(Me.ACD)
                    End If
                    ' Because of the inner catch, a failure while adding the contact still lets
                    ' the handling-time limits below be set.
                    Me.ACD.AddQueuedContact(Me)
                Catch exc As Exception
                    Me.Trace.Error(exc)
                End Try
                Me.Trace.Info("Contact transferred OK")
                ' Email and fax take their limits from TimeSpans, converted to whole seconds with
                ' CInt, which rounds: 90.6 s becomes 91. Every other type copies the ACD's
                ' phone-call values.
                Select Case Me.ConversationType
                    Case ConversationType.OutboundEMail, ConversationType.InboundEMail
                        Me.MaxConversationTime = CInt(Me.ACD.EMail_MaxHandlingTime.TotalSeconds)
                        Me.WarnConversationTime = CInt(Me.ACD.EMail_WarnHandlingTime.TotalSeconds)
                    Case ConversationType.OutboundFax, ConversationType.InboundFax
                        Me.MaxConversationTime = CInt(Me.ACD.Fax_MaxHandlingTime.TotalSeconds)
                        Me.WarnConversationTime = CInt(Me.ACD.Fax_WarnHandlingTime.TotalSeconds)
                    Case Else
                        Me.MaxConversationTime = Me.ACD.PhoneCallMaxHandlingTime
                        Me.WarnConversationTime = Me.ACD.PhoneCallWarnHandlingTime
                End Select
            End If

            ' Runs whether or not an ACD was found. The availability check below runs only while
            ' the ACD is open.
            Me.UpdateAgentList()

            If Me.HasACDOpen() Then
                Me.CheckIfAgentAvailable()
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try

        ' This block runs even when the first one failed, so the contact is still stamped,
        ' positioned and distributed.
        Try
            Me.QueueTime = ServerTime.Now

            ' Set here as well, so a queued contact counts as registered even when Register was
            ' never called.
            Me.IsRegistered = True
            ' After the contact is positioned, the distribution pass runs over all waiting
            ' conversations, not just this one.
            InboundConversationDistribution.PositionInboundContact(Me, True)
            InboundConversationDistribution.DistributeConversations()
            If Me.ACD IsNot Nothing Then
                Me.ACD.UpdateTimes()
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        Finally
            ' PriorityChangeTime is stamped even when queuing failed. Any error while setting it
            ' is ignored.
            Try
                Me.PriorityChangeTime = ServerTime.Now
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds a conversation from a stored ticket message. StartTime and ID come from the stored
    ''' record, and AutoAnswerSent is set before any state can change, so OnStateChanged sends no
    ''' auto answer. Skill and language come from the record before ApplyFilters runs, so a known
    ''' language makes ApplyFilters skip its language filter. A parked message is not queued again.
    ''' </summary>
    Public Sub Requeue(ByVal EMailMessage As wellevex.Tickets.EMail, ByVal MimeMessage As MimeMessage)
        Try
            StartTime = EMailMessage.Start
            ID = EMailMessage.GUID
            ' Refreshed after StartTime and ID were replaced by the stored values.
            Me.UpdateTraceHead()

            Me.AutoAnswerSent = True

            Me.Register()

            Me.AddSkill(EMailMessage.SkillID)
            ' An unknown language ID leaves Language unchanged, so ApplyFilters runs its language
            ' filter instead.
            If LanguageAdminTasks.Languages.ContainsKey(EMailMessage.LanguageID) Then
                Me.Language = LanguageAdminTasks.Languages(EMailMessage.LanguageID)
            End If
            Me.ApplyFilters(MimeMessage)
            If EMailMessage.State = WorkingState.Parked Then
                ' Parked mails are marked as already having an agent list and stay out of the
                ' queue.
                Me.AgentlistCreated = True
            Else
                Me.Queue()
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'SendAcknowledge
    '------------------------------------------------------------------------------
#Region "SendAcknowledge"

    ''' <summary>
    ''' Sends at most one acknowledgement per conversation. OnStateChanged calls it when the new
    ''' state produced no closed-state answer. A template that is blank or only whitespace sends
    ''' nothing, but still uses up the single attempt.
    ''' </summary>
    Private Sub SendAcknowledge()
        Try
            If Not AcknowledgeSent Then
                AcknowledgeSent = True

                Dim answerBody As String = GetAcknowledgeTemplate()
                If answerBody.Trim() <> String.Empty Then
                    Me.Trace.Info("Sending auto answer")
                    SendAutoAnswer(answerBody)
                End If
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'Internal
    '------------------------------------------------------------------------------
#Region "Internal"

    ''' <summary>
    ''' Two independent parts. The first handles the first state other than Unknown: a closed state
    ''' picks its template, any answer that is not blank is sent, otherwise an acknowledgement is
    ''' tried, and AutoAnswerSent then blocks every later state. Example: the first state Waiting
    ''' sends the acknowledgement, and a later CalendarClosed sends nothing. The second part starts
    ''' the handling-time timers when the state becomes Waiting.
    ''' </summary>
    Protected Overrides Sub OnStateChanged(ByVal oldConversationState As ConversationState,
                                           ByVal newConversationState As ConversationState)
        '*************************************************
        'send auto answer
        '*************************************************
        Try
            If Not Me.AutoAnswerSent AndAlso newConversationState <> ConversationState.Unknown Then
                Dim AnswerBody As String = String.Empty
                Select Case newConversationState
                    Case ConversationState.CalendarClosed
                        AnswerBody = GetOutOfBusinessTemplate()
                    Case ConversationState.HolidayClosed
                        ' A holiday boilerplate is used only when every link is present: the ACD,
                        ' its holiday tag, a boilerplate ID for this channel type, the
                        ' conversation's language, a skill with the ACD's ID, and a boilerplate
                        ' that exists and is active for this channel and skill.
                        If Me.ACD IsNot Nothing _
                            AndAlso Me.ACD.HolidayTag IsNot Nothing _
                            AndAlso Me.ACD.HolidayTag.BoilerPlate IsNot Nothing _
                            AndAlso Me.ACD.HolidayTag.BoilerPlate.ContainsKey(ChannelType) _
                            AndAlso Me.Language IsNot Nothing Then
                            Dim activeSkill As Struct_Skill = SkillAdminTasks.Skills(Me.ACD.ID)
                            If activeSkill IsNot Nothing Then
                                Dim boilerPlateID As Integer = Me.ACD.HolidayTag.BoilerPlate(ChannelType)
                                If BoilerPlateAdminTasks.BoilerPlates.ContainsKey(boilerPlateID) AndAlso BoilerPlateAdminTasks.BoilerPlates(boilerPlateID).ActiveFor(ChannelType, activeSkill) Then
                                    Dim template As String = BoilerPlateAdminTasks.BoilerPlates(boilerPlateID).Content(Me.Language)
                                    ' The boilerplate text in the conversation's language, with
                                    ' template variables filled from this conversation.
                                    AnswerBody = GeneralFunctions.ReplaceTemplateVariables(Me, template)
                                End If
                            End If
                        End If
                        If String.IsNullOrEmpty(AnswerBody) Then
                            ' If any of the holiday checks failed, the general holiday template is
                            ' used.
                            AnswerBody = GetHolidayClosedTemplate()
                        End If
                    Case ConversationState.ManualClosed
                        AnswerBody = GetManualClosedTemplate()
                End Select
                ' An answer made only of whitespace counts as empty, so the acknowledgement is
                ' tried instead.
                If Not String.IsNullOrEmpty(AnswerBody.Trim()) Then
                    Me.Trace.Info("Sending auto answer")
                    Me.SendAutoAnswer(AnswerBody)
                Else
                    SendAcknowledge()
                End If
                'Never send auto answer again, even if ACD has an changed state
                AutoAnswerSent = True
            End If

            If newConversationState = ConversationState.Waiting Then
                ' Both values start at 0, and Math.Max keeps them from going below 0. A negative
                ' or zero limit, or any type other than email and fax, therefore starts no timer.
                Dim maxConversationSeconds As Double = 0
                Dim warnConversationSeconds As Double = 0

                If Me.ACD IsNot Nothing Then
                    Select Case Me.ConversationType
                        Case ConversationType.OutboundEMail, ConversationType.InboundEMail
                            maxConversationSeconds = Math.Max(Me.ACD.EMail_MaxHandlingTime.TotalSeconds, maxConversationSeconds)
                            warnConversationSeconds = Math.Max(Me.ACD.EMail_WarnHandlingTime.TotalSeconds, warnConversationSeconds)
                        Case ConversationType.OutboundFax, ConversationType.InboundFax
                            maxConversationSeconds = Math.Max(Me.ACD.Fax_MaxHandlingTime.TotalSeconds, maxConversationSeconds)
                            warnConversationSeconds = Math.Max(Me.ACD.Fax_WarnHandlingTime.TotalSeconds, warnConversationSeconds)
                    End Select
                End If
                ' A conversation coming back from ReAcceptedAndQueued does not restart its timers
                ' or change MaxWarnDiff.
                If Not oldConversationState = ConversationState.ReAcceptedAndQueued Then
                    If maxConversationSeconds > 0 Then
                        ' Interval is in milliseconds, and AutoReset False makes the timer fire
                        ' once. Example: a 3600 s limit gives 3,600,000 ms.
                        Me.MaxHandlingTimeReached.Interval = maxConversationSeconds * 1000
                        Me.MaxHandlingTimeReached.AutoReset = False
                        Me.MaxHandlingTimeReached.Start()
                    End If
                    If warnConversationSeconds > 0 Then
                        Me.WarnHandlingTimeReached.Interval = warnConversationSeconds * 1000
                        Me.WarnHandlingTimeReached.AutoReset = False
                        Me.WarnHandlingTimeReached.Start()
                    End If
                    ' Seconds between the warning and the limit. Example: max 3600 and warn 3000
                    ' give 600; with no warning time set it is the full 3600.
                    Me.MaxWarnDiff = CInt(maxConversationSeconds - warnConversationSeconds)
                End If
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Retry loop for a pending answer. It works only for a registered conversation in
    ''' SendingAnswerPending, and at most once per minute after the state began or after the last
    ''' resend. The timestamp is moved before sending, so a resend that fails waits another full
    ''' minute. Math.Abs also makes a reference time later than now count once it is a minute away.
    ''' </summary>
    Private Sub UpdateTimer_Elapsed() Handles UpdateTimer.Elapsed
        Try
            If Me.IsRegistered AndAlso Me.State = ConversationState.SendingAnswerPending Then
                If Math.Abs((ServerTime.Now - Me.SendPendingAnswerOutTimestamp).TotalMinutes) >= 1 Then
                    Me._sendPendingAnswerOutTimestamp = ServerTime.Now
                    Me.SendAnswerOut()
                End If
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the stored plain-text body and returns the first agent of the ACD whose name, used as
    ''' a regular expression, matches it. Order follows ACD.Agents.Values. With no stored message or
    ''' no ACD, the access fails, is traced, and the result is Nothing, as it is when no agent
    ''' matches.
    ''' </summary>
    Public Function FindKnownAgent() As Agent
        Try
            Dim body As String = Me.LoadMessage().EMailData.PlainText

            For Each knownAgent As Agent In Me.ACD.Agents.Values
                If RegExParser.RegExpressionMatches(body, knownAgent.Name) Then
                    Return knownAgent
                End If
            Next
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sender is always the string form of the From list. SenderMailAddress changes only when that
    ''' list has entries, and Recipient is resolved by GetRecipient.
    ''' </summary>
    Friend Sub ApplyHeader(mimeMessage As MimeMessage)
        Try
            If mimeMessage Is Nothing Then Exit Sub

            Dim senderAddressList As InternetAddressList = mimeMessage.From
            If senderAddressList.Count > 0 Then
                Me.SenderMailAddress = senderAddressList
            End If
            MyBase.Sender = senderAddressList.ToString()
            MyBase.Recipient = GetRecipient(mimeMessage)

            Me.Trace.Verbose("Mail-ApplyHeader> Sender: ", MyBase.Sender, "; SenderMailAddress: ", Me.SenderMailAddress.ToString(), "; Recipient: ", MyBase.Recipient, ".")
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Tries To, then Cc, then Bcc, and returns the whole first list that is not empty as a string.
    ''' When all three are empty, it returns the POP user of the per-ACD configuration, then that of
    ''' the global configuration, then an empty string. Example: a mail with an empty To and two Cc
    ''' entries returns both Cc addresses.
    ''' </summary>
    Friend Function GetRecipient(mimeMessage As MimeMessage) As String
        Try
            If mimeMessage Is Nothing Then
                Return String.Empty
            End If

            Dim toAddressList As InternetAddressList = mimeMessage.To
            If toAddressList.Count > 0 Then
                Return toAddressList.ToString()
            End If

            Dim ccAddressList As InternetAddressList = mimeMessage.Cc
            If ccAddressList.Count > 0 Then
                Return ccAddressList.ToString()
            End If

            Dim bccAddressList As InternetAddressList = mimeMessage.Bcc
            If bccAddressList.Count > 0 Then
                Return bccAddressList.ToString()
            End If

            Dim ACDConfig As MailConfiguration = Me.GetACDMailConfiguration()
            If ACDConfig IsNot Nothing AndAlso ACDConfig.POPServer IsNot Nothing AndAlso Not String.IsNullOrEmpty(ACDConfig.POPServer.User) Then
                Return ACDConfig.POPServer.User
            Else
                If Me.GlobalMailConfiguration IsNot Nothing AndAlso Me.GlobalMailConfiguration.POPServer IsNot Nothing AndAlso Not String.IsNullOrEmpty(Me.GlobalMailConfiguration.POPServer.User) Then
                    Return Me.GlobalMailConfiguration.POPServer.User
                Else

                    Return String.Empty
                End If
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Applies the per-ACD header filter first and the global one second. Each has its own try, so
    ''' a failure in one does not stop the other. A Nothing header list adds nothing.
    ''' </summary>
    Public Sub AddHeaderAsAttachedData(header As HeaderList)
        Try
            If header IsNot Nothing Then
                Try
                    Dim ACDConfig As MailConfiguration = Me.GetACDMailConfiguration()
                    If ACDConfig IsNot Nothing Then
                        Dim _attachedData = ACDConfig.HeaderAttachedDataFilter.Apply(header)
                        Me.AttachedData.TryAddRange(_attachedData)
                    End If
                Catch exc As Exception
                    Me.Trace.Error(exc)
                End Try

                Try
                    Dim _attachedData = Me.GlobalMailConfiguration.HeaderAttachedDataFilter.Apply(header)
                    Me.AttachedData.TryAddRange(_attachedData)
                Catch exc As Exception
                    Me.Trace.Error(exc)
                End Try
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Only the global skill filter is consulted, because this runs while no ACD is assigned.
    ''' FindMatch returns -1 for no match. A match adds that skill and returns. No match, or an
    ''' error in the filter, falls through to the default skill.
    ''' </summary>
    Public Sub ApplyGlobalSkillFilter(filterInput As IEnumerable(Of String))
        Try
            Dim addTargetID As Integer = Me.GlobalMailConfiguration.SkillFilter.FindMatch(filterInput)
            If addTargetID <> -1 Then
                Me.Trace.Info("Global skill filter has a match")
                Me.AddSkill(addTargetID)
                Return
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
        Try
            If Me.DefaultSkill IsNot Nothing Then
                Me.Trace.Info("Default skill is used")
                Me.AddSkill(Me.DefaultSkill.ID)
            Else
                Me.Trace.Info("No Default skill")
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Three stages with early return: the per-ACD filter, then the global filter, then the default
    ''' language if Language is still Nothing. An error in one filter is traced and the next stage
    ''' runs. A Nothing input changes nothing.
    ''' </summary>
    Public Sub ApplyLanguageFilter(filterInput As IEnumerable(Of String))
        Try
            If filterInput Is Nothing Then Exit Sub

            Try

                Dim ACDConfig As MailConfiguration = Me.GetACDMailConfiguration()
                If ACDConfig IsNot Nothing Then
                    Dim addTargetID As Integer = ACDConfig.LanguageFilter.FindMatch(filterInput)
                    If addTargetID <> -1 Then
                        Me.Trace.Info("ACD language filter has a match")
                        Me.AddLanguage(addTargetID)
                        Return
                    End If
                End If
            Catch exc As Exception
                Me.Trace.Error(exc)
            End Try

            Try
                Dim addTargetID As Integer = Me.GlobalMailConfiguration.LanguageFilter.FindMatch(filterInput)
                If addTargetID <> -1 Then
                    Me.Trace.Info("Global language filter has a match")
                    Me.AddLanguage(addTargetID)
                    Return
                End If
            Catch exc As Exception
                Me.Trace.Error(exc)
            End Try
            If Me.DefaultLanguage IsNot Nothing Then
                If Me.Language Is Nothing Then
                    Me.Trace.Info("Default language is used")
                    Me.AddLanguage(Me.DefaultLanguage.ID)
                End If
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the per-ACD filter, then the global one, and adds only non-empty results.
    ''' AttachedData is broadcast to all clients every time, even when nothing matched, and it
    ''' includes header data added earlier.
    ''' </summary>
    Public Sub ApplyAttachedDataFilter(filterInput As IEnumerable(Of String))
        Try
            Try
                Dim ACDConfig As MailConfiguration = Me.GetACDMailConfiguration()
                If ACDConfig IsNot Nothing Then
                    Dim _attachedData As List(Of ContactDataElement) = ACDConfig.AttachedDataFilter.Apply(filterInput)
                    If _attachedData.Count > 0 Then
                        Me.Trace.Info("ACD AttachedDataFilter matched: ", Me.AttachedData.GetTraceString(_attachedData))
                        Me.AttachedData.TryAddRange(_attachedData)
                    End If
                End If
            Catch exc As Exception
                Me.Trace.Error(exc)
            End Try
            Try
                Dim _attachedData = Me.GlobalMailConfiguration.AttachedDataFilter.Apply(filterInput)
                If _attachedData.Count > 0 Then
                    Me.Trace.Info("Global AttachedDataFilter matched: ", Me.AttachedData.GetTraceString(_attachedData))
                    Me.AttachedData.TryAddRange(_attachedData)
                End If
            Catch exc As Exception
                Me.Trace.Error(exc)
            End Try
            SendMessagesToAll.SendAll(New MSG_Conversation_ConversationAttachedData() With {
                .GUID = Me.ID,
                .Data = Me.AttachedData
            })
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Each getter asks GeneralFunctions.GetTemplate for this conversation and one TemplateType.
    ''' OnStateChanged and SendAcknowledge use the closed-state and acknowledge templates.
    ''' </summary>
    Public Function GetDefaultTemplate() As String
        Return GeneralFunctions.GetTemplate(Me, TemplateType.[Default])
    End Function

    Public Function GetOutOfBusinessTemplate() As String
        Return GeneralFunctions.GetTemplate(Me, TemplateType.OutOfBusiness)
    End Function

    Public Function GetHolidayClosedTemplate() As String
        Return GeneralFunctions.GetTemplate(Me, TemplateType.HolidayClosed)
    End Function

    Public Function GetManualClosedTemplate() As String
        Return GeneralFunctions.GetTemplate(Me, TemplateType.ManualClosed)
    End Function

    Public Function GetAcknowledgeTemplate() As String
        Return GeneralFunctions.GetTemplate(Me, TemplateType.Acknowledge)
    End Function
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'AddToMessageStore
    '------------------------------------------------------------------------------
#Region "AddToMessageStore"

    ''' <summary>
    ''' Creates the ticket for email and fax only, and TicketID must come back greater than 0. There
    ''' is no catch, so the "No Ticket Created" exception reaches the caller. The Comments parameter
    ''' hides the field, so the stored Comments stay unchanged.
    ''' </summary>
    Public Sub SaveMessage(SkillID As Integer, LanguageID As Integer, mimeMessage As MimeMessage, Comments As IEnumerable(Of Struct_Comment))

        Me.Trace.Info("Save message to store")

        If Me.ChannelType = GeneralEnums.ChannelType.Email Or Me.ChannelType = GeneralEnums.ChannelType.Fax Then
            Me.TicketID = TicketAdminTasks.MailFaxTicketService.Add(Me, mimeMessage, Comments)
            If Not Me.TicketID > 0 Then
                Throw New Exception("No Ticket Created")
            End If
        End If

    End Sub

#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'GetMessageFromDB
    '------------------------------------------------------------------------------
#Region "GetMessageFromDB"

    ''' <summary>
    ''' Looks only at messages in the Arrived or Closed state and takes the first one for this GUID.
    ''' A message without a ticket gives Nothing. When one is found, TicketID is taken from its
    ''' ticket and the body data is attached if the data query returns any.
    ''' </summary>
    Public Function LoadOriginalMessage() As wellevex.Tickets.EMail
        Try
            If ChannelType = GeneralEnums.ChannelType.Email Or ChannelType = GeneralEnums.ChannelType.Fax Then
                Dim mailFaxMessage As wellevex.Tickets.EMail = TicketAdminTasks.MailFaxTicketService.GetTicketMessagesByGUID(GUID, ChannelType, {WorkingState.Arrived, WorkingState.Closed}).FirstOrDefault
                If mailFaxMessage IsNot Nothing AndAlso mailFaxMessage.Ticket IsNot Nothing Then
                    TicketID = mailFaxMessage.Ticket.ID
                    Dim eMailData As EMailData = TicketAdminTasks.MailFaxTicketService.GetTicketMessageData(ChannelType, {WorkingState.Arrived, WorkingState.Closed}, mailFaxMessage.GUID).FirstOrDefault()
                    If eMailData IsNot Nothing Then
                        mailFaxMessage.EMailData = eMailData
                    End If
                    Return mailFaxMessage
                End If
            End If


        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' The stored message in whatever state it is now (drafted, parked, reviewed, answered), with
    ''' its body data; Nothing for other channels, when none is stored and on error.
    ''' </summary>
    Public Function LoadMessage() As wellevex.Tickets.EMail
        Try
            If ChannelType = GeneralEnums.ChannelType.Email Or ChannelType = GeneralEnums.ChannelType.Fax Then
                Dim mailFaxMessage As wellevex.Tickets.EMail = TicketAdminTasks.MailFaxTicketService.GetTicketMessagesByGUID(GUID, ChannelType, Nothing).FirstOrDefault
                If mailFaxMessage IsNot Nothing Then
                    ' Unlike LoadOriginalMessage, a message without a ticket is still returned,
                    ' and TicketID then keeps its previous value.
                    If mailFaxMessage.Ticket IsNot Nothing Then TicketID = mailFaxMessage.Ticket.ID
                    Dim eMailData As EMailData = TicketAdminTasks.MailFaxTicketService.GetTicketMessageData(ChannelType, mailFaxMessage.GUID).FirstOrDefault()
                    If eMailData IsNot Nothing Then
                        mailFaxMessage.EMailData = eMailData
                    End If
                    Return mailFaxMessage
                End If
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
        Return Nothing
    End Function

#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'setMessageAsAnswered
    '------------------------------------------------------------------------------
#Region "setMessageAsAnswered"

    ''' <summary>
    ''' Closes the stored email or fax by GUID. Other channels are left as they are, and errors are
    ''' only traced.
    ''' </summary>
    Friend Sub setMessageAsAnswered()
        Try
            Me.Trace.Info("Mark message in store as answered")

            If ChannelType = GeneralEnums.ChannelType.Email Or ChannelType = GeneralEnums.ChannelType.Fax Then
                TicketAdminTasks.MailFaxTicketService.SetStateByGUID(GUID, WorkingState.Closed, ChannelType)
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'GetMessageFromDB
    '------------------------------------------------------------------------------
#Region "GetMessageFromDB"

    ''' <summary>
    ''' Joins the text of every TextPart with no separator. MimeKit's TextPart covers text/html as
    ''' well as text/plain, so an alternative plain "Hi" and HTML "&lt;p&gt;Hi&lt;/p&gt;" give
    ''' "Hi&lt;p&gt;Hi&lt;/p&gt;". A Nothing message ends in the catch and gives an empty string.
    ''' </summary>
    Protected Function GetPlainTextBody(Message As MimeMessage) As String
        Try
            Dim plainBody As String = String.Empty
            For Each part As TextPart In Message.BodyParts.OfType(Of TextPart)
                plainBody &= part.Text
            Next
            Return plainBody
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
        Return String.Empty
    End Function

#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'SendAnswer
    '------------------------------------------------------------------------------
#Region "SendAnswer"

    ''' <summary>
    ''' A manually created conversation sends the message as built, with its own recipients.
    ''' Otherwise the recipient comes from GetAnswerRecipient, and the subject gets the language's
    ''' reply tag, or the localized fallback text, in front. With tag R and subject S the result is
    ''' "R S". With no recipient the conversation is unregistered and nothing is sent.
    ''' </summary>
    Public Sub SendAnswer(answerMimeMessage As MimeMessage, replyToAll As Boolean)
        Try
            If answerMimeMessage Is Nothing Then Exit Sub

            answerMimeMessage.InReplyTo = answerMimeMessage.MessageId

            ' Without reply-to-all, Cc is emptied before the client is built, so only the chosen
            ' recipient and any Bcc remain.
            If Not replyToAll AndAlso answerMimeMessage.Cc IsNot Nothing Then
                answerMimeMessage.Cc.Clear()
            End If

            If MyBase.IsManuallyCreated Then
                Me.AnswerTransferClient = New MailTransferClient(answerMimeMessage)
            Else
                Dim answerRecipient As InternetAddressList = Me.GetAnswerRecipient()

                If answerRecipient Is Nothing Then
                    Me.Trace.Info("Can't send answer. No Recipient.")
                    'conversationsmanagement has no solution to handle this conversation, so unregister it
                    MyBase.Unregister(UnregisterReason.NoRecipient)
                    Return
                End If

                Me.Trace.Info("Send answer TO: ", answerRecipient.ToString(),
                              ", CC: ", answerMimeMessage.Cc.ToString(), ", BCC: ", answerMimeMessage.Bcc.ToString())
                If Me.Language IsNot Nothing Then
                    Me.AnswerTransferClient = New MailTransferClient(
                        answerMimeMessage,
                        answerRecipient,
                        Nothing,
                        Nothing,
                        String.Format("{0} {1}", Me.Language.MailReplyTag, answerMimeMessage.Subject))
                Else
                    Me.AnswerTransferClient = New MailTransferClient(
                        answerMimeMessage,
                        answerRecipient,
                        Nothing,
                        Nothing,
                        String.Format("{0} {1}", Localizer.Localize("AW"), answerMimeMessage.Subject))
                End If
            End If
            SendAnswerOut()
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Works only in InvalidRecipients, the state the two invalid-recipient events set, and only
    ''' when an answer client exists. To and Bcc are replaced only when they are given, Cc stays as
    ''' it was, and the same client sends again.
    ''' </summary>
    Public Sub RetrySendAnswer([to] As InternetAddressList, bcc As InternetAddressList)
        SyncLock RetrySendAnswerLock
            If Me.State <> ConversationState.InvalidRecipients Then
                Me.Trace.Info("Can't retry send answer, because conversation state is NOT InvalidReceiver.")
                Return
            ElseIf Me.AnswerTransferClient Is Nothing Then
                Me.Trace.Error("Answer transfer client does not exist.")
                Return
            End If

            Me.Trace.Info("Retry send answer")
            If [to] IsNot Nothing Then
                Me.AnswerTransferClient.To = [to]
            End If
            If bcc IsNot Nothing Then
                Me.AnswerTransferClient.Bcc = bcc
            End If

            Me.SendAnswerOut()
        End SyncLock
    End Sub

    ''' <summary>
    ''' The SMTP settings are resolved again on every attempt, so configuration changes apply to
    ''' resends. Without a client the state becomes SendingAnswerPending, which UpdateTimer_Elapsed
    ''' retries every minute. In either case the agent's channel for this conversation is set
    ''' inactive at the time the attempt started.
    ''' </summary>
    Private Sub SendAnswerOut()
        Try
            Dim SendTime As Date = ServerTime.Now

            Me.Trace.Info("SendAnswerOut")

            Dim SMTPConfig As SMTPServerSettings = Me.GetSMTPConfiguration()
            If Me.AnswerTransferClient IsNot Nothing Then
                ' The outcome arrives through the AnswerTransferClient event handlers below, not
                ' as a return value.
                Me.AnswerTransferClient.SendMessage(SMTPConfig)
            Else
                Me.Trace.Info("No message. MailTranferClient: -")
                Me.SetState(ConversationState.SendingAnswerPending, SendTime)
            End If
            Dim Channel As Channel = Me.Agent.GetChannelWithInboundConversation(Me)
            If Channel IsNot Nothing Then
                Channel.SetState(ChannelState.Inactive, SendTime)
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' The target and pick mode are stored before validation, so they are recorded even when
    ''' dispatch is refused. The recipient string is parsed into an address list, and a parse error
    ''' is traced together with the target.
    ''' </summary>
    Public Shadows Sub DispatchToTarget(ByVal answerMimeMessage As MimeMessage, recipient As String, pickMode As PickMode)
        Try
            Me.DispatchTarget = recipient
            Me.DispatchMode = pickMode
            If answerMimeMessage Is Nothing OrElse String.IsNullOrEmpty(recipient) Then
                Me.Trace.Error("Can not dispatch to target(s).")
                Exit Sub
            End If
            Try
                Me.AnswerTransferClient = New MailTransferClient(answerMimeMessage, MimeExtensions.ParseInternetAddressList(recipient))
                Me.SendAnswerOut()
            Catch exc As Exception
                Me.Trace.Error("Can't dispatch answer. No valid dispatch target(s): {0}", recipient)
            End Try
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' InboundEMail answers the sender. OutboundFax tries the ACD's fax receivers, then the
    ''' server-wide fax receivers, then the sender. Any other type, or a case without addresses,
    ''' gives Nothing, which makes SendAnswer unregister and SendAutoAnswer skip.
    ''' </summary>
    Friend Function GetAnswerRecipient() As InternetAddressList
        Try
            Select Case Me.ConversationType
                Case ConversationType.InboundEMail
                    If Me.SenderMailAddress IsNot Nothing AndAlso Me.SenderMailAddress.Count > 0 Then
                        Return Me.SenderMailAddress
                    End If
                Case ConversationType.OutboundFax
                    If Me.ACD IsNot Nothing AndAlso Me.ACD.Fax_Configuration IsNot Nothing AndAlso Me.ACD.Fax_Configuration.SMTPServer IsNot Nothing AndAlso MimeExtensions.GetInternetAddressList(Me.ACD.Fax_Configuration.SMTPServer.Receivers).Count > 0 Then
                        Return MimeExtensions.GetInternetAddressList(Me.ACD.Fax_Configuration.SMTPServer.Receivers)
                    ElseIf ServerDataAdminTasks.MCCServerData.FaxConfiguration IsNot Nothing AndAlso ServerDataAdminTasks.MCCServerData.FaxConfiguration.SMTPServer IsNot Nothing AndAlso MimeExtensions.GetInternetAddressList(ServerDataAdminTasks.MCCServerData.FaxConfiguration.SMTPServer.Receivers).Count > 0 Then
                        Return MimeExtensions.GetInternetAddressList(ServerDataAdminTasks.MCCServerData.FaxConfiguration.SMTPServer.Receivers)
                    ElseIf Me.SenderMailAddress IsNot Nothing AndAlso Me.SenderMailAddress.Count > 0 Then
                        Return Me.SenderMailAddress
                    End If
            End Select
            Return Nothing
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The state becomes SendingAnswerPending, so the once-a-minute resend applies. Admins get the
    ''' localized SMTP-settings error with the machine name and the conversation type.
    ''' </summary>
    Private Sub AnswerTransferClient_NoValidSmtpConfiguration() Handles AnswerTransferClient.NoValidSmtpConfiguration
        Try
            Me.SetState(ConversationState.SendingAnswerPending, ServerTime.Now)
            Me.InformAdminAboutError([String].Format(Localizer.Localize("SEND-ERROR-WRONG-SMTP-SETTINGS"), System.Environment.MachineName, Localizer.Localize(Me.ConversationType)))
            Me.Trace.Info("No valid SMTP Configuration")
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Only the state changes to pending, with no admin message. The resend timer covers the
    ''' outage.
    ''' </summary>
    Private Sub AnswerTransferClient_UnavailableSMTPServer() Handles AnswerTransferClient.UnavailableSMTPServer
        Try
            Me.SetState(ConversationState.SendingAnswerPending, ServerTime.Now)
            Me.Trace.Info("SMTP currently not available")
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' A valid receiver moves the conversation to SendingAnswer.
    ''' </summary>
    Private Sub AnswerTransferClient_ReceiverFound() Handles AnswerTransferClient.ReceiverFound
        Try
            Me.SetState(ConversationState.SendingAnswer, ServerTime.Now)
            Me.Trace.Info("Valid receiver found.")
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' The state becomes pending and admins get the client's text. An empty text is traced as a
    ''' missing answer sender, any other text as a failed send.
    ''' </summary>
    Private Sub AnswerTransferClient_SenderMissing(messageString As String) Handles AnswerTransferClient.SenderMissing
        Try
            Me.SetState(ConversationState.SendingAnswerPending, ServerTime.Now)
            Me.InformAdminAboutError([String].Format("{0} - {1}: {2}", System.Environment.MachineName, Localizer.Localize(Me.ConversationType), messageString))
            If String.IsNullOrEmpty(messageString) Then
                Me.Trace.[Error]("Contact has no AnswerSender")
            Else
                Me.Trace.[Error]("Failed to send EMail/Fax. ", messageString)
            End If
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    Private Sub InformAgentAboutInvalidMailFaxRecipients()
        ' Broadcast through the agent channel, but the filter delivers it only to the agent who
        ' currently holds the conversation.
        SendMessagesToAll.Agent_SendAll(New MSG_Conversation_InvalidMailFaxRecipients() _
                        With {
                            .ID = Me.ID,
                            .AgentID = Me.Agent.ID
                        },
                        Function(agent As Agent) agent.ID = Me.Agent.ID)
    End Sub

    ''' <summary>
    ''' InvalidRecipients is the only state RetrySendAnswer accepts. The holding agent is told, and
    ''' can then supply new To and Bcc lists.
    ''' </summary>
    Private Sub AnswerTransferClient_InvalidMailFaxRecipients(ByVal messageString As String) Handles AnswerTransferClient.InvalidMailFaxRecipients
        Try
            Me.SetState(ConversationState.InvalidRecipients, ServerTime.Now)
            Me.InformAgentAboutInvalidMailFaxRecipients()
            Me.Trace.[Error]("Failed to send EMail/Fax. ", messageString)
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' The state becomes pending, so resends continue every minute, and admins get the client's
    ''' text.
    ''' </summary>
    Private Sub AnswerTransferClient_MailFaxAdminProblem(ByVal messageString As String) Handles AnswerTransferClient.MailFaxAdminProblem
        Try
            Me.SetState(ConversationState.SendingAnswerPending, ServerTime.Now)
            Me.InformAdminAboutError([String].Format("{0} - {1}: {2}", Environment.MachineName, Localizer.Localize(Me.ConversationType), messageString))
            Me.Trace.[Error]("Failed to send EMail/Fax and/or SMTP administration problem: ", messageString)
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Handled as both cases at once: the state becomes InvalidRecipients with the agent informed,
    ''' and admins also get the text.
    ''' </summary>
    Private Sub AnswerTransferClient_MailFaxSendFailOrAdminProblem(ByVal messageString As String) Handles AnswerTransferClient.MailFaxSendFailOrAdminProblem
        Try
            Me.SetState(ConversationState.InvalidRecipients, ServerTime.Now)
            Me.InformAgentAboutInvalidMailFaxRecipients()
            Me.InformAdminAboutError([String].Format("{0} - {1}: {2}", Environment.MachineName, Localizer.Localize(Me.ConversationType), messageString))
            Me.Trace.[Error]("SMTP administration problem: ", messageString)
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' The ticket is updated with the message actually sent, the stored Comments and the Closed
    ''' state. The conversation is then unregistered as answered by the agent.
    ''' </summary>
    Private Sub AnswerTransferClient_MessageSentSuccessfully(sender As Object, e As MimeMessageSendEventArgs) Handles AnswerTransferClient.SentSuccessfully
        Try
            Me.Trace.Info("Message Sent")
            TicketAdminTasks.MailFaxTicketService.Update(Me, e.Message, Comments, ServerTime.Now, WorkingState.Closed)
            Me.Unregister(UnregisterReason.CloseAsAnsweredByAgent)
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Needs an answer body that is not empty and a recipient from GetAnswerRecipient, otherwise it
    ''' returns quietly. It is sent through its own client with the current SMTP settings.
    ''' </summary>
    Public Sub SendAutoAnswer(answerBody As String)
        Try
            If String.IsNullOrEmpty(answerBody) Then
                Return
            End If

            Dim answerRecipient As InternetAddressList = Me.GetAnswerRecipient()

            If answerRecipient Is Nothing Then
                Me.Trace.Info("Can't send auto answer. No Recipient.")
                Return
            End If

            Dim updatedSubject As String = _subject
            ' A subject in which GetTicketIdFromString finds an ID (0 or more) and which also
            ' contains the ticket tag is reused unchanged. Any other subject gets the reply tag
            ' and the ticket reference.
            If Not (TicketIDHelpers.GetTicketIdFromString(updatedSubject) >= 0 AndAlso updatedSubject.Contains(Settings.TicketTAG)) Then
                updatedSubject = UpdateMailSubject(updatedSubject)
            End If

            Me.AutoAnswerTransferClient = New MailTransferClient(answerBody, answerRecipient, updatedSubject, Nothing)
            Me.Trace.Info("Send auto answer")
            Dim SMTPConfig As SMTPServerSettings = Me.GetSMTPConfiguration()

            Me.AutoAnswerTransferClient.SendMessage(SMTPConfig)
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Builds from _subject, not from the argument, and uses the argument only to check whether the
    ''' reply tag is already present. Example: with reply tag R, ticket tag K and TicketID 42,
    ''' "Order" becomes "R Order [K42]", while "R Order" becomes "R Order [K42]" without a second R.
    ''' </summary>
    Private Function UpdateMailSubject(subject As String) As String
        If Me.Language IsNot Nothing Then
            If subject.Contains(Me.Language.MailReplyTag) Then
                subject = _subject & " [" & Settings.TicketTAG & Me.TicketID & "]"
            Else
                subject = Me.Language.MailReplyTag & " " & _subject & " [" & Settings.TicketTAG & Me.TicketID & "]"
            End If
        Else
            If subject.Contains(Localizer.Localize("AW")) Then
                subject = _subject & " [" & Settings.TicketTAG & Me.TicketID & "]"
            Else
                subject = Localizer.Localize("AW") & " " & _subject & " [" & Settings.TicketTAG & Me.TicketID & "]"
            End If
        End If

        Return subject
    End Function
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'GetSMTPConfiguration
    '------------------------------------------------------------------------------
#Region "GetSMTPConfiguration"

    ''' <summary>
    ''' Needs both an ACD and a delegate. Otherwise, or if the delegate throws, it returns Nothing
    ''' and callers use the global configuration.
    ''' </summary>
    Private Function GetACDMailConfiguration() As MailConfiguration
        Try
            If Me.ACD IsNot Nothing _
                AndAlso GetMailConfigurationDelegate IsNot Nothing Then
                Return GetMailConfigurationDelegate(Me.ACD)
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' With a per-ACD configuration, the server-wide email SMTP settings are combined with the
    ''' ACD's SMTP settings; otherwise the global settings are used. There is no catch, so errors
    ''' reach SendAnswerOut and SendAutoAnswer, which trace them.
    ''' </summary>
    Public Function GetSMTPConfiguration() As SMTPServerSettings
        Dim ACDConfig As MailConfiguration = Me.GetACDMailConfiguration()
        If ACDConfig IsNot Nothing Then
            Return ServerDataAdminTasks.MCCServerData.EMailConfiguration.SMTPServer.CombineSettings(ACDConfig.SMTPServer)
        Else
            Return GlobalMailConfiguration.SMTPServer
        End If
    End Function
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'SendMimeMessage
    '------------------------------------------------------------------------------
#Region "SendMimeMessage"

    ''' <summary>
    ''' Comments are stored before sending, so the sent-successfully handler writes these comments.
    ''' Without message bytes nothing is sent, but the comments are still replaced. Deserialization
    ''' and send errors go to the server trace, not the conversation trace.
    ''' </summary>
    Public Sub SendMimeMessage(ByVal message As MSG_EMail_Send_MimeMessage)
        Try
            Dim serializedMimeMessage() As Byte = message.SerializedMimeMessage
            Comments = message.Comments
            If serializedMimeMessage IsNot Nothing Then
                'Deserialize answer
                Dim answerMimeMessage As MimeMessage
                Try
                    answerMimeMessage = serializedMimeMessage.ToMimeMessage()
                    Me.SendAnswer(answerMimeMessage, message.ReplyToAll)
                Catch ex As Exception
                    ServerTrace.Error("Deserialization of MimeMessage failed ", ex)
                End Try
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Sub InformAdminAboutError(Info As String)
        Try
            ' Every mail or fax error reaches admins with the same InfoType and an empty head.
            ' Only InfoText differs.
            SendMessagesToAll.Admin_SendAll(New VellaTo.AdministratorMessaging.MSG_Admin_GeneralInfo With {.InfoType = "GeneralMailFaxError", .InfoText = Info, .InfoHead = ""})
        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub

#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'Park
    '------------------------------------------------------------------------------
#Region "Park"

    ''' <summary>
    ''' The ticket is updated to Parked before any in-memory change. A current agent is required:
    ''' without one, the channel lookup fails after suspension began, the catch traces the error,
    ''' and DistributionSuspended stays True.
    ''' </summary>
    Public Sub Park(ParkingMimeMessage As MimeMessage, comments As IEnumerable(Of Struct_Comment))
        Try
            Me.Comments = comments
            TicketAdminTasks.MailFaxTicketService.Update(Me, ParkingMimeMessage, comments, WorkingState.Parked)

            ' Distribution stays suspended until the current agent is the only responsible agent,
            ' its channel is freed, the state is Park and the conversation has left the agent. It
            ' is then run once.
            Me.DistributionSuspended = True
            Me.ParkingAgent = Me.Agent
            Me.ResponsibleAgents.Clear()
            Me.ResponsibleAgents.Add(Me.Agent)
            Dim Channel As Channel = Me.Agent.GetChannelWithInboundConversation(Me)
            If Channel IsNot Nothing Then Channel.SetState(ChannelState.Inactive, ServerTime.Now)
            Me.SetState(ConversationState.Park, ServerTime.Now)
            Me.Agent = Nothing
            Me.DistributionSuspended = False
            InboundConversationDistribution.DistributeConversations()

        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'Draft
    '------------------------------------------------------------------------------
#Region "Draft"

    ''' <summary>
    ''' Stores the draft in the ticket but, unlike Park and Review, leaves the Comments field
    ''' unchanged. PreferredSupervisor is replaced only when that agent is logged in, otherwise the
    ''' earlier value stays. A missing current agent is tolerated here.
    ''' </summary>
    Public Sub Draft(DraftedMimeMessage As MimeMessage, comments As IEnumerable(Of Struct_Comment), PreferredSuperVisor As Struct_Agent)
        Try
            Dim DraftTime As Date = ServerTime.Now

            TicketAdminTasks.MailFaxTicketService.Update(Me, DraftedMimeMessage, comments, WorkingState.Drafted)

            ' This uses the same suspend pattern as Park. Responsible agents are cleared and
            ' rebuilt by UpdateAgentList once the conversation waits for the answering agent's
            ' corrections and has left the supervisor. InSupervisorReview False marks a draft
            ' rather than a review.
            Me.DistributionSuspended = True
            Me.IsSupervised = True
            Me.InSupervisorReview = False
            Me.ResponsibleAgents.Clear()
            If AgentAdminTasks.GetLoggedInAgentIDs.Contains(PreferredSuperVisor.ID) Then
                Me.PreferredSupervisor = AgentAdminTasks.GetLoggedinAgent(PreferredSuperVisor.ID)
            End If

            If Me.Agent IsNot Nothing Then
                Dim Channel As Channel = Me.Agent.GetChannelWithInboundConversation(Me)
                If Channel IsNot Nothing Then
                    Channel.SetState(ChannelState.Inactive, DraftTime)
                End If
            End If
            Me.SetState(ConversationState.WaitingForCorrections, DraftTime)
            Me.Agent = Nothing
            Me.UpdateAgentList()
            Me.DistributionSuspended = False
            InboundConversationDistribution.DistributeConversations()

        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'Review
    '------------------------------------------------------------------------------
#Region "Review"

    ''' <summary>
    ''' Stores the comments and the reviewed message, then hands the conversation to supervisors.
    ''' Clearing IsManuallyCreated means a later SendAnswer resolves the recipient through
    ''' GetAnswerRecipient instead of using the message's own addresses, and the change is
    ''' broadcast. AnsweringAgent is taken before Agent is cleared.
    ''' </summary>
    Public Sub Review(ReviewedMimeMessage As MimeMessage, comments As IEnumerable(Of Struct_Comment))
        Try
            Dim ReviewTime As Date = ServerTime.Now

            Me.Comments = comments
            TicketAdminTasks.MailFaxTicketService.Update(Me, ReviewedMimeMessage, comments, WorkingState.Reviewed)

            Me.DistributionSuspended = True
            Me.IsSupervised = True
            Me.InSupervisorReview = True
            If MyBase.IsManuallyCreated Then
                MyBase.IsManuallyCreated = False
                SendMessagesToAll.SendAll(New MSG_Conversation_Change_ManuallyCreatedState With {
                    .GUID = Me.GUID,
                    .isManuallyCrated = MyBase.IsManuallyCreated
                })

            End If
            Me.AnsweringAgent = Me.Agent
            Me.ResponsibleAgents.Clear()
            If Me.Agent IsNot Nothing Then
                Dim Channel As Channel = Me.Agent.GetChannelWithInboundConversation(Me)
                If Channel IsNot Nothing Then
                    Channel.SetState(ChannelState.Inactive, ReviewTime)
                End If
            End If
            ' Review uses the Drafted state. InSupervisorReview True is what sets it apart
            ' from Draft. The conversation leaves the agent for the supervisors.
            Me.SetState(ConversationState.Drafted, ReviewTime)
            Me.Agent = Nothing
            Me.UpdateAgentList()
            Me.DistributionSuspended = False
            InboundConversationDistribution.DistributeConversations()

        Catch exc As Exception
            Me.Trace.Error(exc)
        End Try
    End Sub
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    '------------------------------------------------------------------------------
#Region "CreateNew"

    ''' <summary>
    ''' Only OutboundEMail and OutboundFax create an instance. Every other type returns Nothing.
    ''' With no instance trace available, errors go to the default trace.
    ''' </summary>
    Public Shared Function CreateNew(conversationType As ConversationType) As EMailBase
        Try
            If conversationType = ConversationType.OutboundEMail Then
                Return New OutboundEMail()
            ElseIf conversationType = ConversationType.OutboundFax Then
                Return New OutboundFax()
            End If
        Catch exc As Exception
            wellevex.Tracing.TraceObjects.DefaultTrace.[Error](exc)
        End Try
        Return Nothing
    End Function
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'GetReceivers
    '------------------------------------------------------------------------------
#Region "GetReceivers"

    ''' <summary>
    ''' Copies the answer client's To, Cc and Bcc into the ByRef arguments and returns True. Without
    ''' a client, or on error, it returns False and leaves the arguments unchanged.
    ''' </summary>
    Public Function GetReceiversAnswerTransferClient(ByRef [to] As InternetAddressList, ByRef cc As InternetAddressList, ByRef bcc As InternetAddressList) As Boolean
        Try
            If AnswerTransferClient IsNot Nothing Then
                [to] = AnswerTransferClient.[To]
                cc = AnswerTransferClient.Cc
                bcc = AnswerTransferClient.Bcc
                Return True
            End If
            Return False
        Catch exc As Exception
            Trace.Error(exc)
        End Try
        Return False
    End Function
#End Region
    '------------------------------------------------------------------------------
    'EMailBase
    'Transfer
    '------------------------------------------------------------------------------
#Region "Transfer"
    ''' <summary>
    ''' The message is stored as Drafted before the base private queueing. There is no catch, so a
    ''' failed ticket update stops the queueing and reaches the caller.
    ''' </summary>
    Public Overloads Sub QueuePrivate(ByVal Target As Struct_Agent, ByVal QueueingMimeMessage As MimeKit.MimeMessage, ByVal comments As IEnumerable(Of Struct_Comment))
        TicketAdminTasks.MailFaxTicketService.Update(Me, QueueingMimeMessage, comments, WorkingState.Drafted)
        MyBase.QueuePrivate(Target)
    End Sub

    ''' <summary>
    ''' Data is optional: Nothing skips the ticket update, but the base transfer still runs. An
    ''' error while deserializing or updating reaches the caller and skips the transfer.
    ''' </summary>
    Public Overloads Sub Transfer(ByVal From As Struct_Agent, ByVal Target As String, ByVal ToSkill As Struct_Skill, ByVal ToLanguage As Struct_Language, ByVal Data() As Byte, comments As IEnumerable(Of Struct_Comment))
        If Data IsNot Nothing Then
            TicketAdminTasks.MailFaxTicketService.Update(Me, Data.ToMimeMessage(), comments, WorkingState.Drafted)
        End If
        MyBase.Transfer(From, Target, ToSkill, ToLanguage)
    End Sub
#End Region


End Class
