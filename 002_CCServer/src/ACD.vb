' Models one ACD queue: it holds the inbound conversations queued on it, the agents logged into
' it, its active holiday calendars and a per-sender memory of recent connected conversations used
' for known-agent routing. A timer block built in InitTimerTriggeredActionBlock calls
' TimerTriggeredAction, which compares business hours, ManualOpen, HolidayClosed and the agent
' count with their last seen values. When any of these has changed, it either moves queued
' conversations back to a waiting state and starts distribution, or passes each one to
' setUndeliverableConversationState. ActiveHolidays is shared by the timer, the open-date queries
' and ReloadHolidays, so every reader and writer locks on it. The constructors call Update, or set
' ID and Name directly, before the timer starts.
Imports DevExpress.XtraScheduler
Imports wellevex
Imports wellevex.CollectionsFX
Imports wellevex.DataFlow
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Public Class ACD
    Inherits GeneralDefinitions.Struct_ACD

#Region "Attributes"
    ''' <summary>
    ''' Created by InitTimerTriggeredActionBlock and disposed in Dispose. While it exists it
    ''' repeatedly invokes TimerTriggeredAction.
    ''' </summary>
    Private _timerActionBlock As ITriggeredActionBlock = Nothing

    ''' <summary>
    ''' Queued conversations keyed by conversation ID. AddQueuedContact and RemoveQueuedContact
    ''' maintain it, and the timer iterates it in parallel, so it must stay a concurrent collection.
    ''' </summary>
    Public ReadOnly Conversations As New Concurrent.ConcurrentDictionary(Of String, InboundConversation)
    ''' <summary>
    ''' Last connected conversation per sender number, used by GetLastAgent. RemoveQueuedContact
    ''' replaces an entry with each newer connected conversation from the same sender, and the
    ''' cleanup methods drop entries older than the per-type search timespan.
    ''' </summary>
    Private ReadOnly LastConversations As New Concurrent.ConcurrentDictionary(Of String, GeneralDefinitions.Struct_Conversation)
    ''' <summary>
    ''' Holiday calendars currently in force, keyed by holiday ID. It is only filled while
    ''' ManualOpen is True. All access goes through SyncLock on this dictionary itself.
    ''' </summary>
    Friend ReadOnly ActiveHolidays As New Dictionary(Of Integer, HolidayCalendar)
    ''' <summary>
    ''' Snapshot of the state seen on the previous timer tick. A difference between a snapshot and
    ''' the live value is what triggers redistribution in TimerTriggeredAction.
    ''' </summary>
    Private LastBusinessHourState As Boolean
    Private LastManualOpen As Boolean
    ''' <summary>
    ''' Starts True while the other snapshots start False or 0. On the first tick an ACD that is not
    ''' holiday-closed therefore counts as changed, and its open or closed state is applied right
    ''' away.
    ''' </summary>
    Private LastHolidyClosed As Boolean = True
    Private LastAgentLoginCount As Integer
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Runs once per timer tick. Each of the four checks updates its own snapshot, so a change is
    ''' acted on only once. Example: agents go from 0 to 2 while business hours, ManualOpen and the
    ''' holiday state are all open. LastAgentLoginCount becomes 2, IsOpen is True, and queued
    ''' conversations are reset to waiting and distributed.
    ''' </summary>
    Private Sub TimerTriggeredAction()
        Try
            Dim SendDistributeConversation As Boolean = False

            If Business_Hours IsNot Nothing Then
                If (LastBusinessHourState <> Business_Hours.HasActiveAppointment) Then
                    SendDistributeConversation = True
                    ACDTrace.Info(TraceHead, "Business Hours Appointment changed to -> ", Business_Hours.HasActiveAppointment)
                    LastBusinessHourState = Business_Hours.HasActiveAppointment
                End If
            Else
                ' Without a business-hours calendar the snapshot is pinned to False, and the ACD
                ' can never be open because IsOpen also needs an active appointment.
                LastBusinessHourState = False
            End If
            If LastManualOpen <> ManualOpen Then
                SendDistributeConversation = True
                ACDTrace.Info(TraceHead, "ManualOpen changed to -> ", ManualOpen)
                LastManualOpen = ManualOpen
            End If
            ' Read once and reused in IsOpen, because HolidayClosed walks the calendars and
            ' rewrites HolidayTag and HolidayName on every read.
            Dim ActualHolidayClosed = HolidayClosed
            If LastHolidyClosed <> ActualHolidayClosed Then
                SendDistributeConversation = True
                ACDTrace.Info(TraceHead, "HolidayClosed changed to -> ", ActualHolidayClosed)
                LastHolidyClosed = ActualHolidayClosed
            End If
            If Agents.Count <> LastAgentLoginCount Then
                SendDistributeConversation = True
                ACDTrace.Info(TraceHead, "AgentsLoggedin count changed to -> ", Agents.Count)
                LastAgentLoginCount = Agents.Count
            End If
            If SendDistributeConversation Then
                ' Uses the non-short-circuit And, so every operand is evaluated. The ACD is open
                ' only with an active business-hours appointment, ManualOpen set, no active
                ' holiday and at least one agent logged in.
                Dim IsOpen As Boolean = (If(Business_Hours IsNot Nothing, Business_Hours.HasActiveAppointment, False) And ManualOpen And Not ActualHolidayClosed And Agents.Count > 0)
                If IsOpen Then
                    ' Conversations parked in a closed, constraint, deadline, originator or
                    ' in-waiting state return to normal waiting. Callbacks go to
                    ' StateInCallbackWaiting instead. Any other state is left untouched. Per-item
                    ' errors are logged so one bad conversation does not stop the rest.
                    System.Threading.Tasks.Parallel.ForEach(Conversations.Values, Sub(inboundconversation)
                                                                                      Try
                                                                                          If (inboundconversation.State = GeneralEnums.ConversationState.CalendarClosed Or
                                                                                              inboundconversation.State = GeneralEnums.ConversationState.HolidayClosed Or
                                                                                              inboundconversation.State = GeneralEnums.ConversationState.StateConstraint Or
                                                                                              inboundconversation.State = GeneralEnums.ConversationState.StateInWaiting Or
                                                                                              inboundconversation.State = GeneralEnums.ConversationState.StateDeadline Or
                                                                                              inboundconversation.State = GeneralEnums.ConversationState.StateOriginator) Then
                                                                                              If inboundconversation.ConversationType = ConversationType.Callback Then
                                                                                                  inboundconversation.SetState(GeneralEnums.ConversationState.StateInCallbackWaiting, ServerTime.Now)
                                                                                              Else
                                                                                                  inboundconversation.SetState(GeneralEnums.ConversationState.Waiting, ServerTime.Now)
                                                                                              End If
                                                                                          End If
                                                                                      Catch ex As Exception
                                                                                          ACDTrace.[Error](ex)
                                                                                      End Try
                                                                                  End Sub)
                    ' Logs how many conversations are now in the Waiting state, just before
                    ' distribution runs.
                    ACDTrace.Verbose("Servertime.Now in Init:", Conversations.Where(Function(C) C.Value.State = GeneralEnums.ConversationState.Waiting).Count())
                    InboundConversationDistribution.DistributeConversations()
                Else
                    ' When closed, every queued conversation, whatever its state, is handed to
                    ' setUndeliverableConversationState with the current server time.
                    System.Threading.Tasks.Parallel.ForEach(Conversations.Values, Sub(inboundconversation)
                                                                                      Try
                                                                                          setUndeliverableConversationState(inboundconversation, ServerTime.Now)
                                                                                      Catch ex As Exception
                                                                                          ACDTrace.[Error](ex)
                                                                                      End Try
                                                                                  End Sub)
                End If
            End If
        Catch ex As Exception
            ACDTrace.[Error](TraceHead, ex)
        End Try
    End Sub

