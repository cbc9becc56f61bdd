' Runs one outbound dialing campaign on the server. A one-shot one-second timer drives the
' campaign: each tick checks whether it is open (calendar, holidays, manual switch) and, on each
' open/close transition, resets or flushes the contact manager's cache. While open it creates
' predictive/broadcast or preview dialer sessions, one per contact taken from the cache. A
' predictive call count is estimated from call-timing distributions and then capped by the
' per-campaign rate, the shared global rate and an agent percentage. The abandon-rate counters fed
' by CountCall drive UpdateDialerControls, which tunes ProbabilityBound and EVAgentsMultiplier;
' those two values steer the next estimate.
Imports System.Timers
Imports wellevex.EMail.Messages
Imports VellaTo
Imports VellaTo.CampaignMessaging
Imports System.Collections.Concurrent

''' <summary>
''' Holds the dialer state for a single campaign; configuration fields such as ID, ConversationType,
''' MaxLinesAllowed and ManualOpen come from the inherited campaign structure and are refreshed
''' through Update.
''' </summary>
Public Class Campaign
    Inherits GeneralDefinitions.Struct_Campaign
    ''' <summary>
    ''' Trace output is prefixed through Trace.Head, which Update rewrites with the campaign name
    ''' and server state so log lines can be told apart between campaigns.
    ''' </summary>
    Private Trace As New wellevex.Tracing.Trace(New wellevex.Tracing.TraceFacility("SRV-Campaign:"), wellevex.Tracing.TraceSwitches.CampaignTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
    Private ContactSelectTime As Double
    Private FillQueueLock As Object = New Object
    ''' <summary>
    ''' Predictive and broadcast sessions keyed by the session GUID string; Halt and CheckSessions
    ''' remove entries by MyGUID, and the broadcast branch sizes new calls from this count.
    ''' </summary>
    Public PowerDialerSessions As New ConcurrentDictionary(Of String, PowerDialerSession)
    Public PreviewDialerSessions As New ConcurrentDictionary(Of String, PreviewDialerSession)
    ''' <summary>
    ''' Interval of 1000 ms, but AutoReset is set to False at start and the Elapsed handler restarts
    ''' it in its Finally block, so ticks never overlap and each tick begins about one second after
    ''' the previous one finished.
    ''' </summary>
    Private WithEvents TriggerTimer As New System.Timers.Timer(1000)
    ''' <summary>
    ''' Declared WithEvents so events raised by the contact manager can be handled here; for Nipo
    ''' campaigns it is injected through SetNipoContactManager, for ODBC campaigns it is created
    ''' lazily on the first open tick.
    ''' </summary>
    Private WithEvents _contactManager As ContactManagerBase
    Private _nipoChannelHandler As NipoChannelHandler

    ' Holidays:
    Private ActiveHolidays As New Dictionary(Of Integer, HolidayCalendar)
    ''' <summary>
    ''' Set to the current server time each time the campaign goes from closed to open.
    ''' </summary>
    Public Property ReOpenTime As DateTime = wellevex.ServerTime.Now

    ''' <summary>
    ''' Gives the number of contacts to cache. When the base value is a percentage it is scaled by
    ''' the current agent count, e.g. a base value of 150 with 4 agents gives CInt(150 * 4 / 100) =
    ''' 6; with no agents the result is 0.
    ''' </summary>
    Public Function CacheSize() As Integer
        If CacheSizeIsAbsoluteValue Then
            Return CInt(MyBase.CacheSize)
        Else
            ' CacheSize in percent
            Return CInt(MyBase.CacheSize * AgentCount / 100F)
        End If
    End Function

    Private TriggerTime As DateTime
    Private LastForcedFillTime As DateTime = wellevex.ServerTime.Now
    Private OldOpenState As Boolean = False

    ''' <summary>
    ''' Date.MinValue marks "no tick yet"; the first tick replaces it so the first rate calculation
    ''' sees about one timer interval instead of a huge span.
    ''' </summary>
    Private LastTriggerTime As DateTime = Date.MinValue

    ''' <summary>
    ''' Time of the last dead-session sweep; the tick handler pushes it one hour ahead while a sweep
    ''' runs and CheckSessions sets it back to now when done, so sweeps never overlap and run at
    ''' least ten seconds apart.
    ''' </summary>
    Private SessionCheckTime As DateTime = wellevex.ServerTime.Now

    ''' <summary>
    ''' Setting a different value broadcasts the new state to admin clients and reloads holidays,
    ''' because ReloadHolidays only loads holidays while ManualOpen is true.
    ''' </summary>
    Public Overrides Property ManualOpen As Boolean
        Get
            Return MyBase.ManualOpen
        End Get
        Set(value As Boolean)
            Try
                ' Assigning the same value again does nothing, so no message is sent and the cache
                ' is left alone.
                If MyBase.ManualOpen <> value Then
                    MyBase.ManualOpen = value
                    Trace.Info("ManualOpen set to -> ", value)
                    SendMessagesToAll.Admin_SendAll(New MSG_Campaign_ManualOpenState With {
                        .CampaignID = Me.ID,
                        .State = Me.ManualOpen
                    })
                    ReloadHolidays()
                    If _contactManager IsNot Nothing Then
                        ' Important, this will make NIPO-Interface  perform a reload of the entrie cache from the NIPO contacts table
                        _contactManager.ResetCacheFillTime()
                        ' Open is evaluated after the new ManualOpen value is stored, so switching
                        ' the campaign off empties the cache right away instead of waiting for the
                        ' next timer tick.
                        If Not Open Then
                            _contactManager.FlushCache()
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Errors are only traced; the base value may already have changed by then.
                Trace.Error(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Exposes the appointment data of the current constraint-hours appointment as skill
    ''' constraints, or Nothing when there are no constraint hours or no current appointment.
    ''' </summary>
    Public ReadOnly Property Constraint As GeneralDefinitions.Struct_SkillConstraints
        Get
            If (Not Constraint_Hours Is Nothing) AndAlso (Not Constraint_Hours.CurrentAppointmentData Is Nothing) Then
                Return CType(Constraint_Hours.CurrentAppointmentData, GeneralDefinitions.Struct_SkillConstraints)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' True means closed. Truth table: an active holiday with DialOnHoliday returns False (open),
    ''' an active holiday without it returns True (closed); with no active holiday the result is the
    ''' value of DialOnHoliday, so such a campaign only dials on holidays.
    ''' </summary>
    Public ReadOnly Property HolidayClosed As Boolean
        Get
            ' The lock guards against ReloadHolidays clearing and refilling the dictionary on
            ' another thread during the scan.
            SyncLock ActiveHolidays
            For Each Holiday As HolidayCalendar In ActiveHolidays.Values
                If Holiday.Calendar.HasActiveAppointment Then
                    If DialOnHoliday Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            Next
            End SyncLock
            ' true means closed
            If DialOnHoliday Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    ''' <summary>
    ''' For non-dummy campaigns the holiday dictionary must exist before Update copies data in, and
    ''' the one-shot timer is started at the end so the first tick runs about one second after
    ''' construction.
    ''' </summary>
    Public Sub New(campaign As GeneralDefinitions.Struct_Campaign)
        Try
            If Not IsDummy Then
                Holidays = New Dictionary(Of Integer, GeneralDefinitions.Struct_SkillHoliday)
                Update(campaign)
                ' trigger timer
                TriggerTimer.AutoReset = False
                TriggerTimer.Start()
            End If
        Catch ex As Exception
            ' Construction errors are traced only; the object is still returned, possibly without
            ' a running timer.
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only takes effect for campaigns whose contact data source is Nipo; for any other source type
    ''' the argument is ignored and the existing manager stays.
    ''' </summary>
    Public Sub SetNipoContactManager(contactManager As ContactManagerBase)

        If Me.ContactDatasourceType = GeneralEnums.ContactDatasourceType.Nipo Then
            _contactManager = contactManager
        End If

    End Sub

    Public ReadOnly Property ContactManager As ContactManagerBase
        Get
            Return _contactManager
        End Get
    End Property


    ''' <summary>
    ''' The handler is handed to every new power and preview session created afterwards; sessions
    ''' created earlier keep what they were given.
    ''' </summary>
    Public Sub SetNipoChannelHandler(handler As NipoChannelHandler)
        _nipoChannelHandler = handler
    End Sub

    Public ReadOnly Property NipoChannelHandler As NipoChannelHandler
        Get
            Return _nipoChannelHandler
        End Get
    End Property

    ''' <summary>
    ''' Restarts the timer loop after a Halt; like the constructor it does nothing for dummy
    ''' campaigns.
    ''' </summary>
    Public Sub Start()
        If Not IsDummy Then
            ReloadHolidays()
            Trace.Info("Found ", ActiveHolidays.Count, " active holidays")
            TriggerTimer.AutoReset = False
            TriggerTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Stops the tick loop first so no new sessions are created while existing ones are torn down,
    ''' then closes the contact manager.
    ''' </summary>
    Public Sub Halt()
        If TriggerTimer IsNot Nothing Then
            TriggerTimer.Stop()
        End If

        _contactManager?.Close()

        Try
            ' The sweep repeats until the dictionary is empty; an exception from one session
            ' aborts the current pass silently and the next pass starts over with the remaining
            ' sessions.
            Do
                Try
                    For Each powerSession As PowerDialerSession In PowerDialerSessions.Values
                        powerSession.Terminate()
                        PowerDialerSessions.TryRemove(powerSession.MyGUID, Nothing)
                    Next
                Catch exInner As Exception
                End Try
            Loop While PowerDialerSessions.Count <> 0
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    <Obsolete>
    Private Function CampaignConfigurationOK() As Boolean
        Return Not Language Is Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the active holiday set from the campaign's holiday assignments. It stays empty
    ''' while ManualOpen is false, so HolidayClosed then only depends on DialOnHoliday.
    ''' </summary>
    Public Sub ReloadHolidays()
        SyncLock ActiveHolidays
        ActiveHolidays.Clear()
        If ManualOpen Then
            For Each Holiday As GeneralDefinitions.Struct_SkillHoliday In CampaignHolidayAdminTasks.Get_CampaignHolidays(ID).Values
                Dim href As HolidayCalendar = HolidaysAdminTasks.Holidays(Holiday.HolidayID)
                ' A holiday assigned twice is added only once, keyed by the calendar's ID.
                If Not ActiveHolidays.ContainsKey(href.ID) Then
                    ActiveHolidays.Add(href.ID, href)
                End If
            Next
        End If
        End SyncLock
        Trace.Info("Re-Loaded ", ActiveHolidays.Count, " active holidays")
    End Sub

    ''' <summary>
    ''' Copies new configuration into the base structure, then reloads holidays and refreshes the
    ''' trace prefix, since the name or holiday assignments may have changed.
    ''' </summary>
    Public Sub Update(ByVal NewData As GeneralDefinitions.Struct_Campaign)
        Try
            MyBase.Update(NewData)
            ReloadHolidays()
            Trace.Head = Name & ": " & ServerDataAdminTasks.ServerStateTraceHead()
            Trace.Info("Found ", ActiveHolidays.Count, " active holidays")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Main control loop, called once per second. It runs the session sweep, then either drives
    ''' dialing while the campaign is open and has agents, or handles the open-to-closed transition
    ''' once.
    ''' </summary>
    Public Sub TriggerTimer_Elapsed() Handles TriggerTimer.Elapsed
        Try
            TriggerTime = wellevex.ServerTime.Now

            ' Setting the check time one hour ahead before starting the task keeps later ticks
            ' from launching a second sweep until CheckSessions resets it in its Finally block.
            If (wellevex.ServerTime.Now - SessionCheckTime).TotalSeconds > 10 Then
                SessionCheckTime = wellevex.ServerTime.Now.AddHours(1)
                System.Threading.Tasks.Task.Factory.StartNew(Sub()
                                                                 Try
                                                                     CheckSessions()
                                                                 Catch ex As Exception
                                                                     Trace.Error(ex)
                                                                 End Try
                                                             End Sub)
            End If

            ' On the very first tick this makes secondsSinceLastTrigger about equal to the timer
            ' interval, e.g. 1 second, instead of the time since Date.MinValue.
            If LastTriggerTime = Date.MinValue Then
                LastTriggerTime = wellevex.ServerTime.Now.AddMilliseconds(-TriggerTimer.Interval)
            End If

            ' If the campaign is open, but has no agents, pause cache filling and processing
            If Open And (_agents.Count > 0 Or ConversationType = VellaTo.ConversationType.PredictiveBroadcast) Then
                ' Campaign open
                If (ConversationType = VellaTo.ConversationType.PredictiveDialer _
                    OrElse ConversationType = VellaTo.ConversationType.PredictiveBroadcast) _
                    AndAlso Not (PowerDialerGeneral.DialerLines Is Nothing OrElse PowerDialerGeneral.DialerLines.Count() <= 0) _
                    OrElse ConversationType = VellaTo.ConversationType.PreviewDialer Then

                    ' We need to create the ODBC contact manager on the fly, so that live updates are possible
                    If _contactManager Is Nothing AndAlso ContactDatasourceType = GeneralEnums.ContactDatasourceType.Odbc Then
                        ' Created only for ODBC campaigns and only once; it then survives later
                        ' close/open cycles because closing only flushes it.
                        _contactManager = New ODBCContactManager(ID)
                    End If
                    ' OldOpenState turns this block into a one-time action on the closed-to-open
                    ' transition; later ticks skip straight to TriggerSession.
                    If Not OldOpenState Then
                        GeneralFunctions.tryBookBroadcastChannelLicenses()
                        ' Campaign opened just now
                        If _contactManager IsNot Nothing Then
                            ' Important, this will make NIPO-Interface  perform a reload of the entrie cache from the NIPO contacts table
                            _contactManager.ResetCacheFillTime()
                            ' Reached contacts are reset before ForceCacheFill so the refill can
                            ' add fresh reach records.
                            _contactManager.ResetReachedContacts()
                            ' add new reach-records after reseting reached records
                            _contactManager.ForceCacheFill()
                        End If

                        ReOpenTime = wellevex.ServerTime.Now

                        ' Picks the power dialer extension from the agent whose name equals either
                        ' the Windows account the server runs under or the configured power dialer
                        ' user; if several agents match, the last one in the enumeration wins, and
                        ' if none match the previous extension is kept.
                        If ServerDataAdminTasks.MCCServerData.PowerDialerConnectAsWindowsUser Then
                            Dim LoggedInUserName As String = Environment.UserName

                            For Each ag As GeneralDefinitions.Struct_Agent In AgentAdminTasks.GetAgentDict().Values
                                If ag.Name = LoggedInUserName Then
                                    PowerDialerExtension = ag.Extension
                                End If
                            Next
                        Else
                            For Each ag As GeneralDefinitions.Struct_Agent In AgentAdminTasks.GetAgentDict().Values
                                If ag.Name = ServerDataAdminTasks.MCCServerData.PowerDialerUser Then
                                    PowerDialerExtension = ag.Extension
                                End If
                            Next
                        End If

                        Trace.Info("opened")

                        ' Each opening starts the predictive controller from neutral: multiplier 1
                        ' and both barriers at 2.
                        EVAgentsMultiplier = 1.0
                        EVAgentsMultBarrier1 = 2.0
                        EVAgentsMultBarrier2 = 2.0

                        Try
                            For Each ag As Agent In _agents.Values
                                If ag IsNot Nothing Then
                                    ' Date.MaxValue marks every agent as not waiting for a
                                    ' predictive call yet.
                                    ag.HasNoPredictiveDialerCallSince = Date.MaxValue
                                End If
                            Next
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try

                        SendCachedContacts()
                    End If

                    ' OldOpenState is set after TriggerSession, so an exception in the opening
                    ' block leaves it False and the opening steps are repeated on the next tick.
                    TriggerSession()
                    OldOpenState = True
                Else
                    ' Dialer not ready: each tick advances one setup step, logging the dialer on,
                    ' then creating the line pool, then booking lines, until the open branch's
                    ' line check passes.
                    If ConversationType = VellaTo.ConversationType.PredictiveDialer OrElse ConversationType = VellaTo.ConversationType.PredictiveBroadcast Then

                        If Not PowerDialerGeneral.PowerDialerPhoneLoggedOn Then
                            Trace.Info("Dialer not logged on")
                            PowerDialerGeneral.LogonPowerDialer(Nothing)
                        Else
                            If PowerDialerGeneral.DialerLines Is Nothing Then
                                Trace.Info("Dialer logged on, not Line Pool created")
                                PowerDialerGeneral.DialerLines = New PowerDialerLines()
                            ElseIf PowerDialerGeneral.DialerLines.Count() = 0 Then
                                Trace.Info("Dialer logged on, no lines booked")
                                PowerDialerGeneral.DialerLines.BookLines()
                            End If
                        End If
                    End If
                End If
            Else
                ' Campaign closed
                If OldOpenState = True Then
                    Trace.Info(Name, " closed")
                    ResetCallGenerationRate()
                    TraceEventCount()
                    ' Stored as rate times 10000, e.g. a rate of 0.0312 becomes 312, and divided
                    ' back by 10000 in the trace.
                    AbandonRateForAdminConsole = CType(CallCounter10000.AbandonRate() * 10000, Integer)
                    Trace.Info(Name, " -dlr- abandon rate admin:  ", (AbandonRateForAdminConsole / 10000))

                    Trace.Info(Name, " -dlr- abandon rate 20000:  ", CallCounter20000.AbandonRate(), " # " & CallCounter20000.Abandoned & " / " & CallCounter20000.AllCalls)
                    GeneralFunctions.tryBookBroadcastChannelLicenses()
                    SendCachedContacts()
                    'Campaign closed: empty cache
                    If _contactManager IsNot Nothing Then
                        _contactManager.ResetCacheFillTime()
                        _contactManager.FlushCache()
                    End If
                    OldOpenState = False
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            Try
                ' The timer is restarted in Finally so any exception above still leaves the loop
                ' running, unless the server is stopping or the campaign is a dummy.
                If Not GlobalElements.ServerStopped Then
                    If Not TriggerTimer Is Nothing Then
                        If Not IsDummy Then
                            TriggerTimer.Start()
                            ' Set after the restart, so the next tick's secondsSinceLastTrigger
                            ' covers this tick's processing time plus the one-second interval.
                            LastTriggerTime = wellevex.ServerTime.Now
                        End If
                    End If
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try

        End Try
    End Sub


    ''' <summary>
    ''' Clearing this campaign's rate and recomputing the total frees its share of the global call
    ''' generation rate for other campaigns.
    ''' </summary>
    Private Sub ResetCallGenerationRate()
        Try
            Me.CallGenerationRate = 0
            CampaignAdminTasks.UpdateCallGenerationRateAllCampaigns()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared writer for the ByRef call count; it logs only when the value actually changes, so
    ''' limit steps that do not cut anything stay silent.
    ''' </summary>
    Private Sub UpdateNumberOfNewCallsToCreate(ByRef numberOfNewCallsToCreate As Integer, value As Integer)
        Try
            If Not value = numberOfNewCallsToCreate Then
                Trace.Info("-dlr- NumberOfCallsToCreate changed from ", numberOfNewCallsToCreate, " to ", value)
                numberOfNewCallsToCreate = value
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Caps new calls at the campaign's own rate times elapsed seconds, truncated. Example:
    ''' MaxCallGenerationRate 2 and 1.5 seconds allow 3 calls, so a request for 5 drops to 3. A rate
    ''' of 0 or less, or no elapsed time, leaves the count unchanged.
    ''' </summary>
    Friend Sub ApplyMaxCallGenerationRate(ByRef numberOfNewCallsToCreate As Integer, secondsSinceLastTrigger As Double)
        Try
            If Me.MaxCallGenerationRate > 0 AndAlso secondsSinceLastTrigger > 0 Then
                Dim maxAllowedCalls As Integer = CInt(Math.Truncate(Me.MaxCallGenerationRate * secondsSinceLastTrigger))

                Trace.Info("-dlr- MaxCallGenerationRate ", Me.MaxCallGenerationRate,
                           " allows ", maxAllowedCalls, " calls within ", secondsSinceLastTrigger, " seconds")

                If numberOfNewCallsToCreate > maxAllowedCalls Then
                    UpdateNumberOfNewCallsToCreate(numberOfNewCallsToCreate, maxAllowedCalls)
                End If

            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all campaigns so that reading the total rate, computing this campaign's share and
    ''' publishing the new total happen as one step.
    ''' </summary>
    Private Shared ApplyGlobalMaxCallGenerationRateLock As New Object

    ''' <summary>
    ''' Splits the server-wide calls-per-second limit between campaigns. Example: limit 10, total of
    ''' all campaigns 7 with 3 from this one; others use 4, so 6 calls/s remain and over 1 second up
    ''' to 6 calls are allowed, cutting a request for 8 down to 6. This campaign's rate then becomes
    ''' 6/1 = 6.
    ''' </summary>
    Friend Sub ApplyGlobalMaxCallGenerationRate(ByRef numberOfNewCallsToCreate As Integer, secondsSinceLastTrigger As Double)

        Try
            Dim maxCallGenerationRateInCallsPerSecond As Integer = ServerDataAdminTasks.MCCServerData.MaxCallGenerationRate
            If maxCallGenerationRateInCallsPerSecond > 0 AndAlso secondsSinceLastTrigger > 0 Then
                ' Call generation rate (number of new to create calls since last trigger =>  c / Second) allowed by remaining licenses 
                Dim allowedCalls As Integer = numberOfNewCallsToCreate
                Dim callGenerationRateOfOtherCampaigns As Double = 0
                Dim allowedCallGenerationRateInCallsPerSecond As Double = 0
                SyncLock ApplyGlobalMaxCallGenerationRateLock
                    ' call generation rate of every other campaign, e.g. c / Second
                    callGenerationRateOfOtherCampaigns = CampaignAdminTasks.CallGenerationRateAllCampaigns - CallGenerationRate
                    ' remaining/allowed call generation rate for new calls, e.g. c / Second
                    allowedCallGenerationRateInCallsPerSecond = Math.Max(maxCallGenerationRateInCallsPerSecond - callGenerationRateOfOtherCampaigns, 0)
                    ' Allowed number of calls when remaining call generation counts with secondsSinceLastTrigger, e.g. c / Second * Second = c (left to be created by this campaign now)
                    Dim allowedNewCallsBasedOnRemainingNumberOfLicenses As Integer = CInt(Math.Truncate(allowedCallGenerationRateInCallsPerSecond * secondsSinceLastTrigger))
                    ' Only reduces; a request below the allowance is kept as is.
                    If numberOfNewCallsToCreate > allowedNewCallsBasedOnRemainingNumberOfLicenses Then
                        allowedCalls = allowedNewCallsBasedOnRemainingNumberOfLicenses
                    End If
                    ' Oversubscription of number of new to create calls / seconds since last trigger if the number of allowed calls could not be created due to not available agents or similar reasons
                    CallGenerationRate = allowedCalls / secondsSinceLastTrigger
                    CampaignAdminTasks.UpdateCallGenerationRateAllCampaigns()
                End SyncLock
                Trace.Info("-dlr- GlobalMaxCallGenerationRate: ", maxCallGenerationRateInCallsPerSecond)
                Trace.Info("-dlr- CallGenerationRateOtherCampaigns: ", callGenerationRateOfOtherCampaigns)
                Trace.Info("-dlr- AllowedCallGenerationRate ", allowedCallGenerationRateInCallsPerSecond,
                       " allows ", allowedCalls, " calls within ", secondsSinceLastTrigger, " seconds")
                ' Call generation rate (number of calls to create) allowed by remaining licenses
                UpdateNumberOfNewCallsToCreate(numberOfNewCallsToCreate, allowedCalls)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Caps the total of running and new calls at a percentage of usable agents. Example: 150
    ''' percent with 4 agents allows 6 calls; with 5 running, a request for 3 becomes max(6 - 5, 0)
    ''' = 1. The Double result of the division is implicitly converted to Integer, which rounds.
    ''' </summary>
    Friend Sub ApplyMaxAllowedCallsPercentage(ByRef numberOfNewCallsToCreate As Integer, numberOfCalls As Integer, numberOfAgents As Integer)

        Try
            If Me.MaxAllowedCallsPercentage > 0 Then
                Dim maxCallsAllowed As Integer = Me.MaxAllowedCallsPercentage * numberOfAgents / 100

                Trace.Info("-dlr- Max Calls allowed: ", maxCallsAllowed, " while ", numberOfAgents, " agents are usable.")

                If (numberOfCalls + numberOfNewCallsToCreate) > maxCallsAllowed Then
                    UpdateNumberOfNewCallsToCreate(numberOfNewCallsToCreate, Math.Max(maxCallsAllowed - numberOfCalls, 0))
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the dialer for one tick only when the server is active and at least one logged-in agent
    ''' qualifies for this campaign's skill, language and call type. A missing contact manager ends
    ''' it early.
    ''' </summary>
    Private Sub TriggerSession()
        Try
            ' Run PowerDialerSessions depending on the number of free agents
            ' New PowerDialerSessions will be created to call the available agents
            Dim secondsSinceLastTrigger As Double
            Dim CallsGenerated As Integer

            If _contactManager Is Nothing Then
                Return
            End If

            If ServerDataAdminTasks.MCCServerData.State = GeneralEnums.ServerState.Active AndAlso
               _agents.Values.Where(Function(agent)
                                        ' A campaign without language passes language ID 0; IIf
                                        ' chooses the preview or predictive qualification type
                                        ' from ConversationType.
                                        Return agent.HasSkillAndLanguageQualification(ID, If(Language IsNot Nothing, Language.ID, 0), EscalationConfiguration.MinSkillQualification, EscalationConfiguration.MinLanguageQualification, IIf(ConversationType = VellaTo.ConversationType.PreviewDialer, GeneralEnums.SkillQualificationType.PreviewCall, GeneralEnums.SkillQualificationType.PredictiveCall))
                                    End Function).Count > 0 Then
                ' No need to make a call if no agent is logged in
                ' usable agents are evaluated in CreatePredictiveDialerSession  and in CreatePreviewDialerSessions

                secondsSinceLastTrigger = (wellevex.ServerTime.Now - LastTriggerTime).TotalSeconds

                If ConversationType = VellaTo.ConversationType.PredictiveDialer OrElse ConversationType = VellaTo.ConversationType.PredictiveBroadcast Then
                    CallsGenerated = CreatePredictiveDialerSession(secondsSinceLastTrigger)
                ElseIf ConversationType = VellaTo.ConversationType.PreviewDialer Then
                    CallsGenerated = CreatePreviewDialerSessions(secondsSinceLastTrigger)
                End If

                ' The cached contacts are pushed out only when at least one call attempt was made
                ' this tick.
                If CallsGenerated > 0 Then
                    SendCachedContacts()
                End If

            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public CallCounter100 As New CallCounter(100)
    Public CallCounter200 As New CallCounter(200)
    Public CallCounter2000 As New CallCounter(2000)
    Public CallCounter10000 As New CallCounter(10000)
    Public CallCounter20000 As New CallCounter(20000)
    Public AbandonRateIndicator As New AbandonRateIndicator
    Public CallsSinceControlAdjustment As New ThreadsafeCounter
    Public Abandoned As New ThreadsafeCounter
    Public NotAbandoned As New ThreadsafeCounter
    Public ControlAdjustmentTriggered As Boolean = False
    Public MaxLinesReached As Boolean = False
    Public LastARateIndicator As Double = 0
    Public PowerDialerExtension As String = String.Empty
    Public CallGenerationRate As Double = 0
    Public ReadOnly _agents As New ConcurrentDictionary(Of Long, Agent)
    Private AbandonRateForAdminConsole As Integer = 0

    Friend Shared TotalBroadcastLines As Integer = 0

#Region "single session creation"


    ''' <summary>
    ''' Creates up to the computed number of power dialer sessions, each started with the next
    ''' cached contact, and returns how many contacts were taken. Predictive campaigns use the
    ''' statistical estimate, broadcast campaigns fill free lines, and both go through the three
    ''' limit methods in the same order.
    ''' </summary>
    Private Function CreatePredictiveDialerSession(secondsSinceLastTrigger As Double) As Integer

        Try

            Dim CallsGenerated As Integer = 0

            ' Genrates Calls with predicted agents per time

            Dim NumberOfCalls As Integer

            ' Transferred calls are not counted against this campaign's lines; they are counted
            ' separately only for the trace.
            NumberOfCalls = ConversationAdminTasks.Conversations.Values.Where(Function(C) C.Campaign Is Me AndAlso Not C.IsTransferred).Count()

            Dim numberOfTransferredCalls As Integer

            numberOfTransferredCalls = ConversationAdminTasks.Conversations.Values.Where(Function(C) C.Campaign Is Me AndAlso C.IsTransferred).Count()

            Trace.Info("-dlr- Number of calls (without transferred Calls): ", NumberOfCalls)
            Trace.Verbose("-dlr- Number of transferred calls: ", numberOfTransferredCalls)

            ' True when any DTMF action or the fixed action target is "#"; such calls need agents,
            ' so their sessions get NeedsAgentList and broadcast campaigns refuse to dial without
            ' agents.
            Dim targetConstraint As Boolean = DTMFActions.Values.Where(Function(DTMF)
                                                                           Return Not String.IsNullOrEmpty(DTMF) AndAlso DTMF = "#"
                                                                       End Function).Count > 0 Or (Not String.IsNullOrEmpty(FixedActionTarget) AndAlso FixedActionTarget = "#")

            If ConversationType = VellaTo.ConversationType.PredictiveBroadcast Then

                If targetConstraint AndAlso _agents.Count = 0 Then
                    Trace.Verbose("-dlr- Campaign ", Name, " in ", ConversationType, " mode having a DTMF # entry. No calls are generated as agents are required for the # DTMF selection but non is logged into this campaign")
                    Return 0
                End If

            End If

            '###################################################################
            '#   Determine the number of calls that can possibly be generated  #
            '###################################################################

            Dim numberOfNewCallsToCreate As Integer

            If Me.ConversationType = VellaTo.ConversationType.PredictiveDialer Then

                numberOfNewCallsToCreate = GetNumberOfCallsToCreate()

            ElseIf Me.ConversationType = VellaTo.ConversationType.PredictiveBroadcast Then

                If TotalBroadcastLines < GlobalElements.MaxLicensedBroadcastLines Then
                    ' Broadcast fills all free lines at once, e.g. MaxLinesAllowed 30 with 22
                    ' sessions gives 8; while the shared TotalBroadcastLines is at or above the
                    ' licensed limit nothing is dialed.
                    numberOfNewCallsToCreate = MaxLinesAllowed - PowerDialerSessions.Count

                Else
                    Trace.Info("-dlr- No Broadcast Line Licenses available")
                    numberOfNewCallsToCreate = 0
                End If


            End If

            If numberOfNewCallsToCreate > 0 Then

                Trace.Verbose("-dlr- Number of calls to create: ", numberOfNewCallsToCreate)

                ' Create the necessary Power Session Objects

                ApplyMaxCallGenerationRate(numberOfNewCallsToCreate, secondsSinceLastTrigger)
                ApplyGlobalMaxCallGenerationRate(numberOfNewCallsToCreate, secondsSinceLastTrigger)
                ' Order matters: the per-campaign cap applies first, then the global cap, whose
                ' recorded rate already reflects the first cut, then the agent percentage.
                ApplyMaxAllowedCallsPercentage(numberOfNewCallsToCreate, NumberOfCalls, GetUsableAgents().Count)

                Trace.Info("Create -dlr-", numberOfNewCallsToCreate, " new calls")

                For i As Integer = 1 To numberOfNewCallsToCreate

                    If Not Open Then
                        Exit For
                    End If

                    ' Recounted on every pass because each started session adds a conversation and
                    ' others may have ended meanwhile.
                    NumberOfCalls = ConversationAdminTasks.Conversations.Values.Where(Function(C) C.Campaign Is Me AndAlso Not C.IsTransferred).Count()


                    ' And binds tighter than OrElse, so this stops at the line limit for any type,
                    ' or for broadcast when its session count reaches the licensed broadcast
                    ' lines. MaxLinesReached is read by UpdateDialerControls to stop loosening the
                    ' controller.
                    If NumberOfCalls >= MaxLinesAllowed OrElse ConversationType = VellaTo.ConversationType.PredictiveBroadcast And PowerDialerSessions.Count >= GlobalElements.MaxLicensedBroadcastLines Then
                        Trace.Info("-dlr- Maximum line number (", Me.MaxLinesAllowed, ") reached")
                        MaxLinesReached = True
                        Exit For
                    End If

                    MaxLinesReached = False

                    Dim StartContactData As GeneralDefinitions.Struct_Contact = _contactManager.GetNextContactFromCache()
                    If StartContactData IsNot Nothing Then
                        Dim NewSession As PowerDialerSession = New PowerDialerSession(Me) With {
                            .NipoChannelHandler = _nipoChannelHandler
                        }
                        ' CreationState is checked right after construction; only a successful
                        ' session gets the contact manager and is started, a failed one simply
                        ' goes out of scope.
                        Select Case NewSession.CreationState
                            Case CreationState.Success
                                NewSession.ContactManager = Me._contactManager
                                NewSession.NeedsAgentList = targetConstraint
                                NewSession.Start(StartContactData)
                                StartContactData.SelectFromDatabase_Time = TimeSpan.Zero
                            Case CreationState.NoLicense
                                Trace.Info("-dlr- Creation of PowerDialerSession [", ConversationType, "] failed, No licenses available")
                                NewSession = Nothing
                            Case Else
                                Trace.Info("-dlr- Creation of PowerDialerSession failed with error")
                                NewSession = Nothing
                        End Select
                    Else
                        Trace.Info("-dlr- MyContacts is empty")
                        ' An empty cache ends the loop; the counter is not incremented for this
                        ' pass.
                        Exit For

                    End If

                    ' Incremented for every contact taken from the cache, including those whose
                    ' session failed for lack of license or error.
                    CallsGenerated += 1

                Next

            End If

            Return CallsGenerated

        Catch ex As Exception
            ' On an exception the function falls off the end and returns Integer's default 0.
            Trace.Error(ex)
        End Try

    End Function


    ''' <summary>
    ''' Preview dialing plans one call per usable agent with phone availability, applies the same
    ''' three limits and starts a PreviewDialerSession per cached contact, pinned to a known agent
    ''' when ProceedPreviewDial finds one.
    ''' </summary>
    Private Function CreatePreviewDialerSessions(secondsSinceLastTrigger As Double) As Integer

        Try
            Dim CallsGenerated As Integer = 0

            Dim usableAgents = GetUsableAgents()
            Dim numberOfAgentAvailable As Integer = usableAgents.Where(Function(a) a.Availability(GeneralEnums.ChannelType.PhoneCall) > 0).Count() ' # available agents
            Dim numberOfCalls As Integer = PreviewDialerSessions.Count ' # calls 
            Trace.Verbose("-dlr- Number of calls: ", numberOfCalls)

            Dim numberOfNewCallsToCreate As Integer = numberOfAgentAvailable
            Trace.Verbose("-dlr- Number of calls to create: ", numberOfNewCallsToCreate)

            ApplyMaxCallGenerationRate(numberOfNewCallsToCreate, secondsSinceLastTrigger)
            ApplyGlobalMaxCallGenerationRate(numberOfNewCallsToCreate, secondsSinceLastTrigger)
            ' Here the agent percentage counts only available agents and compares against running
            ' preview sessions, e.g. 100 percent with 3 available agents and 1 session allows 2
            ' new calls.
            ApplyMaxAllowedCallsPercentage(numberOfNewCallsToCreate, numberOfCalls, numberOfAgentAvailable)

            If numberOfNewCallsToCreate > 0 Then

                For i As Integer = 1 To numberOfNewCallsToCreate

                    If Not Open Then
                        Exit For
                    End If

                    ' Stops once preview sessions reach MaxLinesAllowed, counted before each new
                    ' session.
                    If Not (PreviewDialerSessions.Count < Me.MaxLinesAllowed) Then
                        Trace.Info("-dlr- Maximum line number (", Me.MaxLinesAllowed, ") reached")
                        Exit For
                    End If

                    Dim startContactData As GeneralDefinitions.Struct_Contact = _contactManager.GetNextContactFromCache()
                    If startContactData IsNot Nothing Then

                        'Check couch agent to use and so is conditionaly dialing or not
                        Dim peerAgent As Agent = Nothing

                        ' When no call is made the contact is not lost: it is marked NoAgent, its
                        ' contact count is reduced by one so the attempt does not count, and it is
                        ' rescheduled RedialTimeAtNoAgent seconds later.
                        If ProceedPreviewDial(startContactData, peerAgent) Then
                            startContactData.SelectFromDatabase_Time = TimeSpan.Zero '  new contact
                            Dim NewSession As New PreviewDialerSession(Me, startContactData) With {
                                .ContactManager = _contactManager,
                                .NipoChannelHandler = _nipoChannelHandler
                            }
                            ' Without a known agent the session picks its agent itself; otherwise
                            ' it is started for that specific agent.
                            If peerAgent Is Nothing Then
                                NewSession.Start()
                            Else
                                NewSession.Start(peerAgent)
                            End If

                            Select Case NewSession.CreationState
                                Case CreationState.Success
                                ' nothing 
                                Case CreationState.NoLicense, CreationState.[Error]
                                    ' A contact whose session failed is written back with an
                                    ' immediate redial time so a later tick can retry it.
                                    Trace.Info("Creation of PreviewDialerSession for Contact ID ", startContactData.ID, " failed")
                                    NewSession = Nothing
                                    startContactData.RedialTime = wellevex.ServerTime.Now
                                    _contactManager.UpdateContact(startContactData)
                            End Select
                        Else
                            startContactData.LastState = GeneralEnums.OutboundContactState.NoAgent
                            startContactData.NumberOfContacts -= 1
                            startContactData.RedialTime = wellevex.ServerTime.Now.AddSeconds(RedialTimeAtNoAgent)
                            startContactData.ConversationSuccessful = GeneralEnums.OutboundConversationSuccessState.NoAgentAvailable
                            _contactManager.UpdateContact(startContactData)

                        End If

                    Else
                        Trace.Info("-dlr- MyContacts is empty")
                        Exit For
                    End If

                    CallsGenerated += 1
                Next

                ' Sent whenever calls were requested, even if the loop created none;
                ' TriggerSession may send again right after.
                SendCachedContacts()
            End If

            Return CallsGenerated
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function


    ''' <summary>
    ''' Decides whether a preview contact may be dialed now and with which agent. Known-agent mode
    ''' applies only when the contact has a last agent dialed within KnownAgentSearchTimespan
    ''' seconds. An available known agent is pinned; a known agent who is logged in but busy blocks
    ''' the dial. An absent known agent blocks only when pinning is required; in every other case
    ''' the call proceeds with any agent.
    ''' </summary>
    Private Function ProceedPreviewDial(ByVal customerData As GeneralDefinitions.Struct_Contact, ByRef peerAgent As Agent) As Boolean
        Try
            ' in Not pin know agent case check if a known agent is logged on at another conversation:

            If Me.UseKnownAgent Then
                GlobalElements.PreviewDialerTrace.Info("Used in kNown agent mode")
                ' A Nothing LastAgent makes Trim throw; the Catch below then lets the call proceed
                ' with any agent.
                If Not String.IsNullOrEmpty(customerData.LastAgent.Trim()) Then
                    ' customer called by an agent in past 
                    If Me.KnownAgentSearchTimespan >= (wellevex.ServerTime.Now - customerData.LastDialTime).TotalSeconds Then
                        GlobalElements.PreviewDialerTrace.Info("Used last agent: ", customerData.LastAgent, " try to find kNown agent")

                        For Each a As Agent In _agents.Values
                            ' String.Compare without options compares case-sensitively, so names
                            ' must match exactly in case.
                            If String.Compare(a.Name, customerData.LastAgent) = 0 Then
                                If a.Availability(GeneralEnums.ChannelType.PhoneCall) > 0 Then
                                    ' kNown agent logged on and usable
                                    GlobalElements.PreviewDialerTrace.Info("Last agent ", customerData.LastAgent, " is kNown agent ", a)
                                    peerAgent = a
                                    Return True
                                Else
                                    GlobalElements.PreviewDialerTrace.Info("Abort with kNown agent as kNown agent is not available, but logged in")
                                    peerAgent = Nothing
                                    Return False
                                End If
                            End If
                        Next

                        If Me.UsePinKnownAgent Then
                            ' pind agent wanted but not logged on
                            GlobalElements.PreviewDialerTrace.Info("Abort with kNown agent as kNown agent must be pinned")
                            peerAgent = Nothing
                            Return False
                        Else
                            GlobalElements.PreviewDialerTrace.Info("Proceed with [un]kNown agent as kNown agent is not logged on")
                            peerAgent = Nothing
                            Return True
                        End If
                    Else
                        GlobalElements.PreviewDialerTrace.Info("Proceed with any agent as kNown agent search time exeeded")
                        peerAgent = Nothing
                        Return True
                    End If
                Else
                    GlobalElements.PreviewDialerTrace.Info("Proceed with any agent, no kNown agent found defined contact")
                    peerAgent = Nothing
                    Return True
                End If

            Else
                GlobalElements.PreviewDialerTrace.Info("Used in standard mode")
                peerAgent = Nothing
                Return True
            End If
        Catch ex As Exception
            GlobalElements.PowerDialerTrace.Error(ex)
        End Try

        ' Reached only after an exception: the dial proceeds without a pinned agent.
        peerAgent = Nothing
        Return True
    End Function

#End Region


    ''' <summary>
    ''' Records one finished predictive call in every abandon window and in the indicator, and
    ''' counts it toward the 200-call adjustment period used by UpdateDialerControls.
    ''' </summary>
    Public Sub CountCall(IsAbandoned As Boolean)

        CallsSinceControlAdjustment.Increment()

        If IsAbandoned Then
            Abandoned.Increment()
            CallCounter100.AddAbandoned()
            CallCounter200.AddAbandoned()
            CallCounter2000.AddAbandoned()
            CallCounter10000.AddAbandoned()
            CallCounter20000.AddAbandoned()
            AbandonRateIndicator.AddAbandoned()
        Else
            NotAbandoned.Increment()
            CallCounter100.AddNotAbandoned()
            CallCounter200.AddNotAbandoned()
            CallCounter2000.AddNotAbandoned()
            CallCounter10000.AddNotAbandoned()
            CallCounter20000.AddNotAbandoned()
            AbandonRateIndicator.AddNotAbandoned()
        End If

    End Sub


    ''' <summary>
    ''' Upper limit for EVAgentsMultiplier and the starting value of both barriers.
    ''' </summary>
    Private Const MaxEVAgentsMultiplier As Double = 2.0
    Private Const DefaultConnectProbabilityAtDialing As Double = 0.5
    Private Const DefaultAlertingSuccessProbabiliy As Double = 1.0
    ''' <summary>
    ''' Minimum availability probability an agent must reach to be counted in EVAgentsGen1;
    ''' UpdateDialerControls moves it within 0..1, higher meaning fewer counted agents and so fewer
    ''' calls.
    ''' </summary>
    Public ProbabilityBound As Double = 0.8

    ''' <summary>
    ''' Scales the expected agent count; it can only exceed 1 while ProbabilityBound is 0, and never
    ''' goes above MaxEVAgentsMultiplier.
    ''' </summary>
    Public EVAgentsMultiplier As Double = 1.0
    Public EVAgentsMultBarrier1 As Double = MaxEVAgentsMultiplier
    Public EVAgentsMultBarrier2 As Double = MaxEVAgentsMultiplier

    ''' <summary>
    ''' Sums the predicted availability probability of each usable agent within Width seconds,
    ''' skipping those below Lowerbound. Example: probabilities 0.9, 0.5 and 0.85 with bound 0.8
    ''' give 1.75.
    ''' </summary>
    Private Function GetEVAgentsGen1(Width As Double, Optional Lowerbound As Double = 0) As Double
        Dim sum As Double = 0
        For Each agent As Agent In GetUsableAgents() ' from min waiting to max answered first
            Dim probability = agent.AvailabilityProbabilityForPredictiveDialer(Me, Width)
            If probability >= Lowerbound Then
                sum += probability
            End If
        Next
        Return sum
    End Function


    ''' <summary>
    ''' Predictive estimate of how many new calls to start now. It compares expected free agents
    ''' against expected connecting calls over horizons of PredictionBaseWidth seconds times
    ''' 1..PredictionIntervals. The smallest surplus per connect probability is taken over all
    ''' horizons. Any exception yields 0.
    ''' </summary>
    Private Function GetNumberOfCallsToCreate() As Integer

        Try

            ' Trace Eventcount
            Trace.Info(Name, " -dlr- # since adjustment: ", CallsSinceControlAdjustment.Count)

            Dim OutAgentIdleTimeAverage As Double = GlobalDistributions.OutAgentIdleTime.Average(Me, 0)
            Dim OutCustomerDialingAlertingToConnectedAverage As Double = GlobalDistributions.OutCustomerDialingAlertingToConnected.Average(Me, 19)

            ' Run first so ProbabilityBound and EVAgentsMultiplier reflect the latest abandon
            ' statistics before they are used below.
            UpdateDialerControls()

            Dim stopwatch As Stopwatch = New Stopwatch()
            stopwatch.Start()

            Dim outCustomerTalkTimeNumberOfEvents As Double = GlobalDistributions.OutCustomerTalkTime.NumberOfEvents(Me)
            Dim outAgentTalkTimeNumberOfEvents As Double = GlobalDistributions.OutAgentTalkTime.NumberOfEvents(Me)

            Dim conductedCustomerTalkTimeRatio As Double = 0
            Dim CustomerRecordedRatio As Double = 0

            If Not outCustomerTalkTimeNumberOfEvents <= 0 Then

                ' Example: 100 customer talk events and 80 agent talk events give a recorded ratio
                ' of 0.8, used to weight how likely a current call will later occupy and free an
                ' agent.
                conductedCustomerTalkTimeRatio = (outCustomerTalkTimeNumberOfEvents - outAgentTalkTimeNumberOfEvents) / outCustomerTalkTimeNumberOfEvents
                CustomerRecordedRatio = outAgentTalkTimeNumberOfEvents / outCustomerTalkTimeNumberOfEvents

            End If

            Dim queryTime As DateTime = wellevex.ServerTime.Now

            Dim SumNumberOfCustomerConnect As Integer = 0

            Dim sumAC As Double = 0
            Dim sumDial As Double = 0
            Dim numberOfEventsDial As Double = 0
            Dim numberOfEventsAC As Double = 0

            Dim MeanTimeAC As Double = 0
            Dim MeanTimeD As Double = 0

            Dim PredictionBaseWidth As Integer
            Dim PredictionIntervals As Integer

            Dim EVAgentsGen1 As Vector
            Dim EVAgentsGen2 As Vector
            Dim EVAgents As Vector
            Dim EVCalls As Vector
            Dim EVDiff As Vector
            Dim PAgentsGen1 As Vector
            Dim PAgentsGen2 As Vector

            Dim PositiveResults As IEnumerable(Of PowerDialerSession)

            Dim PSuccessfullCombined As Vector
            Dim PSuccessfullNot As Vector
            Dim ProbabilitySuccessfull As Vector

            For Each phoneClass As ContactClass In PhoneClassAdminTasks.PhoneClasses.Values
                With phoneClass
                    sumAC += FrequencyDistributions.SumOfValues(Me, .OutAlertingTimeOfAgentConnected, .OutAlertingTimeOfAgentUnreached, 0)
                    numberOfEventsAC += .OutAlertingTimeOfAgentConnected.NumberOfEvents(Me) + .OutAlertingTimeOfAgentUnreached.NumberOfEvents(Me)
                    sumDial += FrequencyDistributions.SumOfValues(Me, .OutDialingTimeOfCustomerConnected, .OutDialingTimeOfCustomerUnreached, 0)
                    numberOfEventsDial += .OutDialingTimeOfCustomerConnected.NumberOfEvents(Me) + .OutDialingTimeOfCustomerUnreached.NumberOfEvents(Me)
                End With
            Next

            If sumDial > 0 AndAlso numberOfEventsDial > 0 Then
                ' Mean dialing and alerting times in seconds plus 0.5, defaulting to 10 when there
                ' is no data; they appear in the trace line below.
                MeanTimeD = sumDial / numberOfEventsDial + 0.5
            Else
                MeanTimeD = 10
            End If

            If sumAC > 0 AndAlso numberOfEventsAC > 0 Then
                MeanTimeAC = sumAC / numberOfEventsAC + 0.5
            Else
                MeanTimeAC = 10
            End If

            ' Example: an average setup time of 23 seconds gives width 4 and 12 horizons of 4, 8,
            ' ..., 48 seconds. Below 5 seconds the width is 1 and the count is 1 + trunc(2 *
            ' average), e.g. 3.2 seconds gives 7 horizons of 1..7 seconds.
            PredictionBaseWidth = CInt(Math.Truncate(OutCustomerDialingAlertingToConnectedAverage / 5))
            PredictionIntervals = 12
            If PredictionBaseWidth < 1 Then
                PredictionBaseWidth = 1
                PredictionIntervals = CInt((1 + Math.Truncate(OutCustomerDialingAlertingToConnectedAverage * 2)))
            End If

            EVAgentsGen1 = New Vector(PredictionIntervals)
            EVAgentsGen2 = New Vector(PredictionIntervals)
            EVAgents = New Vector(PredictionIntervals)
            EVCalls = New Vector(PredictionIntervals)
            EVDiff = New Vector(PredictionIntervals)

            ' For horizon index i the expected agents come from agents whose availability within
            ' PredictionBaseWidth * (i + 1) seconds reaches ProbabilityBound.
            EVAgentsGen1.Add(Function(i As Integer) GetEVAgentsGen1(PredictionBaseWidth * (i + 1), ProbabilityBound))

            PAgentsGen1 = New Vector(PredictionIntervals)
            PAgentsGen2 = New Vector(PredictionIntervals)

            ' Only sessions with an untransferred phone call contribute; transferred calls no
            ' longer compete for this campaign's agents.
            PositiveResults = PowerDialerSessions.Values.Where(Function(S)
                                                                   Return Not S.PhoneCall Is Nothing AndAlso Not S.PhoneCall.IsTransferred
                                                               End Function)

            For Each values As PowerDialerSession In PositiveResults

                If values IsNot Nothing AndAlso values.PhoneCall IsNot Nothing AndAlso values.ConversationClass IsNot Nothing Then

                    Dim SumPCustomerConnect As Double

                    ' PAgentsGen1 is created anew for every session because the session keeps it.
                    ' PAgentsGen2 is reused, so both are cleared first. Otherwise a state that
                    ' fills only one of them would carry the previous call's values.
                    PAgentsGen1 = New Vector(PredictionIntervals)
                    PAgentsGen1.Fill(0)
                    PAgentsGen2.Fill(0)

                    SumPCustomerConnect = 0.0

                    With values
                        ' Per call state, PAgentsGen1 gets the chance that the call is connected
                        ' by each horizon and PAgentsGen2 the chance that it frees an agent.
                        ' Alerting and DirectConnected calls count as certain (1), while
                        ' NotAssigned calls leave Gen2 at zero.
                        Select Case .PhoneCall.State
                            Case GeneralEnums.ConversationState.NotAssigned
                                PAgentsGen1.Fill(Function(j As Integer) FrequencyDistributions.CombindedProbability(Me, .ConversationClass.OutDialingTimeOfCustomerConnected, .ConversationClass.OutDialingTimeOfCustomerUnreached, .ConversationClass.OutAlertingTimeOfCustomerConnected, 0, PredictionBaseWidth * (j + 1) + SumNumberOfCustomerConnect, 1))
                            Case GeneralEnums.ConversationState.CustomerConnected
                                ' Elapsed seconds in the state are truncated and increased by one,
                                ' e.g. 4.7 seconds becomes 5, so a call that just entered the
                                ' state is treated as at least one second in.
                                SumPCustomerConnect = Math.Truncate((queryTime - .PhoneCall.StateStartTime(GeneralEnums.ConversationState.CustomerConnected)).TotalSeconds) + 1
                                PAgentsGen1.Fill(Function(j As Integer) FrequencyDistributions.CombindedProbability(Me, .ConversationClass.OutDialingTimeOfCustomerConnected, .ConversationClass.OutDialingTimeOfCustomerUnreached, .ConversationClass.OutAlertingTimeOfCustomerConnected, SumPCustomerConnect, PredictionBaseWidth * (j + 1) + SumNumberOfCustomerConnect, 1))
                                PAgentsGen2.Fill(Function(j As Integer) FrequencyDistributions.CombindedProbability(Me, .ConversationClass.OutDialingTimeOfCustomerConnected, .ConversationClass.OutDialingTimeOfCustomerUnreached, .ConversationClass.OutAlertingAndCustomerConversationTimeOfAgentConnected, SumPCustomerConnect, PredictionBaseWidth * (j + 1), 0) * CustomerRecordedRatio)
                            Case GeneralEnums.ConversationState.Connected
                                SumPCustomerConnect = Math.Truncate((queryTime - .PhoneCall.StateStartTime(GeneralEnums.ConversationState.Connected)).TotalSeconds) + 1
                                PAgentsGen1.Fill(Function(j As Integer) FrequencyDistributions.ProbabilityOfPositives(Me, .ConversationClass.OutAlertingTimeOfCustomerConnected, .ConversationClass.OutAlertingTimeOfCustomerUnreached, SumPCustomerConnect, PredictionBaseWidth * (j + 1) + SumNumberOfCustomerConnect, 1))
                                PAgentsGen2.Fill(Function(j As Integer) FrequencyDistributions.CombindedProbability(Me, .ConversationClass.OutAlertingTimeOfAgentConnected, .ConversationClass.OutAlertingTimeOfAgentUnreached, .ConversationClass.OutConversationTime, SumPCustomerConnect, PredictionBaseWidth * (j + 1), 0) * CustomerRecordedRatio)
                            Case GeneralEnums.ConversationState.Alerting
                                SumPCustomerConnect = (queryTime - .PhoneCall.StateStartTime(GeneralEnums.ConversationState.Alerting)).TotalSeconds
                                PAgentsGen1.Fill(1)
                                PAgentsGen2.Fill(Function(j As Integer) GlobalDistributions.AgentAvailabilityProbability(Me, 0, PredictionBaseWidth * (j + 1)) * CustomerRecordedRatio)
                            Case GeneralEnums.ConversationState.DirectConnected
                                SumPCustomerConnect = (queryTime - .PhoneCall.StateStartTime(GeneralEnums.ConversationState.DirectConnected)).TotalSeconds
                                PAgentsGen1.Fill(1)
                                PAgentsGen2.Fill(Function(j As Integer) GlobalDistributions.AgentAvailabilityProbability(Me, 0, PredictionBaseWidth * (j + 1)) * CustomerRecordedRatio)
                        End Select

                        ' The session keeps a reference to its own PAgentsGen1 vector.
                        .PCustomerConnect = PAgentsGen1
                        Trace.Verbose("dlr- Call with ID ", (CType(.PhoneCall, Conversation)).ConversationID, " is ", SumPCustomerConnect, " in State ", .PhoneCall.State)
                        Trace.Verbose("dlr- P(Call      ): ", PAgentsGen1)
                        Trace.Verbose("dlr- P(Agent Gen2): ", PAgentsGen2)

                        ' A vector holding values outside the probability range is logged in full
                        ' at info level, but still used below.
                        If Not PAgentsGen1.HasOnlyProbabilities Then
                            Trace.Info("-dlr- Call statistics error ")
                            Trace.Info("-dlr- Call with ID ", (CType(.PhoneCall, Conversation)).ConversationID, " is ", SumPCustomerConnect, " in State ", .PhoneCall.State)
                            Trace.Info("-dlr- P(Call      ): ", PAgentsGen1)
                            Trace.Info("-dlr- P(Agent Gen2): ", PAgentsGen2)
                        End If

                        EVCalls.AddProbability(PAgentsGen1, DefaultAlertingSuccessProbabiliy)
                        EVAgentsGen2.Add(PAgentsGen2, ProbabilityBound)

                    End With

                End If

            Next

            EVAgents.Add(EVAgentsGen1)
            ' The total expected agents combines EVAgentsGen1 with the sum of both generations,
            ' then the whole vector is scaled by the controller's multiplier.
            EVAgents.Add(Vector.Addition(EVAgentsGen2, EVAgentsGen1))
            EVAgents.MulitplyValues(EVAgentsMultiplier)

            PSuccessfullCombined = New Vector(PredictionIntervals)
            PSuccessfullNot = New Vector(PredictionIntervals)
            ProbabilitySuccessfull = New Vector(PredictionIntervals)

            ' Effective Voice Difference
            EVDiff.FillDiff(EVAgents, EVCalls)

            ' Chance that a newly dialed customer is connected within each horizon, from the
            ' campaign's global dialing-to-connected and dialing-to-unreachable distributions.
            PSuccessfullCombined.Fill(Function(j As Integer) FrequencyDistributions.ProbabilityOfPositives(Me, GlobalDistributions.OutCustomerDialingAlertingToConnected, GlobalDistributions.OutCustomerDialingAlertingToUnreachable, 0, PredictionBaseWidth * (j + 1), 1))

            Dim Max As Double = PSuccessfullCombined.Max()
            ' Horizons where the connect chance is at most 1/30 of the best one get the value
            ' 1024, so they can never be the minimum below; elsewhere the agent surplus is divided
            ' by the connect chance.
            PSuccessfullNot.Fill(Function(j As Integer) If(PSuccessfullCombined(j) <= Max / 30, 1024.0, EVDiff(j) / PSuccessfullCombined(j)))
            ProbabilitySuccessfull.Fill(Function(j As Integer) If(PSuccessfullCombined(j) <= Max / 30, 1024.0, EVDiff(j)))

            stopwatch.Stop()

            Trace.Info(Name, " -dlr- ", "Prediction base width(", PredictionBaseWidth, ") Prediction intervals(" & PredictionIntervals & ")")

            Trace.Info(Name, " -dlr- Agent idle time:   ", StatisticsHelper.TrimString(GlobalDistributions.OutAgentIdleTime.Average(Me, 0), 20), " Min: " & CStr(GlobalDistributions.OutAgentIdleTime.Min(Me, 0)) & " Max: " & CStr(GlobalDistributions.OutAgentIdleTime.Max(Me, 0)))
            Trace.Info(Name, " -dlr- Setup time:        ", StatisticsHelper.TrimString(GlobalDistributions.OutCustomerDialingAlertingToConnected.Average(Me, 19), 5), " Min: " & CStr(GlobalDistributions.OutCustomerDialingAlertingToConnected.Min(Me, 0)) & " Max: " & CStr(GlobalDistributions.OutCustomerDialingAlertingToConnected.Max(Me, 0)))
            Trace.Info(Name, " -dlr- Agent talk time:   ", StatisticsHelper.TrimString(GlobalDistributions.OutAgentTalkTime.Average(Me, 5), 5), " Min: " & CStr(GlobalDistributions.OutAgentTalkTime.Min(Me, 0)) & " Max: " & CStr(GlobalDistributions.OutAgentTalkTime.Max(Me, 0)))

            Trace.Info(Name, " -dlr- ", "#Calls(", StatisticsHelper.TrimString(PowerDialerSessions.Count, 5), ") CDialing(" & StatisticsHelper.TrimString(MeanTimeD, 5) & ") CAlerting(" & StatisticsHelper.TrimString(MeanTimeAC, 5) & ") C=>A success(" & StatisticsHelper.TrimString(CustomerRecordedRatio, 5) & ") ms(" & stopwatch.ElapsedMilliseconds.ToString() & ")")

            Trace.Info(Name, " -dlr- EV Calls:          ", EVCalls)
            Trace.Info(Name, " -dlr- EV Agents Gen1:    ", EVAgentsGen1)
            Trace.Info(Name, " -dlr- EV Agents Gen2:    ", EVAgentsGen2)
            Trace.Info(Name, " -dlr- EV Agents :        ", EVAgents)
            Trace.Info(Name, " -dlr- EV Diff:           ", EVDiff)

            Trace.Info(Name, " -dlr- Dial success rate: ", PSuccessfullCombined)
            Trace.Info(Name, " -dlr- #              :   ", PSuccessfullNot)
            Trace.Info(Name, " -dlr- #~:                ", ProbabilitySuccessfull)

            Trace.Info(Name, " -dlr- Max lines reached: ", MaxLinesReached)

            Dim pb1 As Double = PSuccessfullNot.Min()
            Dim pb2 As Double = ProbabilitySuccessfull.Min()
            ' Blends the two minimums, weighting the raw surplus more as the bound rises. Example:
            ' bound 0.8 gives r = 0.95; with pb1 = 6 and pb2 = 3 the result is 3 * 0.95 + 6 * 0.05
            ' = 3.15, truncated to 3 calls.
            Dim r As Double = 0.75 + 0.25 * ProbabilityBound
            Dim min As Double = pb2 * r + pb1 * (1 - r)
            Trace.Info(Name, " -dlr- # ", pb1, ", ", pb2, ", ", min)

            Dim nrOfCallsToCreate As Integer = 0
            ' A zero or negative surplus yields no new calls.
            If min > 0 Then
                nrOfCallsToCreate = CInt(Math.Truncate(min))
            End If

            If nrOfCallsToCreate > 0 Then
                Trace.Info(Name, " -dlr- # ", nrOfCallsToCreate, "(", (GlobalDistributions.OutCustomerDialingAlertingToConnected.NumberOfEvents(Me) + GlobalDistributions.OutCustomerDialingAlertingToUnreachable.NumberOfEvents(Me)).ToString() & ")")
            End If

            Return nrOfCallsToCreate

        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Starts fresh long-window statistics: the global abandoned counts, the two longest call
    ''' counters and the indicator with the current target; the 100, 200 and 2000 counters keep
    ''' their history.
    ''' </summary>
    Public Sub ResetCallCounters()
        Try
            Dim targetAbandonRate As Integer = Me.AbandonThresholdPercent
            Trace.Info(Name, " -dlr- Reset call counters, target abandon rate: ", targetAbandonRate)
            Abandoned.Reset()
            NotAbandoned.Reset()
            CallCounter10000 = New CallCounter(10000)
            CallCounter20000 = New CallCounter(20000)
            AbandonRateIndicator = New AbandonRateIndicator With {
                .TargetAbandonRate = targetAbandonRate
            }
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adjusts ProbabilityBound and EVAgentsMultiplier to hold the abandon rate near
    ''' AbandonThresholdPercent. Abandon rates and the indicator are compared as fractions, e.g. 3
    ''' percent is 0.03. Changes are applied every 200 counted calls or earlier when a clear trend
    ''' is detected.
    ''' </summary>
    Private Sub UpdateDialerControls()
        Dim targetAbandonRate As Integer = Me.AbandonThresholdPercent

        AbandonRateIndicator.TargetAbandonRate = targetAbandonRate

        Dim targetAbandonRateFactor As Double = targetAbandonRate / 100

        Dim outCustomerTalkTimeNumberOfEvents As Double = GlobalDistributions.OutCustomerTalkTime.NumberOfEvents(Me)
        Dim outAgentTalkTimeNumberOfEvents As Double = GlobalDistributions.OutAgentTalkTime.NumberOfEvents(Me)

        Dim abandonRateIndicatorValue As Double = AbandonRateIndicator.Indicator()
        Dim abandonRateIndicatorTargetValue As Double
        ' The indicator target sits below the configured rate: 3 percent gives 0.026, exactly 1
        ' percent gives 0.005, and 0 or less gives 0.
        If targetAbandonRate > 1 Then
            abandonRateIndicatorTargetValue = targetAbandonRateFactor - 0.004
        ElseIf targetAbandonRate = 1 Then
            abandonRateIndicatorTargetValue = 0.005
        Else
            abandonRateIndicatorTargetValue = 0
        End If


        AbandonRateForAdminConsole = CType(CallCounter10000.AbandonRate() * 10000, Integer)

        ' With no customer talk data yet, the indicator is treated as on target so the controller
        ' makes no early moves.
        If outCustomerTalkTimeNumberOfEvents = 0 Then
            abandonRateIndicatorValue = abandonRateIndicatorTargetValue
        End If

        Dim abandonRateDelta As Double = abandonRateIndicatorValue - abandonRateIndicatorTargetValue
        Dim abandonRateIndicatorTargetValueSecondary As Double = targetAbandonRateFactor

        ' The secondary target mirrors the indicator's deviation around the configured rate.
        ' Example: rate 0.03, indicator target 0.026 and indicator 0.034 give delta 0.008 and
        ' secondary 0.0245; indicator 0.016 gives delta -0.01 and secondary 0.0375. Deviations
        ' within 0.0025 leave it at the configured rate.
        If abandonRateDelta > 0.0025 Then
            abandonRateIndicatorTargetValueSecondary = targetAbandonRateFactor - abandonRateDelta + 0.0025
        ElseIf abandonRateDelta < -0.0025 Then
            abandonRateIndicatorTargetValueSecondary = targetAbandonRateFactor - abandonRateDelta - 0.002500000000000001
        End If

        ' The secondary target is capped 1.5 points above the configured rate, then clamped to
        ' 0..1.
        If abandonRateIndicatorTargetValueSecondary > targetAbandonRateFactor + 0.015 Then
            abandonRateIndicatorTargetValueSecondary = targetAbandonRateFactor + 0.015
        End If

        If abandonRateIndicatorTargetValueSecondary < 0 Then
            abandonRateIndicatorTargetValueSecondary = 0
        ElseIf abandonRateIndicatorTargetValueSecondary > 1 Then
            abandonRateIndicatorTargetValueSecondary = 1
        End If

        ' A zero target means dialing at the most conservative setting: only agents certain to be
        ' free are counted and no multiplier applies.
        If targetAbandonRate <= 0 Then
            EVAgentsMultiplier = 1.0
            ProbabilityBound = 1.0
        Else
            If outCustomerTalkTimeNumberOfEvents > 30 Then
                ' With more than 30 talk events and the indicator over half a point above target,
                ' the multiplier drops to 1 and the bound is raised immediately. Example:
                ' indicator 0.038 against 0.03 gives delta 0.8, so the bound becomes at least 0.8;
                ' a delta over 1 forces it to 1.
                If abandonRateIndicatorValue > targetAbandonRateFactor + 0.005 Then

                    If EVAgentsMultiplier > 1 Then
                        EVAgentsMultiplier = 1.0
                        Trace.Info(Name, " -dlr- # abandon rate indicator > ", targetAbandonRateFactor + 0.005, ", EVAgentsMultiplier: 1")
                    End If

                    Dim delta As Double = (abandonRateIndicatorValue - targetAbandonRateFactor) * 100

                    If delta > 1 Then
                        If ProbabilityBound < 1 Then
                            ProbabilityBound = 1
                            Trace.Info(Name, " -dlr- # abandon rate indicator > ", targetAbandonRateFactor + 0.01, ", ProbabilityBound: " & ProbabilityBound & ", Delta: " & delta)
                        End If
                    Else
                        If ProbabilityBound < delta Then
                            ProbabilityBound = delta
                            Trace.Info(Name, " -dlr- # abandon rate indicator > ", targetAbandonRateFactor + 0.005, ", ProbabilityBound: " & ProbabilityBound & ", Delta: " & delta)
                        End If
                    End If

                End If
            End If
        End If

        Dim changeLastARateIndicator As Double = abandonRateIndicatorValue - LastARateIndicator

        Dim abandonRate100 As Double = CallCounter100.AbandonRate()
        Dim abandonRate200 As Double = CallCounter200.AbandonRate()

        ' An early adjustment is triggered when both short windows are above the secondary target,
        ' the indicator is no more than one point under the rate and it rose by more than 0.001
        ' since the last adjustment, or the mirror case of all of these downward.
        If (abandonRate100 > abandonRateIndicatorTargetValueSecondary AndAlso
            abandonRate200 > abandonRateIndicatorTargetValueSecondary AndAlso
            abandonRateIndicatorValue > targetAbandonRateFactor - 0.01 AndAlso
            changeLastARateIndicator > 0.001) OrElse
            (abandonRate100 < abandonRateIndicatorTargetValueSecondary AndAlso
             abandonRate200 < abandonRateIndicatorTargetValueSecondary AndAlso
             abandonRateIndicatorValue < targetAbandonRateFactor - 0.01 AndAlso
             changeLastARateIndicator < -0.001) Then
            ControlAdjustmentTriggered = True
        End If

        If CallsSinceControlAdjustment.Count >= 200 Or ControlAdjustmentTriggered Then

            Trace.Info(Name, " -dlr- (abandon rate) -----------------------------------------------------------")

            If ControlAdjustmentTriggered Then
                Trace.Info(Name, " -dlr- (abandon rate) Control adjustment triggered")
            End If

            ' Resetting the counter and storing the indicator here defines the baseline for the
            ' next period's change value.
            CallsSinceControlAdjustment.Reset()
            ControlAdjustmentTriggered = False
            LastARateIndicator = abandonRateIndicatorValue

            Dim abandonRate2000 As Double = CallCounter2000.AbandonRate()
            Dim abandonRate20000 As Double = CallCounter20000.AbandonRate()
            Dim abandonRate200Delta As Double = Math.Abs(abandonRate200 - abandonRateIndicatorTargetValueSecondary)
            Dim probabilityBoundDelta As Double = 0
            Dim EVAgentsMultiplierDelta As Double = 0


            ' The bound is lowered, allowing more calls, only when both short windows are under
            ' the secondary target, the line limit was not hit last time and there are over 50
            ' setup events; the further the indicator is below target, the bigger the step.
            If abandonRate100 < abandonRateIndicatorTargetValueSecondary AndAlso
                abandonRate200 < abandonRateIndicatorTargetValueSecondary AndAlso
                Not MaxLinesReached Then

                If GlobalDistributions.OutCustomerDialingAlertingToConnected.NumberOfEvents(Me) > 50 Then
                    If abandonRateIndicatorValue < abandonRateIndicatorTargetValue - 0.015 Then
                        probabilityBoundDelta = -0.2
                    ElseIf abandonRateIndicatorValue < abandonRateIndicatorTargetValue - 0.01 Then
                        probabilityBoundDelta = -0.15
                    ElseIf abandonRateIndicatorValue < abandonRateIndicatorTargetValue - 0.0075 Then
                        probabilityBoundDelta = -0.1
                    ElseIf abandonRateIndicatorValue < abandonRateIndicatorTargetValue - 0.005 Then
                        probabilityBoundDelta = -0.05
                    ElseIf abandonRateIndicatorValue < abandonRateIndicatorTargetValue - 0.0025 OrElse changeLastARateIndicator < -0.002 Then
                        'Middle
                        probabilityBoundDelta = -0.02
                    ElseIf abandonRateIndicatorValue < abandonRateIndicatorTargetValue OrElse changeLastARateIndicator < -0.001 Then
                        'Low
                        probabilityBoundDelta = -0.01
                    Else
                        probabilityBoundDelta = -0.005
                    End If

                    ' When both short windows are under a third of the secondary target, the step
                    ' grows by another 0.05, e.g. -0.1 becomes -0.15.
                    If probabilityBoundDelta <= -0.01 AndAlso
                        abandonRate100 < abandonRateIndicatorTargetValueSecondary * 0.33 AndAlso
                        abandonRate200 < abandonRateIndicatorTargetValueSecondary * 0.33 Then
                        probabilityBoundDelta -= 0.05
                    End If

                End If

            End If

            ' With the multiplier at 1 and both short windows above the secondary target, the
            ' bound is raised instead; these conditions exclude the lowering case above, so only
            ' one of the two applies per period.
            If EVAgentsMultiplier = 1 AndAlso
                abandonRate100 > abandonRateIndicatorTargetValueSecondary AndAlso
                abandonRate200 > abandonRateIndicatorTargetValueSecondary Then

                If abandonRateIndicatorValue > abandonRateIndicatorTargetValue + 0.01 Then
                    probabilityBoundDelta = 0.15
                ElseIf abandonRateIndicatorValue > abandonRateIndicatorTargetValue + 0.0075 Then
                    probabilityBoundDelta = 0.1
                ElseIf abandonRateIndicatorValue > abandonRateIndicatorTargetValue + 0.005 Then
                    probabilityBoundDelta = 0.05
                ElseIf abandonRateIndicatorValue > abandonRateIndicatorTargetValue + 0.0025 OrElse changeLastARateIndicator > 0.002 Then
                    'Middle
                    probabilityBoundDelta = 0.02
                ElseIf abandonRateIndicatorValue > abandonRateIndicatorTargetValue OrElse changeLastARateIndicator > 0.001 Then
                    'Low
                    probabilityBoundDelta = 0.01
                Else
                    probabilityBoundDelta = 0.005
                End If

            End If

            Dim lastProbabilityBound As Double = ProbabilityBound
            ProbabilityBound += probabilityBoundDelta

            If ProbabilityBound < 0 Then
                ProbabilityBound = 0
            ElseIf ProbabilityBound > 1 Then
                ProbabilityBound = 1
            End If

            ' The multiplier is only tuned once the bound has sat at 0 for two periods, meaning
            ' lowering the bound alone no longer adds calls.
            If ProbabilityBound = 0 AndAlso
                lastProbabilityBound = 0 AndAlso
                GlobalDistributions.OutCustomerDialingAlertingToConnected.NumberOfEvents(Me) > 50 Then

                If abandonRateIndicatorValue > abandonRateIndicatorTargetValue + 0.01 Then
                    ' A multiplier of 0 is raised to 1 by the final clamp, so this resets any
                    ' overdial.
                    EVAgentsMultiplier = 0

                ElseIf Not MaxLinesReached AndAlso
                        abandonRate100 < abandonRateIndicatorTargetValueSecondary AndAlso
                        abandonRate200 < abandonRateIndicatorTargetValueSecondary AndAlso
                        (CallCounter10000.AbandonRate() <= targetAbandonRateFactor OrElse
                        Math.Max(abandonRate100, abandonRate200) < Math.Min(targetAbandonRateFactor, abandonRateIndicatorTargetValueSecondary) / 2) Then

                    If changeLastARateIndicator < 0 AndAlso
                       abandonRateIndicatorValue < abandonRateIndicatorTargetValue - 0.01 AndAlso
                       CallCounter10000.AbandonRate() < targetAbandonRateFactor * 0.85 Then
                        EVAgentsMultiplierDelta = 0.08
                    ElseIf changeLastARateIndicator < 0 AndAlso
                           abandonRateIndicatorValue < abandonRateIndicatorTargetValue - 0.007500000000000002 AndAlso
                           CallCounter10000.AbandonRate() < targetAbandonRateFactor * 0.85 Then
                        EVAgentsMultiplierDelta = 0.06
                    ElseIf abandonRateIndicatorValue < abandonRateIndicatorTargetValue - 0.005 AndAlso
                           CallCounter10000.AbandonRate() < targetAbandonRateFactor * 0.95 Then
                        EVAgentsMultiplierDelta = 0.04
                    ElseIf abandonRateIndicatorValue < abandonRateIndicatorTargetValue - 0.0025 OrElse
                           (abandonRateIndicatorValue < abandonRateIndicatorTargetValue + 0.005 AndAlso changeLastARateIndicator < -0.002) Then
                        'Middle
                        EVAgentsMultiplierDelta = 0.02
                    ElseIf abandonRateIndicatorValue < targetAbandonRateFactor OrElse
                           (abandonRateIndicatorValue < targetAbandonRateFactor + 0.005 AndAlso changeLastARateIndicator < -0.001) Then
                        'Low
                        EVAgentsMultiplierDelta = 0.01
                    ElseIf abandonRateIndicatorValue < targetAbandonRateFactor - 0.005 Then
                        'Very Low
                        EVAgentsMultiplierDelta = 0.005
                    End If

                    If EVAgentsMultiplierDelta > 0 Then
                        ' Near the barriers the increase is halved, and halved again at barrier 1,
                        ' once the indicator's abandoned count exceeds two or three times the
                        ' target rate value.
                        If EVAgentsMultiplier + EVAgentsMultiplierDelta > EVAgentsMultBarrier2 AndAlso
                        Me.AbandonRateIndicator.Abandoned > Me.AbandonRateIndicator.TargetAbandonRate * 2 Then
                            Trace.Info(Name, " -dlr- abandon rate agent multiplier barrier 2 reached")
                            EVAgentsMultiplierDelta /= 2
                        End If

                        If EVAgentsMultiplier + EVAgentsMultiplierDelta > EVAgentsMultBarrier1 AndAlso
                            Me.AbandonRateIndicator.Abandoned > Me.AbandonRateIndicator.TargetAbandonRate * 3 Then
                            Trace.Info(Name, " -dlr- abandon rate agent multiplier barrier 1 reached")
                            EVAgentsMultiplierDelta /= 2
                        End If
                    End If

                ElseIf abandonRate100 > abandonRateIndicatorTargetValueSecondary AndAlso
                        abandonRate200 > abandonRateIndicatorTargetValueSecondary Then

                    If abandonRateIndicatorValue > abandonRateIndicatorTargetValue + 0.0075 AndAlso
                        abandonRate200 > targetAbandonRateFactor * 2 Then
                        EVAgentsMultiplierDelta = -0.15000000000000002
                    ElseIf abandonRateIndicatorValue > abandonRateIndicatorTargetValue + 0.0075 Then
                        EVAgentsMultiplierDelta = -0.1
                    ElseIf abandonRateIndicatorValue > abandonRateIndicatorTargetValue + 0.005 Then
                        EVAgentsMultiplierDelta = -0.05
                    ElseIf abandonRateIndicatorValue > abandonRateIndicatorTargetValue + 0.0025 OrElse changeLastARateIndicator > 0.002 Then
                        'Middle
                        EVAgentsMultiplierDelta = -0.02
                    ElseIf abandonRateIndicatorValue > abandonRateIndicatorTargetValue OrElse changeLastARateIndicator > 0.001 Then
                        'Low
                        EVAgentsMultiplierDelta = -0.01
                    Else
                        EVAgentsMultiplierDelta = -0.005
                    End If

                End If

            End If

            ' Emergency brake: when both short windows exceed twice the rate plus one point and
            ' the planned change would not cut enough, the excess over 1 is cut to 60 percent and
            ' the barriers are set to 90 and 80 percent of it. Example: multiplier 1.5 becomes
            ' 1.3, barrier 1 becomes 1.45 and barrier 2 becomes 1.4.
            If abandonRate100 > targetAbandonRateFactor * 2 + 0.01 AndAlso
                abandonRate200 > targetAbandonRateFactor * 2 + 0.01 AndAlso
                abandonRate100 > abandonRateIndicatorTargetValueSecondary * 2 + 0.01 AndAlso
                abandonRate200 > abandonRateIndicatorTargetValueSecondary * 2 + 0.01 AndAlso
                EVAgentsMultiplier > 1 AndAlso
                EVAgentsMultiplier + EVAgentsMultiplierDelta > 1 + (EVAgentsMultiplier - 1) * 0.6 Then

                EVAgentsMultBarrier1 = 1 + (EVAgentsMultiplier - 1) * 0.9
                EVAgentsMultBarrier2 = 1 + (EVAgentsMultiplier - 1) * 0.8
                EVAgentsMultiplier = 1 + (EVAgentsMultiplier - 1) * 0.6
                Trace.Info(Name, " -dlr- abandon rate 100 , 200 > (target * 2) + 0.01")

            ElseIf AbandonRateIndicator.NumberOfCalls > 500 OrElse EVAgentsMultiplierDelta < 0 Then
                If EVAgentsMultiplierDelta >= 0 Then
                    If EVAgentsMultiplier > EVAgentsMultBarrier1 Then
                        EVAgentsMultBarrier1 = EVAgentsMultiplier
                    End If
                    If EVAgentsMultiplier > EVAgentsMultBarrier2 Then
                        EVAgentsMultBarrier2 = EVAgentsMultiplier
                    End If
                End If
                EVAgentsMultiplier += EVAgentsMultiplierDelta
            End If

            ' Keeps the invariant that the multiplier is 1 whenever the bound is positive, and
            ' otherwise within 1..MaxEVAgentsMultiplier.
            If EVAgentsMultiplier < 1 OrElse ProbabilityBound > 0 Then
                EVAgentsMultiplier = 1
            ElseIf EVAgentsMultiplier > MaxEVAgentsMultiplier Then
                EVAgentsMultiplier = MaxEVAgentsMultiplier
            End If

            Trace.Info(Name, " -dlr- abandon rate admin:  ", (AbandonRateForAdminConsole / 10000))
            Trace.Info(Name, " -dlr- abandon rate 20000:  ", abandonRate20000, " # " & CallCounter20000.Abandoned & " / " & CallCounter20000.AllCalls)

            Trace.Info(Name, " -dlr- abandon rate traget:           ", targetAbandonRate, " ( ", targetAbandonRateFactor, ")")
            Trace.Info(Name, " -dlr- abandon rate secondary traget: ", StatisticsHelper.TrimString(abandonRateIndicatorTargetValueSecondary, 5))
            Trace.Info(Name, " -dlr- abandon rate indicator target: ", StatisticsHelper.TrimString(abandonRateIndicatorTargetValue, 5))
            Trace.Info(Name, " -dlr- abandon rate indicator:  ", abandonRateIndicatorValue, ", delta: ", abandonRateDelta, ", # " & AbandonRateIndicator.Abandoned & " / " & AbandonRateIndicator.NumberOfCalls)
            Trace.Info(Name, " -dlr- abandon rate indicator change:       ", changeLastARateIndicator)
            Trace.Info(Name, " -dlr- abandon rate  2000:  ", abandonRate2000)
            Trace.Info(Name, " -dlr- abandon rate   200:  ", abandonRate200)
            Trace.Info(Name, " -dlr- abandon rate   100:  ", abandonRate100)
            Trace.Info(Name, " -dlr- (abandon rate) probability bound: ", ProbabilityBound, ", delta: " & probabilityBoundDelta)
            Trace.Info(Name, " -dlr- abandon rate agent multiplier: ", EVAgentsMultiplier, ", delta: ", EVAgentsMultiplierDelta)
            Trace.Info(Name, " -dlr- abandon rate agent multiplier barrier 1: ", EVAgentsMultBarrier1)
            Trace.Info(Name, " -dlr- abandon rate agent multiplier barrier 2: ", EVAgentsMultBarrier2)
            Trace.Info(Name, " -dlr- abandon rate: ", Abandoned, " / ", NotAbandoned)
            Trace.Info(Name, " -dlr- (abandon rate) Max lines reached: ", MaxLinesReached)
            Trace.Info(Name, " -dlr- (abandon rate) -----------------------------------------------------------")

        End If

    End Sub

    ''' <summary>
    ''' Finds power sessions whose call reports isUnregistered, hooks on all their lines and then
    ''' removes them; collecting first keeps the removal out of the enumeration over the dictionary.
    ''' </summary>
    Private Sub CheckSessions()
        Try
            Dim deadSessions As List(Of PowerDialerSession) = New List(Of PowerDialerSession)
            For Each session As PowerDialerSession In PowerDialerSessions.Values
                If session.PhoneCall IsNot Nothing Then
                    If session.PhoneCall.isUnregistered Then
                        session.HookOnAllLines()
                        deadSessions.Add(session)
                    End If
                End If
            Next

            For Each deadSession As PowerDialerSession In deadSessions
                Try
                    Trace.Info("Remove dead Session ", deadSession.MyGUID)
                    PowerDialerSessions.TryRemove(deadSession.MyGUID, Nothing)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            Next
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            ' Runs even after an error, so the tick handler's ten-second spacing is measured from
            ' the end of this sweep.
            SessionCheckTime = wellevex.ServerTime.Now
        End Try

    End Sub

    ''' <summary>
    ''' Returns the agents that can take a call now: present, logged in, neither active nor in agent
    ''' wrapup, and qualified in skill and language for this campaign's call type. For Nipo
    ''' campaigns an agent must also be assigned to this campaign.
    ''' </summary>
    Public Function GetUsableAgents() As List(Of Agent)
        GetUsableAgents = New List(Of Agent)
        Try
            Dim sqt As GeneralEnums.SkillQualificationType
            sqt = If(ConversationType = VellaTo.ConversationType.PreviewDialer, GeneralEnums.SkillQualificationType.PreviewCall,
                                                                                    GeneralEnums.SkillQualificationType.PredictiveCall)
            For Each a As Agent In _agents.Values
                ' Errors are caught per agent, so a failing agent is only left out of the list
                ' while the others are still checked.
                Try

                    ' Agents are skipped when missing, logged out, or busy through Activity or
                    ' their wrapup, or when they lack the campaign's skill or language
                    ' qualification.
                    If a Is Nothing OrElse (a.Activity OrElse a.Wrapup(GeneralEnums.ActionActivator.ByAgent, Nothing)) OrElse Not a.Login Then

                        ' skip agent
                        Continue For

                    Else

                        If Not a.HasSkillQualification(Me.ID, sqt, Me.EscalationConfiguration.MinSkillQualification) OrElse
                            Not a.HasLanguageQualification(Me.Language, Me.EscalationConfiguration.MinLanguageQualification) Then

                            ' skip agent
                            Continue For

                        Else

                            'add agent...
                            If Me.ContactDatasourceType = GeneralEnums.ContactDatasourceType.Nipo AndAlso (a.AvailableForNipoCampaign Is Nothing OrElse a.AvailableForNipoCampaign.ID <> Me.ID) Then
                                Continue For
                            End If

                            ' The function-name variable holds the result, so the list built so
                            ' far is returned even if the outer loop fails.
                            GetUsableAgents.Add(a)

                        End If
                    End If

                Catch exInner As Exception
                    Trace.Error(exInner)
                End Try

            Next

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function


#Region "Session counter"

    Public ReadOnly Property AgentCount As Integer
        Get
            Return _agents.Count
        End Get
    End Property

    ''' <summary>
    ''' Agents are keyed by their ID, so membership is by ID, not by object identity.
    ''' </summary>
    Public Function ContainsAgent(ByVal agent As Agent) As Boolean
        Return _agents.ContainsKey(agent.ID)
    End Function

    Public Sub AddAgent(ByVal Agent As Agent)
        ' A second add with the same ID keeps the first Agent object.
        If Not _agents.ContainsKey(Agent.ID) Then _agents.TryAdd(Agent.ID, Agent)
    End Sub

    Public Sub RemoveAgent(Agent As Agent)
        If _agents.ContainsKey(Agent.ID) Then
            _agents.TryRemove(Agent.ID, Nothing)
        End If

    End Sub

    Public Sub ClearAgents()
        Try
            Trace.Info("Clear agents")
            _agents.Clear()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Message Communication"

    Private _Overdial As Double
    ''' <summary>
    ''' Only an actual change is broadcast, and admin clients receive the value minus 100, e.g. 130
    ''' is sent as 30.
    ''' </summary>
    Property Overdial As Double
        Set(value As Double)
            If _Overdial <> value Then
                _Overdial = value
                SendMessagesToAll.Admin_SendAll(New MSG_Campaign_EffectiveOverdial With {
                    .SkillID = Me.ID,
                    .EffectiveOverdial = Overdial - 100
                })
            End If
        End Set
        Get
            Return _Overdial
        End Get
    End Property


    ''' <summary>
    ''' Uses the non-short-circuit And, so HolidayClosed and its lock are evaluated even when the
    ''' calendar is closed.
    ''' </summary>
    ReadOnly Property Open As Boolean
        Get
            ' All three conditions must hold. HolidayClosed already accounts for DialOnHoliday.
            Return CalendarOpen And Not HolidayClosed And ManualOpen
        End Get
    End Property

    ReadOnly Property CalendarOpen As Boolean
        Get
            ' The campaign is inside business hours when the business-hours calendar returns a
            ' current appointment.
            Return Not (Business_Hours Is Nothing) AndAlso Not (Business_Hours.GetAppointment() Is Nothing)
        End Get
    End Property

    ReadOnly Property ConstraintOpen As Boolean
        Get
            Return Not (Constraint_Hours Is Nothing) AndAlso Not (Constraint_Hours.GetAppointment() Is Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the contact manager; with none set there is nothing to send.
    ''' </summary>
    Public Sub SendCachedContacts()
        If _contactManager IsNot Nothing Then
            _contactManager.SendCachedContacts()
        End If
    End Sub


    ''' <summary>
    ''' Starts a day in the past so the first exception is sent right away.
    ''' </summary>
    Private ExceptionLastSendoutTime As DateTime = wellevex.ServerTime.Now.AddDays(-1)

    ''' <summary>
    ''' Sends at most one exception message to admin clients per 60 seconds; others arriving within
    ''' that window are dropped.
    ''' </summary>
    Public Sub SendCampaignException(ByVal Exception As Exception, ByVal ExceptionString As String)
        If (wellevex.ServerTime.Now - ExceptionLastSendoutTime).TotalSeconds > 60 Then
            SendMessagesToAll.Admin_SendAll(New MSG_Campaign_Exception With {.CampaignID = ID, .Exception = Exception.Message, .ExceptionString = ExceptionString})
            ExceptionLastSendoutTime = wellevex.ServerTime.Now
        End If
    End Sub

    Public Sub TraceEventCount()
        Try
            GlobalDistributions.TraceEventcount(Me.ID)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds this campaign's classifications from the classifier set stored under the key False,
    ''' keeping only those whose SkillID is this campaign's ID. A duplicate classifier ID makes Add
    ''' throw, which ends loading with the classifiers added so far.
    ''' </summary>
    Public Sub LoadCallClassifications()
        Try
            Trace.Info("Load CallClassification")
            If (CallClassifications Is Nothing) Then
                CallClassifications = New Dictionary(Of Integer, GeneralDefinitions.Struct_Classifier)
            End If
            CallClassifications.Clear()
            If CallClassificationAdminTasks.Classifiers IsNot Nothing Then
                If (CallClassificationAdminTasks.Classifiers.ContainsKey(False)) Then
                    If (Not CallClassificationAdminTasks.Classifiers(False) Is Nothing) Then
                        For Each classifier As ContactClassifier In CallClassificationAdminTasks.Classifiers(False).Values
                            If classifier.SkillID = Me.ID Then
                                CallClassifications.Add(classifier.ID, classifier.Classification)
                            End If
                        Next
                    End If
                End If
            End If
            Trace.Info(CallClassifications.Count, " classifiers loaded")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the timer if the object is finalized; any error there is ignored.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            If TriggerTimer IsNot Nothing Then
                TriggerTimer.Stop()
            End If
        Catch ex As Exception
        End Try

    End Sub
End Class
