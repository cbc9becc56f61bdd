' Keeps the power dialer connected to the PBX through a COM line manager object and routes that
' object's line notifications to the dialer sessions. LogonPowerDialer and LogoffPowerDialer run
' one at a time under PDLogonLock. They create or release Dialer, register it with the first
' cluster member flagged for dialer use, and rebuild DialerLines. A ten-second timer re-checks the
' logon state and logs on again when it has been lost. COM notifications are queued and signalled
' through WaitMessage, and RunPowerDialerLineMessageLoop drains that queue in a blocking loop,
' decoding line and state according to the line manager version and offering each event to the
' registered handlers until one claims it. ActivateAgentsForPowerCalls is a second blocking loop
' that wakes on GetNextAgentForCampaigns; StopPowerHandler sets both events so that both loops can
' notice ServerStopped and end.
Imports wellevex.Tracing.TraceSwitches
Imports wellevex.Messaging
Imports IpPbx
Imports VellaTo
Imports VellaTo.AdministratorMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports wellevex.DataFlow.PowerDialer
Imports VellaTo.SwyxWareRelated

Module PowerDialerGeneral

    ''' <summary>
    ''' Created anew only after a logon that succeeds, and set to Nothing when the logon fails or
    ''' the line manager is killed. The message loop and CloseAllLines read handlers from whichever
    ''' instance is current when they run.
    ''' </summary>
    Public DialerLines As PowerDialerLines

    ''' <summary>
    ''' Connection to SwyxWare for PowerDialer
    ''' </summary>
    Public WithEvents Dialer As IpPbx.CLMgrLib.ClientLineMgrClass

    ''' <summary>
    ''' Filled by GetVersion after every logon attempt, whether or not it succeeded. Its major and
    ''' minor numbers choose which line-state message form is decoded. While it still holds default
    ''' zeros, no version branch matches and line-state messages are ignored.
    ''' </summary>
    Public LineManagerVersion As CLMgrLib.CLMGRVERSIONINFO

    ''' <summary>
    ''' Auto-reset event: each Set releases one pass of ActivateAgentsForPowerCalls. Several Sets
    ''' made before that loop waits again collapse into a single pass.
    ''' </summary>
    Public GetNextAgentForCampaigns As New System.Threading.AutoResetEvent(False)

    ''' <summary>
    ''' Started by RunPowerDialerLineMessageLoop. Because the timer repeats, Elapsed fires every
    ''' 10000 ms until the handler stops the timer once ServerStopped is set.
    ''' </summary>
    Public WithEvents CheckLineManager As New System.Timers.Timer(10000) ' Interval: 10 Sekunden

    ''' <summary>
    ''' 4 Minuten
    ''' </summary>
    Dim RampUpTime As Integer = 240

    ''' <summary>
    ''' Cached result of PowerDialerLogonState taken after registration. It is cleared by
    ''' KillLineManager, by the timer when the logon is lost, and by a COM failure during logoff.
    ''' LogonPowerDialer skips re-registration while this is True and the logon data is unchanged.
    ''' </summary>
    Public PowerDialerPhoneLoggedOn As Boolean = False

    ''' <summary>
    ''' Serializes LogonPowerDialer and LogoffPowerDialer. SyncLock is re-entrant on the same
    ''' thread, so the reconnect that LogoffPowerDialer starts in its Finally block can take the
    ''' lock again without deadlocking.
    ''' </summary>
    Private Dim PDLogonLock As New Object()

    ''' <summary>
    ''' Counts every session except those whose call has a dummy agent. Sessions with no call, or a
    ''' call with no agent, are counted. Example: three sessions, one with a dummy agent and one
    ''' without a PhoneCall, give 2. If enumeration throws, the count reached so far is returned.
    ''' </summary>
    Function CountablePowerDialerSessions(CMP As Campaign) As Integer
        CountablePowerDialerSessions = 0
        Try
            For Each Session As PowerDialerSession In CMP.PowerDialerSessions.Values
                If (Session.PhoneCall IsNot Nothing AndAlso Session.PhoneCall.Agent IsNot Nothing AndAlso Session.PhoneCall.Agent.IsDummy) Then
                Else
                    CountablePowerDialerSessions += 1
                End If
            Next
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Logged on means Dialer exists, the current user and current server are both non-empty, and
    ''' the server-up flag is non-zero. Any exception, COM or otherwise, counts as not logged on, so
    ''' callers never see an exception from here.
    ''' </summary>
    Private Function PowerDialerLogonState() As Boolean
        '
        ' Is it powerdialer needed and is the PowerDialer logged on
        '
        Try
            If (Dialer Is Nothing) Then
                PowerDialerTrace.Info("Logonstate is False")
                Return False
            Else
                PowerDialerTrace.Info("Logonstate is (User: ", Dialer.DispGetCurrentUser, ") (PBXUp: ", Dialer.DispIsServerUp, ") (Server: ", Dialer.DispGetCurrentServer, ")")
                Return (Dialer.DispGetCurrentUser <> "") And (Dialer.DispIsServerUp <> 0) And (Dialer.DispGetCurrentServer <> "")
            End If
        Catch ex As System.Runtime.InteropServices.COMException
            PowerDialerTrace.Info("Logonstate is False,COMEX")
            Return False
        Catch ex As Exception
            If PowerDialerTraceSwitch.TraceError Then
                PowerDialerTrace.Error(ex)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tears the dialer down completely. LogonPowerDialer calls it when the logon state is False,
    ''' so that a new ClientLineMgrClass is created only after running line manager processes are
    ''' gone and the old line and conversation state is dropped.
    ''' </summary>
    Private Sub KillLineManager()
        '
        '  Check if the PowerDialer Process is running
        '
        Try
            If (Not DialerLines Is Nothing) Then
                DialerLines.Reset()
            End If
            ' Cleared before the processes are killed, so a concurrent timer tick that reads the
            ' flag already sees the dialer as logged off.
            PowerDialerPhoneLoggedOn = False
            PowerDialerTrace.Info("Stop running CLMgr.exe")

            Dim allProcs() As Process = Process.GetProcesses
            Dim i As Integer = 0
            Do While i < allProcs.Length
                Dim aProc As Process = allProcs(i)
                ' Matching is by substring of the upper-cased process name, so every process whose
                ' name contains CLMGR is terminated. A process that cannot be killed is logged,
                ' and the loop goes on with the rest.
                If (aProc.ProcessName.ToUpper.Contains("CLMGR")) Then
                    PowerDialerTrace.Info("CLMgr.exe found, KILL")
                    Try
                        aProc.Kill()
                    Catch ex As Exception
                        PowerDialerTrace.Info("Stopping CLMgr failed.")
                    End Try
                End If
                i += 1
            Loop

            DialerLines = Nothing
            ' Conversations attached to a campaign are removed through ConversationAdminTasks
            ' together with the lines. Conversations without a campaign stay.
            For Each Conversation In ConversationAdminTasks.Conversations.Values.Where(Function(C) Not C.Campaign Is Nothing AndAlso Not C.Campaign Is Nothing)
                ConversationAdminTasks.RemoveContact(Conversation)
            Next

            Try
                Dialer = Nothing
            Catch ex As Exception
            End Try
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Backing value for PowerDialerWarningSend; it is only meaningful within one minute of
    ''' PowerDialerWarningSendTime.
    ''' </summary>
    Private _PowerDialerWarningSend As Boolean = False
    ''' <summary>
    ''' Starts one hour in the past, so the first read of PowerDialerWarningSend returns False and
    ''' the first failure is reported at once.
    ''' </summary>
    Private PowerDialerWarningSendTime As DateTime = wellevex.ServerTime.Now.AddHours(-1)

    ''' <summary>
    ''' Throttles the "power dialer down" admin message to about once per minute. The getter returns
    ''' the stored flag only within a minute of the last timestamp, otherwise False. The setter
    ''' moves the timestamp only once that minute has passed. Example: a failure at 10:00:00 sends
    ''' and stamps; a failure at 10:00:30 reads True and is suppressed; a failure at 10:01:05 reads
    ''' False and sends again.
    ''' </summary>
    Private Property PowerDialerWarningSend As Boolean
        Get
            If (wellevex.ServerTime.Now - PowerDialerWarningSendTime).TotalMinutes < 1 Then Return _PowerDialerWarningSend
            Return False
        End Get
        Set(value As Boolean)
            _PowerDialerWarningSend = value
            If (wellevex.ServerTime.Now - PowerDialerWarningSendTime).TotalMinutes < 1 Then Return
            PowerDialerWarningSendTime = wellevex.ServerTime.Now()
        End Set
    End Property

    ''' <summary>
    ''' True as soon as one non-null cluster member is flagged UseForDialer. A missing member list
    ''' produces a warning, and any exception produces False.
    ''' </summary>
    Private Function PowerDialerCanLogin() As Boolean
        Try
            If (MCCServerData.PBXClusterMembers IsNot Nothing) Then
                For Each PBX As Struct_PBXClusterMember In MCCServerData.PBXClusterMembers
                    If (PBX Is Nothing) Then Continue For
                    If (PBX.UseForDialer) Then Return True
                Next
            Else
                PowerDialerTrace.Warning("No PBX cluster member configured.")
            End If
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Registers the dialer with the PBX, either with explicit logon data or with configured
    ''' defaults. It does nothing unless a predictive campaign is active or logon data was supplied,
    ''' and a dialer-capable PBX exists. Re-registration happens only when not logged on or when the
    ''' logon data changed. The result is reported to all clients only for explicit requests.
    ''' </summary>
    Public Sub LogonPowerDialer(Optional NewLogonData As Struct_PowerDialerLogonData = Nothing)
        SyncLock PDLogonLock
            Try
                ' Explicit logon data forces an attempt even with no active predictive campaign.
                ' Without any member flagged for dialer use, only the "Login not possible" reply
                ' is sent, and only for explicit requests.
                If (CampaignAdminTasks.HasActivePredictiveCampaign() Or NewLogonData IsNot Nothing) AndAlso PowerDialerCanLogin() Then
                    Try
                        Dim LogonData = NewLogonData

                        ' With NewLogonData Nothing, LogonData is still Nothing at this point. The
                        ' comparison is then against the data stored by the previous attempt,
                        ' which may have been the defaulted structure.
                        If Not PowerDialerPhoneLoggedOn Or LastLogonData <> LogonData Then
                            '
                            ' Only when server not stopped and powerdialer logged on to Line manager
                            '
                            If (Not ServerStopped) Then
                                '
                                ' No Logon information delivered, use default
                                '
                                If (LogonData Is Nothing) Then
                                    ' Defaults come from server configuration. With Windows logon,
                                    ' user name and password are left unset and only
                                    ' UseWindowsLogon is True.
                                    LogonData = New Struct_PowerDialerLogonData()
                                    With LogonData
                                        If Not MCCServerData.PowerDialerConnectAsWindowsUser Then
                                            .Password = MCCServerData.PowerDialerPassword
                                            .UserName = MCCServerData.PowerDialerUser
                                        End If
                                        .UseWindowsLogon = MCCServerData.PowerDialerConnectAsWindowsUser
                                    End With
                                End If

                                ' A lost logon means any line manager processes are killed and all
                                ' dialer state is dropped. A live logon instead has its current
                                ' user released before the replacement object below registers.
                                If (Not PowerDialerLogonState()) Then
                                    KillLineManager()
                                Else
                                    If (Not Dialer Is Nothing) Then
                                        Dialer.ReleaseUserEx()
                                    End If
                                End If

                                Try
                                    PowerDialerTrace.Info("Try to create new Line manager session")
                                    ' A fresh object is created on every attempt. Assigning the
                                    ' WithEvents field moves the DispOnLineMgrNotification handler
                                    ' from the old object to this one.
                                    Dialer = New CLMgrLib.ClientLineMgrClass()
                                    Try
                                        If (MCCServerData.PBXClusterMembers IsNot Nothing) Then
                                            ' Only the first non-null member flagged UseForDialer
                                            ' is used, because of Exit For. Example: members A
                                            ' (not flagged), B (flagged, empty PBXServer) and C
                                            ' (flagged) — B is chosen, nothing is registered, and
                                            ' C is never tried.
                                            For Each PBXClusterMember In MCCServerData.PBXClusterMembers
                                                If (PBXClusterMember Is Nothing) Then Continue For
                                                If (Not PBXClusterMember.UseForDialer) Then Continue For
                                                If Not String.IsNullOrEmpty(PBXClusterMember.PBXServer) Then
                                                    ' Without a configured standby, the master server
                                                    ' name is passed for both master and standby.
                                                    Dim PbxStandby As String = If(String.IsNullOrEmpty(PBXClusterMember.PBXStandby), PBXClusterMember.PBXServer, PBXClusterMember.PBXStandby)
                                                    If (LogonData.UseWindowsLogon) Then
                                                        PowerDialerTrace.Info("Try to connect to PBX ", PBXClusterMember.PBXServer, " [", PbxStandby, "] with Service Account Data")
                                                        Dim ic As String
                                                        ' The Windows-logon call passes Nothing for user and
                                                        ' password; the other branch passes the configured
                                                        ' credentials.
                                                        Dialer.RegisterUserEx(PBXClusterMember.PBXServer, PbxStandby, Nothing, Nothing, 2, 0, ic)
                                                    Else
                                                        PowerDialerTrace.Info("Try to connect to PBX ", PBXClusterMember.PBXServer, " [", PbxStandby, "] with Username ", LogonData.UserName, " and password ******")
                                                        Dim ic As String
                                                        Dialer.RegisterUserEx(PBXClusterMember.PBXServer, PbxStandby, LogonData.UserName, LogonData.Password, 1, 0, ic)
                                                    End If

                                                    ' A Shared setting on PowerDialerLines, taken from
                                                    ' the member the dialer registered with.
                                                    PowerDialerLines.DTMFDetectionMode = PBXClusterMember.DTMFMode
                                                End If
                                                Exit For
                                            Next
                                        Else
                                            PowerDialerTrace.Warning("No PBX cluster member configured.")
                                        End If

                                        ' Success is not taken from RegisterUserEx but read back
                                        ' from the line manager's current user, server and
                                        ' server-up state.
                                        PowerDialerPhoneLoggedOn = PowerDialerLogonState()

                                        If PowerDialerPhoneLoggedOn Then
                                            ' Line count: Testing new line count up to 1024 Lines (new upper limit)
                                            Const linecount As Integer = 1024
                                            ' The 1024 used here must match the 1 To 1024 loop in
                                            ' LogoffPowerDialer and the timer's
                                            ' DispSetNumberOfLines(1024).
                                            Dialer.DispSetNumberOfLines(linecount)
                                            PowerDialerTrace.Info("Linecount set to ", linecount)

                                            ' The message loop reads handlers from this new
                                            ' instance from now on.
                                            DialerLines = New PowerDialerLines
                                        Else
                                            DialerLines = Nothing
                                        End If
                                        PowerDialerTrace.Info("Logonstate is ", PowerDialerPhoneLoggedOn)

                                        Try
                                            ' If GetVersion throws, LineManagerVersion keeps its
                                            ' earlier value and decoding continues with the old
                                            ' version rules.
                                            Dialer.GetVersion(LineManagerVersion)
                                            PowerDialerTrace.Info("Linemanager used ", LineManagerVersion.dwMajorVersion, ".", LineManagerVersion.dwMinorVersion, ".", LineManagerVersion.dwBuildNumber)
                                        Catch ex As Exception
                                            PowerDialerTrace.Error(ex)
                                        End Try

                                        If (PowerDialerPhoneLoggedOn) Then
                                            EventLogWriter.WriteEventLog(EventLogWriter.LogSources.Client, EventLogID.PowerDialerLoggedInSuccess, String.Empty)
                                            ' Resetting the throttle lets the next failure be
                                            ' reported immediately.
                                            PowerDialerWarningSend = False
                                            SendMessagesToAll.Admin_SendAll(New MSG_Admin_PowerDialerState With {.State = True})
                                        Else
                                            ' The failure event names the same member that was
                                            ' chosen for registration and states which credentials
                                            ' were used. The admin broadcast is throttled through
                                            ' PowerDialerWarningSend.
                                            If (MCCServerData.PBXClusterMembers IsNot Nothing) Then
                                                For Each PBXClusterMember In MCCServerData.PBXClusterMembers
                                                    If (PBXClusterMember IsNot Nothing AndAlso PBXClusterMember.UseForDialer) Then
                                                        If Not String.IsNullOrEmpty(PBXClusterMember.PBXServer) Then
                                                            Dim PbxStandby As String = If(String.IsNullOrEmpty(PBXClusterMember.PBXStandby), PBXClusterMember.PBXServer, PBXClusterMember.PBXStandby)
                                                            If (LogonData.UseWindowsLogon) Then
                                                                EventLogWriter.WriteEventLog(EventLogWriter.LogSources.Client, EventLogID.PowerDialerLoggedInFailure, "Used windows account information of service to connect to Master " + PBXClusterMember.PBXServer + " and Standby " + PbxStandby)
                                                            Else
                                                                EventLogWriter.WriteEventLog(EventLogWriter.LogSources.Client, EventLogID.PowerDialerLoggedInFailure, "Used PBX logon failed for " + LogonData.UserName + " to connect to Master " + PBXClusterMember.PBXServer + " and Standby " + PbxStandby)
                                                            End If
                                                        End If
                                                        Exit For
                                                    End If
                                                Next
                                                If Not PowerDialerWarningSend Then
                                                    PowerDialerWarningSend = True
                                                    SendMessagesToAll.Admin_SendAll(New MSG_Admin_PowerDialerState With {.State = False})
                                                End If
                                            Else
                                                PowerDialerTrace.Warning("No PBX cluster member configured.")
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' Catches failures thrown after the object was created,
                                        ' such as during registration, line setup or reporting.
                                        EventLogWriter.WriteEventLog(EventLogWriter.LogSources.Client, EventLogID.PowerDialerLoggedInFailure, ex.Message)
                                        PowerDialerTrace.Info("Comex: Is SwyxIT! installed and Linemanager DCOM configured?")
                                        If (PowerDialerTraceSwitch.TraceError) Then
                                            PowerDialerTrace.Error(ex)
                                        End If
                                        If Not PowerDialerWarningSend Then
                                            PowerDialerWarningSend = True
                                            SendMessagesToAll.Admin_SendAll(New MSG_Admin_PowerDialerState With {.State = False, .Details = ex.Message})
                                        End If
                                    End Try
                                Catch ex As System.Runtime.InteropServices.COMException
                                    ' Only the object creation at the top of the outer Try can
                                    ' reach these handlers, since the inner Try catches everything
                                    ' after it. A COM failure here is logged under its own event
                                    ' ID.
                                    EventLogWriter.WriteEventLog(EventLogWriter.LogSources.Client, EventLogID.PowerDialerSoftphoneInstalled, ex.Message)
                                    PowerDialerTrace.Info("Is SwyxIT! installed and Linemanager DCOM configured?")
                                    If (PowerDialerTraceSwitch.TraceError) Then
                                        PowerDialerTrace.Error(ex)
                                    End If
                                    If Not PowerDialerWarningSend Then
                                        PowerDialerWarningSend = True
                                        SendMessagesToAll.Admin_SendAll(New MSG_Admin_PowerDialerState With {.State = False, .Details = ex.Message})
                                    End If
                                Catch ex As Exception
                                    EventLogWriter.WriteEventLog(EventLogWriter.LogSources.Client, EventLogID.PowerDialerLoggedInFailure, ex.Message)
                                    PowerDialerTrace.Info("Is SwyxIT! installed and Linemanager DCOM configured?")
                                    If (PowerDialerTraceSwitch.TraceError) Then
                                        PowerDialerTrace.Error(ex)
                                    End If
                                    If Not PowerDialerWarningSend Then
                                        PowerDialerWarningSend = True
                                        SendMessagesToAll.Admin_SendAll(New MSG_Admin_PowerDialerState With {.State = False, .Details = ex.Message})
                                    End If
                                End Try
                            End If
                            '
                            ' Send current state to all clients
                            '
                            Try
                                ' The state is read again, not taken from
                                ' PowerDialerPhoneLoggedOn, and is sent only when a client
                                ' supplied logon data.
                                If (NewLogonData IsNot Nothing) Then SendMessagesToAll.Response_PowerDialerLoggedon_ALL(PowerDialerLogonState.ToString(), NewLogonData)
                            Catch ex As Exception
                                PowerDialerTrace.Error(ex)
                            End Try
                            ' Recorded even when the attempt failed or was skipped because the
                            ' server is stopping, so an identical later request re-registers only
                            ' while not logged on.
                            LastLogonData = LogonData
                        Else
                            Try
                                ' Already logged on with unchanged data: the current state is only
                                ' reported.
                                If (NewLogonData IsNot Nothing) Then SendMessagesToAll.Response_PowerDialerLoggedon_ALL(PowerDialerLogonState.ToString(), NewLogonData)
                            Catch ex As Exception
                                PowerDialerTrace.Error(ex)
                            End Try
                        End If
                    Catch ex As Exception
                        PowerDialerTrace.Error(ex)
                    End Try
                Else
                    Try
                        If (NewLogonData IsNot Nothing) Then SendMessagesToAll.Response_PowerDialerLoggedon_ALL("Login not possible, check configuration", NewLogonData)
                    Catch ex As Exception
                        PowerDialerTrace.Error(ex)
                    End Try
                End If
            Catch ex As Exception
                PowerDialerTrace.Error(ex)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Logon data of the most recent attempt, compared in LogonPowerDialer to decide whether to
    ''' register again.
    ''' </summary>
    Private LastLogonData As Struct_PowerDialerLogonData

    ''' <summary>
    ''' Hooks on every line, releases the PBX user and keeps the Dialer object. With the default
    ''' WithReconnect True, the Finally block immediately calls LogonPowerDialer unless the server
    ''' is stopping, so a plain call acts as a reconnect. Pass False to stay logged off.
    ''' PowerDialerPhoneLoggedOn is cleared here only on a COM exception.
    ''' </summary>
    Public Sub LogoffPowerDialer(Optional WithReconnect As Boolean = True)
        SyncLock PDLogonLock
            Try
                If (Not DialerLines Is Nothing) Then DialerLines.Reset()
                If (Not Dialer Is Nothing) Then
                    EventLogWriter.WriteEventLog(EventLogWriter.LogSources.Client, EventLogID.PowerDialerLoggedOffSuccess, String.Empty)
                    PowerDialerTrace.Info("Unregister Power Dialer")
                    ' Lines are numbered from 1 to the 1024 lines set at logon. Lines the manager
                    ' does not return are skipped.
                    For LineNo As Integer = 1 To 1024
                        Dim Line As CLMgrLib.ClientLine = Dialer.DispGetLine(LineNo)
                        If (Not Line Is Nothing) Then
                            Line.DispHookOn()
                        End If
                    Next
                    Dialer.ReleaseUserEx()
                End If
            Catch ex As System.Runtime.InteropServices.COMException
                PowerDialerPhoneLoggedOn = False
                If (PowerDialerTraceSwitch.TraceError) Then
                    PowerDialerTrace.Error("", ex)
                End If
            Catch ex As Exception
                If (PowerDialerTraceSwitch.TraceError) Then
                    PowerDialerTrace.Error(ex)
                End If
            Finally
                If WithReconnect Then
                    If Not ServerStopped Then LogonPowerDialer()
                End If
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Takes the Int32 message parameter narrowed to UInt16. GetBytes uses machine byte order, so
    ''' on little-endian hosts index 0 is the low byte. Example: 0x0207 gives 7.
    ''' </summary>
    Function LowByte(Value As UInt16) As Integer
        Try
            Dim Bytes() As Byte
            Bytes = BitConverter.GetBytes(Value)
            Return Bytes(0)
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Counterpart of LowByte: on little-endian hosts it returns the upper byte, so 0x0207 gives 2.
    ''' </summary>
    Function HighByte(Value As UInt16) As Integer
        Try
            Dim Bytes() As Byte
            Bytes = BitConverter.GetBytes(Value)
            Return Bytes(1)
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' 7 bit gewandelt
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    Function LowByte7(Value As UInt16) As Integer
        Try
            Dim Bytes() As Byte
            Dim Result As Integer
            Bytes = BitConverter.GetBytes(Value)
            Result = Bytes(0)
            ' Adds bits 0–1 of the second byte as bits 8–9, giving a 10-bit line number from 0 to
            ' 1023. Example: 0x0E05 has bytes 05 and 0E; 0x0E And 3 is 2, so the result is 5 + 512
            ' = 517.
            Result += 256 * (Bytes(1) And 3)
            LowByte7 = Result
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Die oberen 6Bit vom zweiten Byte (sonst für Line gebraucht)
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    Function HighByte7(Value As UInt16) As Integer
        Try
            Dim Bytes() As Byte
            Dim Result As Integer
            Bytes = BitConverter.GetBytes(Value)
            ' Drops the two bits that LowByte7 uses and keeps the upper six, giving 0–63. Example:
            ' 0x0E05 has second byte 0x0E, and 0x0E >> 2 is 3.
            Result = CByte(Bytes(1) >> 2)
            HighByte7 = Result
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Holds one raw notification. As a Structure, each Enqueue stores its own copy of msg and
    ''' param.
    ''' </summary>
    Private Structure LineMessageBase
        Public msg As Int32
        Public param As Int32
    End Structure

    ''' <summary>
    ''' Auto-reset: notifications that arrive before the loop waits again produce only one wake.
    ''' That is why the loop drains the whole queue after each wake.
    ''' </summary>
    Dim WaitMessage As New System.Threading.AutoResetEvent(False)
    Private LineMessages As New Collections.Concurrent.ConcurrentQueue(Of LineMessageBase)()

    ''' <summary>
    ''' Only queues the notification and signals the loop. All handling, including logons that take
    ''' PDLogonLock, then runs on the loop's thread in arrival order rather than inside the COM
    ''' event.
    ''' </summary>
    Private Sub Dialer_DispOnLineMgrNotification(msg As Integer, param As Integer) Handles Dialer.DispOnLineMgrNotification
        Try
            Dim NewALMBase As LineMessageBase
            NewALMBase.msg = msg
            NewALMBase.param = param
            LineMessages.Enqueue(NewALMBase)
            WaitMessage.Set()
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks until ServerStopped is True, checked after each wake. StopPowerHandler supplies the
    ''' final wake. The logon watchdog timer is also started here, so it runs only once this loop
    ''' has been entered.
    ''' </summary>
    Public Sub RunPowerDialerLineMessageLoop()
        Try
            Dim LineMessage As LineMessageBase

            CheckLineManager.Start()

            Do
                Try
                    WaitMessage.WaitOne()
                    ' Drains until empty. A failed TryDequeue simply rechecks the count.
                    Do While LineMessages.Count > 0
                        If (LineMessages.TryDequeue(LineMessage)) Then
                            Dim Message As VellaTo.SwyxWareRelated.LineMessage = LineMessage.msg
                            If PowerDialerTraceSwitch.TraceVerbose Then PowerDialerTrace.Verbose("Received Power dialer line Manager with Message: ", Message, " Parameter is: ", LineMessage.param)
                            Select Case Message
                                ' Message von der Swyxware
                                Case VellaTo.SwyxWareRelated.LineMessage.WaveFilePlayed
                                    ' Message 31 Wave File gespielt, nur interessant für Power dialer
                                    Dim Line As Integer = LineMessage.param
                                    If PowerDialerTraceSwitch.TraceVerbose Then PowerDialerTrace.Verbose("Power dialer line Manager with Message: ", Message, " on Line: ", Line)
                                    ' Handlers are offered the event in HandlerList order, and the
                                    ' first that returns True consumes it. Handlers failing
                                    ' CheckHandler are removed and skipped.
                                    For Each Handler In DialerLines.HandlerList.Values
                                        If (CheckHandler(Handler)) Then
                                            If (Handler.WaveFilePlayed(Line)) Then Exit For
                                        End If
                                    Next
                                    ' Message 30 Line change normal Phone (bis Revision 19)
                                Case VellaTo.SwyxWareRelated.LineMessage.SIPRegistrationStateChanged
                                    '
                                    ' Message 30 Statuswechsel Agentphone (ab Revision 20)
                                    '
                                    If PowerDialerTraceSwitch.TraceVerbose Then PowerDialerTrace.Verbose("Power dialer line Manager with Message: ", Message, " Parameter is: ", LineMessage.param)
                                    ' Message 11 From PBX Logoff
                                Case VellaTo.SwyxWareRelated.LineMessage.ClientShutDownRequest
                                    If PowerDialerTraceSwitch.TraceVerbose Then PowerDialerTrace.Verbose("Power dialer line Manager with Message: ", Message, " Parameter is: ", LineMessage.param)
                                    If PowerDialerTraceSwitch.TraceInfo Then PowerDialerTrace.Info("Power dialer Logged Off from PBX, start new Login")
                                    ' The PBX ended the client session, so a new registration is
                                    ' attempted with default logon data.
                                    LogonPowerDialer()
                                    ' Message 5 PBX Up oder Down
                                Case VellaTo.SwyxWareRelated.LineMessage.ServerDownMessage
                                    If PowerDialerTraceSwitch.TraceVerbose Then PowerDialerTrace.Verbose("Power dialer line Manager with Message: ", Message, " Parameter is: ", LineMessage.param)
                                    ' PBX Server ist abgestürzt, die Verbindung vom CCServer abklemmen
                                    LogoffPowerDialer()
                                    ' Force open campaigns to manual close
                                    For Each Campaign In CampaignAdminTasks.AllCampaigns.Values
                                        If Campaign.Open Then
                                            Campaign.ManualOpen = False
                                            PowerDialerTrace.Info("Force Campaign ", Campaign.Name, " to manual close, PBX Server went down")
                                            CampaignAdminTasks.Save_Campaign(Campaign, True)
                                        End If
                                    Next

                                    ' Message 6 PBX Up
                                Case VellaTo.SwyxWareRelated.LineMessage.ServerUpMessage ' Message 6 PBX Up Wiederanmeldung
                                    If PowerDialerTraceSwitch.TraceVerbose Then PowerDialerTrace.Verbose("Power dialer line Manager with Message: ", Message, " Parameter is: ", LineMessage.param)
                                    LogonPowerDialer()
                                    ' Message 0 Line change
#Disable Warning BC42016 ' Konvertieren von "UInteger" in "Integer".
                                Case VellaTo.SwyxWareRelated.LineMessage.LineStateChangedMessage
#Enable Warning BC42016 ' Konvertieren von "UInteger" in "Integer".
                                    ' Older message form, used only for major version 6 below
                                    ' minor 20. The parameter is the line number, and the state
                                    ' passed on is always 0.
                                    If (LineManagerVersion.dwMajorVersion = 6 And LineManagerVersion.dwMinorVersion < 20) Then
                                        Dim Line As Integer = LineMessage.param
                                        Dim LineState As ChannelState = 0
                                        If PowerDialerTraceSwitch.TraceVerbose Then PowerDialerTrace.Verbose("Power dialer line Manager with Message: ", Message, " on Line: ", Line, " to state ", LineState)
                                        For Each Handler In DialerLines.HandlerList.Values
                                            If (CheckHandler(Handler)) Then
                                                If (Handler.LineStateChange(LineMessage.msg, LineMessage.param, Line, LineState)) Then Exit For
                                            End If
                                        Next
                                    End If
                                    ' Message 28 Line and State
                                Case VellaTo.SwyxWareRelated.LineMessage.LineStateChangedMessageEx
                                    If (LineManagerVersion.dwMajorVersion = 6 And LineManagerVersion.dwMinorVersion >= 20) Then
                                        Dim Line As Integer = LowByte(LineMessage.param)
                                        Dim LineState As ChannelState = HighByte(LineMessage.param)
                                        If PowerDialerTraceSwitch.TraceVerbose Then PowerDialerTrace.Verbose("Power dialer line Manager with Message: ", Message, " on Line: ", Line, " to state ", LineState)
                                        For Each Handler In DialerLines.HandlerList.Values
                                            If (CheckHandler(Handler)) Then
                                                If (Handler.LineStateChange(LineMessage.msg, LineMessage.param, Line, LineState)) Then Exit For
                                            End If
                                        Next
                                    End If
                                    ' Neue Nachricht Taste und Richtung
                                Case VellaTo.SwyxWareRelated.LineMessage.LineStateChangedMessageEx2
                                    ' Major 7 and later: 10-bit line and 6-bit state, unpacked by
                                    ' LowByte7 and HighByte7, which covers all 1024 lines.
                                    If (LineManagerVersion.dwMajorVersion >= 7) Then
                                        Dim Line As Integer = LowByte7(LineMessage.param)
                                        Dim LineState As ChannelState = HighByte7(LineMessage.param)
                                        If PowerDialerTraceSwitch.TraceVerbose Then PowerDialerTrace.Verbose("Power dialer line Manager with Message: ", Message, " on Line: ", Line, " to state ", LineState)
                                        For Each Handler In DialerLines.HandlerList.Values
                                            If (CheckHandler(Handler)) Then
                                                If (Handler.LineStateChange(LineMessage.msg, LineMessage.param, Line, LineState)) Then Exit For
                                            End If
                                        Next
                                    End If
                                    ' Message 2 DTMF received
                                Case VellaTo.SwyxWareRelated.LineMessage.LineDetailsChangedMessage
                                    ' The parameter is the line number; the digits are read from
                                    ' that line object, and only a non-empty digit string is
                                    ' dispatched.
                                    Dim Line As Integer = LineMessage.param
                                    If PowerDialerTraceSwitch.TraceVerbose Then PowerDialerTrace.Verbose("Power dialer line Manager with Message: ", Message, " on Line: ", Line, " Parameter is: ", LineMessage.param)
                                    Dim cLine As CLMgrLib.ClientLine = Dialer.DispGetLine(Line)
                                    If (Not cLine Is Nothing) AndAlso ((Not String.IsNullOrEmpty(cLine.DispReceivedDtmfDigits))) Then
                                        For Each Handler In DialerLines.HandlerList.Values
                                            If (CheckHandler(Handler)) Then
                                                If (Handler.DTMFDigitsReceived(Line, cLine.DispReceivedDtmfDigits)) Then Exit For
                                            End If
                                        Next
                                    End If
                            End Select
                        End If
                    Loop
                Catch ex As Exception
                    PowerDialerTrace.Error(ex)
                End Try
            Loop Until ServerStopped

            PowerDialerTrace.Info("Powerdialer Line Handler stopped")

        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether a handler is still alive. It casts the handler to PowerDialerSession, so any
    ''' other handler type throws and yields False without being removed. A session with a negative
    ''' customer or agent line number is removed from DialerLines and its attached call
    ''' unregistered, and False tells the caller to skip it.
    ''' </summary>
    Private Function CheckHandler(Handler As IHandleLineStateChange) As Boolean
        Try
            Dim Result As Boolean = True
            Dim Session = CType(Handler, PowerDialerSession)
            If (Session.CustomerLineNumber < 0) Then
                PowerDialerTrace.Info("Powerdialer Session terminated, clear. Customer line unset")
                Result = False
            ElseIf Session.AgentLineNumber < 0 Then
                PowerDialerTrace.Info("Powerdialer Session terminated, clear. Agent line unset")
                Result = False
            End If
            If Not Result Then
                DialerLines.RemoveLineChangeHandler(Handler)
                PowerDialerTrace.Info("Powerdialer Session terminated, Handler removed")
                If (Not Session.PhoneCall Is Nothing) Then
                    Session.PhoneCall.Unregister(wellevex.UnregisterReason.Normal)
                    PowerDialerTrace.Info("Powerdialer Session terminated, attached call unregistered")
                End If
                Return False
            End If
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Before logging off, sends every handler a state-0 change in the message form of the current
    ''' version. The line number is the handler's position in HandlerList (0, 1, 2, …), not its own
    ''' line. The logoff reconnects by default. Nothing happens while DialerLines is Nothing.
    ''' </summary>
    Private Sub CloseAllLines()
        Try
            If (Not DialerLines Is Nothing) Then
                If (LineManagerVersion.dwMajorVersion = 6 And (LineManagerVersion.dwMinorVersion < 20)) Then
                    Dim linenumber As Integer = 0
                    For Each Handler In DialerLines.HandlerList.Values
                        Handler.LineStateChange(SwyxWareRelated.LineMessage.LineStateChangedMessage, 0, linenumber, 0)
                        linenumber += 1
                    Next
                End If
                If (LineManagerVersion.dwMajorVersion = 6 And (LineManagerVersion.dwMinorVersion >= 20)) Then
                    Dim linenumber As Integer = 0
                    For Each Handler In DialerLines.HandlerList.Values
                        Handler.LineStateChange(SwyxWareRelated.LineMessage.LineStateChangedMessageEx, 0, linenumber, 0)
                        linenumber += 1
                    Next
                End If
                If (LineManagerVersion.dwMajorVersion >= 7) Then
                    Dim linenumber As Integer = 0
                    For Each Handler In DialerLines.HandlerList.Values
                        Handler.LineStateChange(SwyxWareRelated.LineMessage.LineStateChangedMessageEx2, 0, linenumber, 0)
                        linenumber += 1
                    Next
                End If
                LogoffPowerDialer()
            End If
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Watchdog for the PBX logon. While logged on, it re-applies the 1024-line count. If the logon
    ''' was lost, it closes all lines (which logs off and reconnects) and then logs on again.
    ''' Without a Dialer, it tries a logon. Only COM exceptions are caught here.
    ''' </summary>
    Private Sub CheckLineManager_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles CheckLineManager.Elapsed
        Try
            If ServerStopped Then
                '
                ' If server stopped, stop this timer
                '
                CheckLineManager.Stop()
            Else
                If (Not Dialer Is Nothing) Then
                    If (PowerDialerLogonState()) Then
                        Dialer.DispSetNumberOfLines(1024)
                    Else
                        PowerDialerPhoneLoggedOn = False
                        CloseAllLines()
                        LogonPowerDialer()
                    End If
                Else
                    PowerDialerPhoneLoggedOn = False
                    LogonPowerDialer()
                End If
            End If
        Catch ex As System.Runtime.InteropServices.COMException
            PowerDialerPhoneLoggedOn = False
            PowerDialerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only wakes the two waiting loops. They end only if ServerStopped is already True, so it must
    ''' be set before this call.
    ''' </summary>
    Public Sub StopPowerHandler()
        WaitMessage.Set()
        GetNextAgentForCampaigns.Set()
    End Sub

    ''' <summary>
    ''' Each wake walks every campaign's sessions and calls SetAgent on those with StartSearch set.
    ''' A failure in one campaign is logged and the next campaign is still processed.
    ''' </summary>
    Public Sub ActivateAgentsForPowerCalls()
        Try
            '
            ' Agenten mit Power Call füllen
            '
            Do
                Try
                    GetNextAgentForCampaigns.WaitOne()
                    For Each Campaign In CampaignAdminTasks.AllCampaigns.Values
                        If (Not Campaign Is Nothing) Then
                            Try
                                For Each Session In Campaign.PowerDialerSessions.Values
                                    If (Not Session Is Nothing) Then
                                        If (Session.StartSearch) Then
                                            Session.SetAgent()
                                        End If
                                    End If
                                Next
                            Catch ex As Exception
                                PowerDialerTrace.Error("ActivateAgentsFor ", Campaign.Name, " failed: ", ex)
                            End Try
                        End If
                    Next
                Catch ex As Exception
                    PowerDialerTrace.Error(ex)
                End Try
            Loop Until ServerStopped
            PowerDialerTrace.Info("Powerdialer Agent setter stopped")
        Catch ex As Exception
            PowerDialerTrace.Error(ex)
        End Try
    End Sub

End Module