#End Region

#Region "Properties"
    Public ReadOnly Property AgentCount As Integer
        Get
            Return Agents.Count
        End Get
    End Property

    Private _traceHead As String = String.Empty
    ''' <summary>
    ''' Whatever value is assigned, the setter rebuilds the prefix from the current Name and ID.
    ''' Update assigns an empty string only to refresh it after the data changes.
    ''' </summary>
    Private Property TraceHead As String
        Get
            Return _traceHead
        End Get
        Set(value As String)
            _traceHead = wellevex.Tracing.Trace.CreateString("ACD ", Name, ", ", ID & ": ")
        End Set
    End Property

    ''' <summary>
    ''' The base value is stored first so ReloadHolidays sees the new flag. Setting False empties
    ''' ActiveHolidays, and setting True loads them. Distribution then runs immediately rather than
    ''' waiting for the timer.
    ''' </summary>
    Public Overrides Property ManualOpen As Boolean
        Get
            Return MyBase.ManualOpen
        End Get
        Set(value As Boolean)
            MyBase.ManualOpen = value
            ReloadHolidays()
            InboundConversationDistribution.DistributeConversations()
        End Set
    End Property

    ''' <summary>
    ''' Recursively finds the earliest time the ACD is open at or after ReopenDate. Recursion stops
    ''' once the date is more than a year past now or after 1000 nested calls, returning the date
    ''' reached. Example with hours 09:00–17:00: ReopenDate 18:00 has no appointment, so the search
    ''' jumps to the next 09:00. That time has an appointment and no holiday, so 09:00 is returned.
    ''' </summary>
    Default Public ReadOnly Property NextOpenDate(ByVal ReopenDate As DateTime, Optional ByVal InvokeCount As Integer = 0) As DateTime
        Get
            ACDTrace.Info("NextOpenDate:: ", "Test ", Name, " for next open hours from {", ReopenDate, "} [", InvokeCount, "]")
            If ReopenDate > ServerTime.Now.AddYears(1) Or InvokeCount > 1000 Then
                Return ReopenDate
            End If
            ' With no calendar or an empty one there are no opening hours to search, and the
            ' default DateTime is returned.
            If (Business_Hours IsNot Nothing) AndAlso (Business_Hours.AllAppointments.Count <> 0) Then
                Dim apt = Business_Hours.GetAppointment(ReopenDate)
                If (apt Is Nothing) Then
                    ' GetNextBusinessHour moves a past base time up to now. If the result equals
                    ' ReopenDate, the search has not moved forward and ReopenDate is the answer.
                    Dim nextbusinesshour As DateTime = GetNextBusinessHour(ReopenDate)
                    ACDTrace.Info("NextOpenDate:: ", "Next business hours ", nextbusinesshour)
                    If nextbusinesshour = ReopenDate Then
                        ACDTrace.Info("NextOpenDate:: ", "Resulting next open hours is ", ReopenDate)
                        Return ReopenDate
                    End If
                    Return Me.NextOpenDate(nextbusinesshour, InvokeCount + 1)
                Else
                    ' A default value here means no active holiday covers ReopenDate. If the
                    ' holiday ends inside the current appointment, its end is the reopening time.
                    ' Otherwise the search continues from the holiday end.
                    Dim holidayenddate As DateTime = Me.getHolidayEndTime(ReopenDate)
                    If holidayenddate <> Nothing Then
                        ACDTrace.Info("NextOpenDate:: ", "Next holiday open hours ", holidayenddate, " while open hours end at ", apt.[End])
                        If holidayenddate <= apt.[End] Then
                            ACDTrace.Info("NextOpenDate:: ", "Resulting next open hours is ", holidayenddate)
                            Return holidayenddate
                        End If
                        Return Me.NextOpenDate(holidayenddate, InvokeCount + 1)
                    End If
                    ACDTrace.Info("NextOpenDate:: ", "Resulting next open hours is ", ReopenDate)
                    Return ReopenDate
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' A holiday at BaseDate wins over business hours. Without a business-hours calendar, or on an
    ''' exception, the result is False.
    ''' </summary>
    Public Function IsOpenAt(ByVal BaseDate As DateTime) As Boolean
        Try
            If IsHoliday(BaseDate) Then
                Return False
            End If
            If Business_Hours IsNot Nothing Then
                Dim aptHV As Appointment = Business_Hours.GetAppointment(BaseDate)
                If aptHV Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Uses the calendar's parameterless GetAppointment. A missing calendar counts as out of
    ''' business hours.
    ''' </summary>
    Public ReadOnly Property OutofBusinessHours() As Boolean
        Get
            Try
                If (Business_Hours IsNot Nothing) Then
                    If (Business_Hours.GetAppointment IsNot Nothing) Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            Catch ex As Exception
                ACDTrace.Error(TraceHead, ex)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the start of the next business-hours appointment after max(BaseTime, now), or the
    ''' default DateTime when none exists.
    ''' </summary>
    Private Function GetNextBusinessHour(ByVal BaseTime As DateTime) As DateTime
        Try
            If BaseTime < ServerTime.Now Then BaseTime = ServerTime.Now
            Dim nextApt As Appointment = Business_Hours.GetNextAppointment(BaseTime)
            If (nextApt IsNot Nothing) Then
                Return nextApt.Start
            End If
            Return Nothing
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
    End Function

    Public ReadOnly Property HolidayTag As GeneralDefinitions.Struct_BaseHolidayCalendarSettings
        Get
            Return _HolidayTag
        End Get
    End Property
    Private _HolidayTag As GeneralDefinitions.Struct_BaseHolidayCalendarSettings = Nothing

    Public ReadOnly Property HolidayName As String
        Get
            Return _HolidayName
        End Get
    End Property
    Private _HolidayName As String = String.Empty
    ''' <summary>
    ''' Returns True as soon as any active holiday reports IsNowHoliday. As a side effect it stores
    ''' that holiday's per-skill settings for this ACD's skill and the appointment description. When
    ''' a holiday is found without data for this skill, both are reset. When no holiday is active,
    ''' they keep their earlier values.
    ''' </summary>
    Public ReadOnly Property HolidayClosed As Boolean
        Get
            Try
                SyncLock ActiveHolidays
                If ActiveHolidays IsNot Nothing Then
                    For Each HV As HolidayCalendar In ActiveHolidays.Values
                        If HV.IsNowHoliday Then
                            If ((HV IsNot Nothing AndAlso HV.Calendar IsNot Nothing) AndAlso (HV.Calendar.CurrentAppointmentData IsNot Nothing) AndAlso (HV.Calendar.CurrentAppointmentData.Data IsNot Nothing) AndAlso (HV.Calendar.CurrentAppointmentData.Data.ContainsKey(SkillAdminTasks.Skills.Item(ID)))) Then
                                _HolidayTag = HV.Calendar.CurrentAppointmentData.Data(SkillAdminTasks.Skills.Item(ID))
                                _HolidayName = HV.Calendar.GetAppointment.Description
                            Else
                                _HolidayTag = Nothing
                                _HolidayName = String.Empty
                            End If
                            Return True
                        End If
                    Next
                End If
                End SyncLock
                Return False
            Catch ex As Exception
                ACDTrace.Error(TraceHead, ex)
            End Try
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Among active holiday appointments covering BaseTime, EndTime is set from the first one
    ''' found. A later one replaces it only while the current EndTime is both after that
    ''' appointment's start and still in the future. All-day appointments end one day after their
    ''' End value. The default DateTime is returned when nothing covers BaseTime or an error occurs.
    ''' </summary>
    Private Function getHolidayEndTime(ByVal BaseTime As DateTime) As DateTime
        Dim rEndTime As DateTime = Nothing
        Try
            Dim EndTime As DateTime = Nothing
            SyncLock ActiveHolidays
            If ActiveHolidays IsNot Nothing Then
                For Each HV As HolidayCalendar In ActiveHolidays.Values
                    If (HV IsNot Nothing) Then
                        If (HV.Calendar IsNot Nothing) AndAlso (HV.Calendar.Appointments.Count <> 0) AndAlso (HV.Calendar.GetAppointment(BaseTime) IsNot Nothing) Then
                            Dim FoundApt As Appointment = HV.Calendar.GetAppointment(BaseTime)
                            If FoundApt IsNot Nothing Then
                                If (EndTime > FoundApt.Start AndAlso EndTime > ServerTime.Now) Or EndTime = Nothing Then
                                    If FoundApt.AllDay = True Then
                                        EndTime = FoundApt.End.AddDays(1)
                                    Else
                                        EndTime = FoundApt.End
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            End SyncLock
            rEndTime = EndTime
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
        Return rEndTime
    End Function

    ''' <summary>
    ''' True when any active holiday calendar has an appointment at BaseTime. On an exception the
    ''' Boolean default, False, is returned.
    ''' </summary>
    Private Function IsHoliday(ByVal BaseTime As DateTime) As Boolean
        Try
            SyncLock ActiveHolidays
            If ActiveHolidays IsNot Nothing Then
                For Each HV As HolidayCalendar In ActiveHolidays.Values
                    If (HV IsNot Nothing) Then
                        If (HV.Calendar IsNot Nothing) AndAlso (HV.Calendar.Appointments.Count <> 0) AndAlso (HV.Calendar.GetAppointment(BaseTime) IsNot Nothing) Then
                            Return True
                        End If
                    End If
                Next
            End If
            End SyncLock
            Return False
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds ActiveHolidays from the holidays assigned to this ACD's ID. Holidays are loaded
    ''' only while ManualOpen is True, so a manually closed ACD has none. A holiday assigned twice
    ''' is added once.
    ''' </summary>
    Public Sub ReloadHolidays()
        SyncLock ActiveHolidays
        ActiveHolidays.Clear()
        If ManualOpen Then
            For Each HSD As GeneralDefinitions.Struct_SkillHoliday In ACDHolidayAdminTasks.Get_ACDHolidays(ID).Values
                Dim HV As HolidayCalendar = HolidaysAdminTasks.Holidays(HSD.HolidayID)
                If ActiveHolidays.ContainsKey(HV.ID) = False Then
                    ActiveHolidays.Add(HV.ID, HV)
                End If
            Next
        End If
        End SyncLock
        ACDTrace.Info("Re-Loaded ", ActiveHolidays.Count, " active holidays")
    End Sub

    ''' <summary>
    ''' True when the number is the caller ID this ACD presents on its calls (NumberToPresent).
    ''' </summary>
    Public Function IsCallerIDEqual(callerID As String) As Boolean
        ' Both sides are trimmed, so " 123 " matches "123". A blank value on either side never
        ' matches.
        Return Not String.IsNullOrWhiteSpace(NumberToPresent) AndAlso Not String.IsNullOrWhiteSpace(callerID) AndAlso NumberToPresent.Trim() = callerID.Trim()
    End Function

    ''' <summary>
    ''' Returns the connected agent of the sender's last conversation, or its previous agent, or
    ''' Nothing if neither is set or the sender is unknown.
    ''' </summary>
    Public Function GetLastAgent(CallerNumber As String) As GeneralDefinitions.Struct_Agent
        Dim LastAgent As GeneralDefinitions.Struct_Agent = Nothing
        For Each Cv As Conversation In LastConversations.Values
            If Cv.Sender = CallerNumber Then
                If Cv.Agent IsNot Nothing Then
                    ACDTrace.Info(TraceHead, "Found last Call for ", CallerNumber, " connected to ", Cv.Agent.Name)
                    Return Cv.Agent
                ElseIf Cv.PreviousAgent IsNot Nothing Then
                    ACDTrace.Info(TraceHead, "Found last Call for ", CallerNumber, " connected to ", Cv.PreviousAgent.Name)
                    Return Cv.PreviousAgent
                Else
                    ACDTrace.Info(TraceHead, "Found last Call for ", CallerNumber, " connected to -")
                End If
            End If
        Next
        Return LastAgent
    End Function

    ''' <summary>
    ''' Conversations with an empty ID are ignored. A second add with an ID already queued leaves
    ''' the existing entry in place and logs nothing.
    ''' </summary>
    Public Sub AddQueuedContact(inboundConversation As InboundConversation)
        Try
            If Not String.IsNullOrEmpty(inboundConversation.ID) Then
                If Conversations.TryAdd(inboundConversation.ID, inboundConversation) Then
                    ACDTrace.Info(TraceHead, " Added ", inboundConversation, ", #(", Conversations.Count, ")")
                End If
            End If
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Besides dequeuing, it remembers a connected conversation for known-agent routing when any
    ''' channel enables it. The later entry for the same sender replaces the earlier one.
    ''' </summary>
    Public Sub RemoveQueuedContact(inboundConversation As InboundConversation)
        Try
            If Not String.IsNullOrEmpty(inboundConversation.ID) Then
                Dim Result As InboundConversation = Nothing
                If Conversations.TryRemove(inboundConversation.ID, Result) Then
                    ACDTrace.Info(TraceHead, " Removed ", inboundConversation, ", #(", Conversations.Count, ")")
                End If
            End If
            If inboundConversation.WasConnected Then
                If Call_UseKnownAgent Or EMail_UseKnownAgent Or Fax_UseKnownAgent Or WebChat_UseKnownAgent Then
                    If LastConversations IsNot Nothing Then
                        If (inboundConversation.Sender <> String.Empty) Then
                            LastConversations.AddOrUpdate(inboundConversation.Sender, inboundConversation, Function(k, v) inboundConversation)
                        End If
                    End If
                End If
            End If
            If inboundConversation IsNot Nothing Then
                If inboundConversation.KnownAgent IsNot Nothing Then
                    ' Writes the skill knowledge level and language qualification stored on the
                    ' conversation back onto the known agent's effective skills.
                    inboundConversation.KnownAgent.EffectiveSkills(inboundConversation.Skill.ID).Qualification.KnowledgeLevel(inboundConversation.SkillQualificationType) = inboundConversation.KnownAgentEffectiveSkill
                    inboundConversation.KnownAgent.EffectiveLanguages(inboundConversation.Language.ID).Qualification = inboundConversation.KnownAgentEffectiveLanguage
                End If
            End If
            ' Pruning of old known-agent entries runs on a background task, so removal does not
            ' wait for it.
            Task.Factory.StartNew(Sub()
                                      Try
                                          Me.RemoveOldKnownAgentCalls()
                                      Catch ex As Exception
                                          ACDTrace.Error(TraceHead, ex)
                                      End Try
                                  End Sub)
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fax, e-mail and other call types compare elapsed seconds with their timespans. WebChat
    ''' compares a TimeSpan directly. Example: with a call timespan of 600, a call started 700
    ''' seconds ago is removed.
    ''' </summary>
    Private Sub RemoveOldKnownAgentCalls()
        Try
            Dim removelist As New List(Of GeneralDefinitions.Struct_Conversation)
            For Each LastCall As GeneralDefinitions.Struct_Conversation In LastConversations.Values
                Select Case LastCall.ConversationType
                    Case ConversationType.InboundFax
                        If (ServerTime.Now - LastCall.StartTime).TotalSeconds >= Fax_KnownAgentSearchTimespan Then
                            removelist.Add(LastCall)
                        End If
                    Case ConversationType.InboundEMail
                        If (ServerTime.Now - LastCall.StartTime).TotalSeconds >= EMail_KnownAgentSearchTimespan Then
                            removelist.Add(LastCall)
                        End If
                    Case ConversationType.WebChat
                        If (ServerTime.Now - LastCall.StartTime) >= WebChat_KnownAgentSearchTimespan Then
                            removelist.Add(LastCall)
                        End If
                    Case Else
                        If (ServerTime.Now - LastCall.StartTime).TotalSeconds >= Call_KnownAgentSearchTimespan Then
                            removelist.Add(LastCall)
                        End If
                End Select
            Next
            For Each element As GeneralDefinitions.Struct_Conversation In removelist
                ' Removing through ICollection(Of KeyValuePair) deletes the entry only if it still
                ' holds this exact conversation. An entry replaced meanwhile by a newer
                ' conversation from the same sender survives.
                If DirectCast(LastConversations, ICollection(Of KeyValuePair(Of String, GeneralDefinitions.Struct_Conversation))).Remove(New KeyValuePair(Of String, GeneralDefinitions.Struct_Conversation)(element.Sender, element)) Then
                    ACDTrace.Info(TraceHead, " Removed Conversation ", element.Sender, " from list of KnownAgentCalls")
                End If
            Next
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sums wait time plus alerting time over all queued conversations. UpdateTimes sends this
    ''' total in the wait-time message.
    ''' </summary>
    Public Function TotalWaitTime() As TimeSpan
        Dim tWaitTime As TimeSpan = Nothing
        Try
            For Each QE As InboundConversation In Conversations.Values
                If QE IsNot Nothing Then
                    tWaitTime += QE.TotalWaitTime + QE.TotalAlertingTime
                End If
            Next
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
        Return tWaitTime
    End Function

    ''' <summary>
    ''' Sums active time over queued conversations. On an exception the Function returns its
    ''' default, a zero TimeSpan.
    ''' </summary>
    Public Function TotalTalkTime() As TimeSpan
        Try
            Dim tTalkTime As TimeSpan = Nothing
            For Each QE As InboundConversation In Conversations.Values
                If QE IsNot Nothing Then
                    tTalkTime += QE.TotalActiveTime
                End If
            Next
            Return tTalkTime
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
    End Function

    ''' <summary>
    ''' Each message has its own Try, so a failure building or sending one still lets the other be
    ''' sent.
    ''' </summary>
    Public Sub UpdateTimes()
        Try
            Try
                Dim MSG_AVGTalkTime As New CallMessaging.MSG_InboundCall_AVGTalkTime
                MSG_AVGTalkTime.TalkTime = TotalTalkTime()
                InboundContact_SendMessageALL(MSG_AVGTalkTime)
                ACDTrace.Verbose(TraceHead, "RESPONSE: AVGTalkTimeAll: ", MSG_AVGTalkTime.TalkTime)
            Catch ex As Exception
                ACDTrace.Error(TraceHead, ex)
            End Try
            Try
                Dim MSG_AVGWaitTime As New CallMessaging.MSG_InboundCall_AVGWaitTime
                MSG_AVGWaitTime.WaitTime = TotalWaitTime()
                InboundContact_SendMessageALL(MSG_AVGWaitTime)
                ACDTrace.Verbose(TraceHead, "RESPONSE: AVGWaitTimeAll: ", MSG_AVGWaitTime.WaitTime)
            Catch ex As Exception
                ACDTrace.Error(TraceHead, ex)
            End Try
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the classifiers stored under the True key are considered, filtered to this ACD's skill
    ''' ID. A repeated classifier ID makes Add throw. That exception is logged, and the entries
    ''' loaded before it remain.
    ''' </summary>
    Public Sub LoadCallClassifications()
        Try
            ACDTrace.Info("Load CallClassification")
            If Call_Classifications Is Nothing Then
                Call_Classifications = New Dictionary(Of Integer, GeneralDefinitions.Struct_Classifier)
            End If
            Call_Classifications.Clear()
            If (CallClassificationAdminTasks.Classifiers IsNot Nothing) AndAlso (CallClassificationAdminTasks.Classifiers.ContainsKey(True)) Then
                For Each CC As ContactClassifier In CallClassificationAdminTasks.Classifiers(True).Values
                    If CC.SkillID = ID Then
                        Call_Classifications.Add(CC.ID, CC.Classification)
                    End If
                Next
            End If
            ACDTrace.Info(Call_Classifications.Count, " classifiers loaded")
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The getter recomputes the value from the current business-hours appointment on every read
    ''' and writes it into the base property, so a value set through the setter lasts only until the
    ''' next read.
    ''' </summary>
    Public Overrides Property CalendarOpen As Boolean
        Get
            If (Business_Hours IsNot Nothing) AndAlso (Business_Hours.GetAppointment IsNot Nothing) Then
                MyBase.CalendarOpen = True
            Else
                MyBase.CalendarOpen = False
            End If
            Return MyBase.CalendarOpen
        End Get
        Set(value As Boolean)
            MyBase.CalendarOpen = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike IsOpen in TimerTriggeredAction, this does not require any logged-in agent.
    ''' </summary>
    Public ReadOnly Property CurrentOpenState As Boolean
        Get
            Return CalendarOpen AndAlso ManualOpen AndAlso Not HolidayClosed
        End Get
    End Property

    ''' <summary>
    ''' Waiting and connected counts split the conversations of one type by ConversationInWaiting,
    ''' so together they add up to all queued conversations of that type.
    ''' </summary>
    Public Function NumberOfWaitingContacts(ByVal conversationType As ConversationType) As Integer
        Dim count As Integer = 0
        Try
            For Each inboundConversation As InboundConversation In Conversations.Values.Where(Function(C) C.ConversationType = conversationType)
                If inboundConversation IsNot Nothing Then
                    If InboundConversationDistribution.ConversationInWaiting(inboundConversation) Then
                        count += 1
                    End If
                End If
            Next
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
        Return count
    End Function

    Public Function NumberOfConnectedContacts(ByVal conversationType As ConversationType) As Integer
        Dim count As Integer = 0
        Try
            For Each inboundConversation As InboundConversation In Conversations.Values.Where(Function(T) T.ConversationType = conversationType)
                If inboundConversation IsNot Nothing Then
                    If Not InboundConversationDistribution.ConversationInWaiting(inboundConversation) Then
                        count += 1
                    End If
                End If
            Next
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
        Return count
    End Function

#End Region

#Region "Subs"

    ''' <summary>
    ''' Agents logged into this ACD, keyed by agent ID. Its Count feeds the timer's change detection
    ''' and the open check.
    ''' </summary>
    Public ReadOnly Agents As New Concurrent.ConcurrentDictionary(Of Long, Agent)
    ''' <summary>
    ''' An agent whose ID is already present is not replaced.
    ''' </summary>
    Public Sub AddAgent(Agent As Agent)
        If Not Agents.ContainsKey(Agent.ID) Then
            Agents.TryAdd(Agent.ID, Agent)
        End If
    End Sub
    Public Sub RemoveAgent(Agent As Agent)
        Dim tAgent As Agent = Nothing
        Agents.TryRemove(Agent.ID, tAgent)
    End Sub

    ''' <summary>
    ''' Returns the data of the current constraint-hours appointment, or Nothing when there is none.
    ''' </summary>
    Public ReadOnly Property Constraint As GeneralDefinitions.Struct_SkillConstraints
        Get
            If (Constraint_Hours IsNot Nothing) AndAlso (Constraint_Hours.CurrentAppointmentData IsNot Nothing) Then
                Return Constraint_Hours.CurrentAppointmentData
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same age rules as RemoveOldKnownAgentCalls, but outbound e-mail also uses the e-mail
    ''' timespan. Entries are removed by sender key without checking that they still hold the same
    ''' conversation.
    ''' </summary>
    Private Sub CheckLastCalls()
        Try
            Dim removelist As New List(Of GeneralDefinitions.Struct_Conversation)
            For Each LastCall As GeneralDefinitions.Struct_Conversation In LastConversations.Values
                Select Case LastCall.ConversationType
                    Case ConversationType.InboundFax
                        If LastCall.StartTime < ServerTime.Now.AddSeconds(-Fax_KnownAgentSearchTimespan) Then
                            removelist.Add(LastCall)
                        End If
                    Case ConversationType.InboundEMail, ConversationType.OutboundEMail
                        If LastCall.StartTime < ServerTime.Now.AddSeconds(-EMail_KnownAgentSearchTimespan) Then
                            removelist.Add(LastCall)
                        End If
                    Case ConversationType.WebChat
                        If LastCall.StartTime < ServerTime.Now.Add(-WebChat_KnownAgentSearchTimespan) Then
                            removelist.Add(LastCall)
                        End If
                    Case Else
                        If LastCall.StartTime < ServerTime.Now.AddSeconds(-Call_KnownAgentSearchTimespan) Then
                            removelist.Add(LastCall)
                        End If
                End Select
            Next
            For Each element As GeneralDefinitions.Struct_Conversation In removelist
                LastConversations.TryRemove(element.Sender, Nothing)
            Next
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creation errors are logged, and the ACD then has no timer, so no tick-driven state changes
    ''' happen.
    ''' </summary>
    Private Sub InitTimerTriggeredActionBlock()
        Try
            _timerActionBlock = New TimerTriggeredActionBlock(1000, False, _
                                                              Function() GlobalElements.ServerStopped, ACDTrace, True, True) With _
            {
                .Action = New Action(Sub() TimerTriggeredAction())
            }
        Catch ex As Exception
            ACDTrace.Error(TraceHead, ex)
        End Try
    End Sub

#Region "New"

    ''' <summary>
    ''' The timer starts only when the server is not stopped. Holidays are not loaded here, so
    ''' ActiveHolidays stays empty until ReloadHolidays or Update runs.
    ''' </summary>
    Public Sub New(id As Integer, name As String)
        Me.ID = id
        Me.Name = name
        Me.Holidays = New Dictionary(Of Integer, GeneralDefinitions.Struct_SkillHoliday)
        Me.Call_Classifications = New Dictionary(Of Integer, GeneralDefinitions.Struct_Classifier)
        If Not ServerStopped Then InitTimerTriggeredActionBlock()
    End Sub

    ''' <summary>
    ''' Update copies the data, rebuilds the trace prefix and loads holidays before the timer
    ''' starts, so the first tick sees them.
    ''' </summary>
    Sub New(acd As GeneralDefinitions.Struct_ACD)
        Me.Holidays = New Dictionary(Of Integer, GeneralDefinitions.Struct_SkillHoliday)
        Me.Call_Classifications = New Dictionary(Of Integer, GeneralDefinitions.Struct_Classifier)
        Me.Update(acd)
        Me.InitTimerTriggeredActionBlock()
    End Sub

    Public Overloads Sub Update(NewData As GeneralDefinitions.Struct_ACD)
        Try
            MyBase.Update(NewData)
            ' Assigning any value makes the setter rebuild the prefix from the new Name and ID.
            TraceHead = ""
            ReloadHolidays()
            GlobalElements.ACDTrace.Info(TraceHead, "Found ", ActiveHolidays.Count, " active holidays")
        Catch ex As Exception
            GlobalElements.ACDTrace.Error(TraceHead, ex)
        End Try
    End Sub

#End Region

#End Region

#Region "Dispose"

    Private _disposed As Boolean = False

    ''' <summary>
    ''' The timer block is disposed only once and only when called with disposing True. Errors in
    ''' this cleanup are swallowed, and the base Dispose always runs in the Finally.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            Try
                If Not _disposed Then
                    If disposing Then
                        If _timerActionBlock Is Nothing = False Then
                            DirectCast(_timerActionBlock, IDisposable).Dispose()
                            _timerActionBlock = Nothing
                        End If
                    End If

                    _disposed = True
                End If
            Catch ex As Exception
            End Try
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
