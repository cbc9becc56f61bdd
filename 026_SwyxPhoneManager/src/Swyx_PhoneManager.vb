' Drives a telephony line manager (the IpPbx.CLMgrLib COM component) behind the generic
' phone-manager base class, exposing dialing, transfers, hook control, presence, forwarding, CTI
' pairing, microphone state and sound playback. The constructor starts two long-running threads:
' one drains a queue of raw line-manager notifications, the other runs the registration loop,
' which sleeps until WaitForRegister is signalled. Notifications arrive on the COM event handler,
' are queued as integer pairs, and are dispatched one at a time to the message handler, which
' keeps the Lines collection of line wrappers in step and raises the base-class events. Connect,
' RestartSwyxLogin and the SIP/CTI message cases wake the registration loop, and Close sets Closed
' before signalling every wait handle so both threads leave their loops. IsPBXConnected,
' CTIMaster, CurrentLineNumber and the cached ClientConfig are shared by these threads and by
' callers on other threads.
Imports wellevex.PhoneManager
Imports System.Runtime.InteropServices
Imports IpPbx.CLMgrLib

Imports VellaTo
Imports wellevex.Tracing
Imports System.Collections.Concurrent
Imports System.Threading
Imports NAudio.Wave
Imports wellevex


''' <summary>
''' Every public operation catches its own exceptions and reports them through Trace.Error. A
''' failing call therefore returns a neutral value such as False, Nothing, -1 or an empty string
''' rather than throwing, so callers must check those values.
''' </summary>
Public Class Swyx_PhoneManager
    Inherits BasePhoneManager


#Region "OLD Code"
    'Direct Commands (CTC)
    ' Direct Commands (CloseConversation, PickupCall, ConsultationHold, CallConference)
    ' Objective is to reduce the command sequences to one command
    ' Example for a command sequence is CloseConversation 
    ' The current state of affairs is:
    ' Accept the conversation, put the conversation on hold, change to the other held conversation, accept that conversation
    ' Objective is to reduce this to simply closing the active conversation
    ' This can simply not be achieved as long as only one single line can be active at a time
    ' This should be changed.
#End Region

#Region "Decleration"
    ''' <summary>
    ''' Holds 0 or 1 and is passed unchanged to RegisterUserEx. The UseInCTIMode setter writes it,
    ''' and the CTI pairing messages may clear it; after registration, the loop uses it to choose
    ''' between ActivateCTI and DeactivateCTI.
    ''' </summary>
    Private CTIMaster As Integer = 0
    ''' <summary>
    ''' Passed empty as the last argument of RegisterUserEx; nothing in this class assigns it.
    ''' </summary>
    Private UserNames As String = String.Empty
    ''' <summary>
    ''' Filled lazily from the line manager by the message handler, the Registered event,
    ''' PresenceState and ForwardingState. RecordingPath reads it without a null check, so it is
    ''' only usable after one of those has run.
    ''' </summary>
    Private ClientConfig As ClientConfig
    ''' <summary>
    ''' Set by ChangeLineState to the line whose state message was handled last.
    ''' </summary>
    Private CurrentLine As ClientLine
    Private WithEvents LineManager As New ClientLineMgrClass
    Private LineManagerVersion As CLMGRVERSIONINFO
    ''' <summary>
    ''' Index of the line named in the last state message. ChangeLineState falls back to it when it
    ''' receives "-1", and the RecordingError case marks that line as not recording.
    ''' </summary>
    Private CurrentLineNumber As Integer
    ''' <summary>
    ''' Set True by the UseInCTIMode setter and cleared on SIP registration. While it is True,
    ''' RestartSwyxLogin wakes the registration loop even when a softphone is running.
    ''' </summary>
    Private CTIChanging As Boolean = False
    ''' <summary>
    ''' Remembers the last line count above 1 seen after registering, so a re-registration that
    ''' finds only one line restores that count, with a minimum of 3.
    ''' </summary>
    Private lastLineCount As Integer = 0
    ''' <summary>
    ''' Signalled by the probe task in IsConnected; the caller waits on it for at most 5 seconds.
    ''' </summary>
    Private WaitForPBXReply As New AutoResetEvent(False)
    ''' <summary>
    ''' Filled by the COM notification handler and drained in arrival order by the message thread,
    ''' so each message is handled strictly after the ones before it.
    ''' </summary>
    Private ReadOnly LineMessages As New ConcurrentQueue(Of StructLineMessage)
    ''' <summary>
    ''' Wakes the message thread when something is queued. The thread also wakes on its own every
    ''' 500 ms, so a lost signal delays a message by at most that long.
    ''' </summary>
    Private LineMessagesResetEvent As New AutoResetEvent(False)
    ''' <summary>
    ''' Restarted for every message and read in the handler's Finally block to trace how long
    ''' handling took.
    ''' </summary>
    Private LineMessageHandlingStopwatch As Stopwatch



#End Region


    ''' <summary>
    ''' Hands out the underlying line-manager object, so callers can issue commands that this class
    ''' does not wrap.
    ''' </summary>
    Public Function GetPhone() As ClientLineMgrClass

        Return LineManager
    End Function

#Region "Properties"
    ''' <summary>
    ''' Both PBX addresses are stored in UserManager rather than in this instance, so every manager
    ''' reading UserManager sees the same values.
    ''' </summary>
    Public Overrides Property PBXMaster() As String
        Get
            Return UserManager.PBXMaster
        End Get
        Set(ByVal value As String)
            ' Errors while storing the master address are only traced. The PBXStandby setter has
            ' no such guard.
            Try
                UserManager.PBXMaster = value
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property
    Public Overrides Property PBXStandby() As String
        Get
            Return UserManager.PBXStandby
        End Get
        Set(ByVal value As String)
            UserManager.PBXStandby = value
        End Set
    End Property
    ''' <summary>
    ''' The getter asks the line manager for the live pairing state and converts it to Boolean, so a
    ''' pairing state of zero reads as False and any other as True; on error it returns False.
    ''' </summary>
    Public Overrides Property UseInCTIMode() As Boolean
        Get
            Try
                Return CTIPairingState()
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return False
        End Get
        Set(ByVal value As Boolean)
            Try
                ' Acts when the requested value differs from the live pairing state or from the
                ' CTIMaster flag. For example, asking for True while pairing reads zero and
                ' CTIMaster is 0 sets CTIMaster to 1 and starts ActivateCTI.
                If Not value = UseInCTIMode OrElse Not value = (CTIMaster <> 0) Then
                    ' Lets RestartSwyxLogin wake the registration loop even while a softphone is
                    ' running, until SIP registration clears the flag.
                    CTIChanging = True
                    If value Then
                        CTIMaster = 1
                        ' Activation runs on a pool task so the property setter returns at once;
                        ' the task's exceptions are only traced.
                        Task.Factory.StartNew(Sub()
                                                  Try
                                                      ActivateCTI()
                                                  Catch ex As Exception
                                                      Trace.Error(ex)
                                                  End Try
                                              End Sub)
                    Else
                        CTIMaster = 0
                        Task.Factory.StartNew(Sub()
                                                  Try
                                                      DeactivateCTI()
                                                  Catch ex As Exception
                                                      Trace.Error(ex)
                                                  End Try
                                              End Sub)
                    End If
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property
    Public Overrides Property UserID() As String
        Get
            Try
                ' Reads userId from the live client configuration on each call rather than from
                ' the cached ClientConfig field.
                Return CStr(CType(LineManager.ClientConfig, ClientConfig).userId)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return String.Empty
        End Get
        Set(ByVal value As String)
            'Not possible to read/write
        End Set
    End Property
    ''' <summary>
    ''' Scans line indices 0 to DispNumberOfLines - 1 and stops at the first line whose state equals
    ''' State. It returns False when no line matches or the scan fails.
    ''' </summary>
    Public Overrides Function HasLineInState(ByVal State As SwyxWareRelated.ChannelState) As Boolean
        Try
            For i As Integer = 0 To LineManager.DispNumberOfLines - 1
                Dim ActualLine As ClientLine = CType(LineManager.DispGetLine(i), ClientLine)
                If ActualLine IsNot Nothing Then
                    If ActualLine.DispState = State Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Wrappers are looked up in PhoneLines by the line index turned into a string, matching the
    ''' way ChangeLineState keys its wrappers.
    ''' </summary>
    Public Overrides Function GetLinesInState(ByVal State As SwyxWareRelated.ChannelState) As KeyedList(Of BasePhoneManagerLine)
        Dim LinesInState As New KeyedList(Of BasePhoneManagerLine)
        Try
            For i As Integer = 0 To LineManager.DispNumberOfLines - 1
                Dim ActualLine As ClientLine = CType(LineManager.DispGetLine(i), ClientLine)
                If ActualLine IsNot Nothing Then
                    If ActualLine.DispState = State Then
                        LinesInState.Add(PhoneLines.TryGetValue(CStr(i)))
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return LinesInState
    End Function
#End Region

#Region "Info"

    ''' <summary>
    ''' Dials on the first idle line. A line already tracked is returned as is; otherwise a new
    ''' wrapper starts as idle and ChangeLineState updates it later. The wrapper is tracked before
    ''' the dial: the dial's own line messages are handled on the message thread, and finding no
    ''' wrapper there they would track a second one for the line.
    ''' </summary>
    Public Overrides Function DialTo(ByVal Target As String) As BasePhoneManagerLine
        Try
            ' GetAvailableLine_Index returns -1 when no idle line is found. DispGetLine(-1) then
            ' either yields Nothing or throws into the outer Catch, in which case Nothing is
            ' returned.
            Dim lineIdx As Integer = GetAvailableLine_Index()
            Dim Line As ClientLine = LineManager.DispGetLine(lineIdx)

            If Not Lines.ContainsKey(CStr(lineIdx)) Then
                Dim l As New SwyxPhoneManagerLine(Line)
                l.ID = CStr(lineIdx)
                l.ChannelState = SwyxWareRelated.ChannelState.Inactive
                Lines.Add(l)
                Try
                    ' If dialing throws, the wrapper that was just tracked is removed again before
                    ' rethrowing, so a failed dial leaves no wrapper behind; the outer Catch then
                    ' returns Nothing.
                    LineManager.DispSimpleDialEx2(Target, lineIdx)
                Catch
                    Lines.Remove(l.ID)
                    Throw
                End Try
                Return l
            Else
                ' The line is already tracked, so the dial reuses it, and the existing wrapper is
                ' returned without resetting its state.
                LineManager.DispSimpleDialEx2(Target, lineIdx)
                Return Lines.TryGetValue(CStr(lineIdx))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Lets the caller pick the line. The value returned by DispSimpleDialEx2 is used as both the
    ''' line index and the wrapper key.
    ''' </summary>
    Public Overrides Function DialTo(ByVal Target As String, ByVal LineNumber As Integer) As BasePhoneManagerLine
        Try
            Dim LineIndex As String = LineManager.DispSimpleDialEx2(Target, LineNumber)
            ' A wrapper is created and returned only when that index is not tracked yet; otherwise
            ' the function falls through and returns Nothing.
            If Not Lines.ContainsKey(LineIndex) Then
                Dim l As New SwyxPhoneManagerLine(LineManager.DispGetLine(LineIndex))
                l.ID = LineIndex
                l.ChannelState = SwyxWareRelated.ChannelState.Inactive
                Lines.Add(l)
                Return l
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    Public Overrides Function DialTo(ByVal Target As String, ByVal LineNumber As Integer, ByVal PresentingNumber As String) As BasePhoneManagerLine
        Try
            ' The dial that also presents a chosen caller number is carried out by a separate
            ' helper that is given this manager. The helper returns the index of the line it used.
            Dim DialObj As New Swyx_CLIP_No_Screen_Dial(Me)
            Dim LineIndex As String = DialObj.DialTo(Target, LineNumber, PresentingNumber)
            If Not Lines.ContainsKey(LineIndex) Then
                Dim l As New SwyxPhoneManagerLine(LineManager.DispGetLine(LineIndex))
                l.ID = LineIndex
                l.ChannelState = SwyxWareRelated.ChannelState.Inactive
                Lines.Add(l)
                Return l
            End If


        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    Public Overrides Function DialTo(ByVal Target As String, ByVal PresentingNumber As String) As BasePhoneManagerLine
        Try
            Dim DialObj As New Swyx_CLIP_No_Screen_Dial(Me)
            ' Same as the overload above, except that the helper chooses the line itself.
            Dim LineIndex As String = DialObj.DialTo(Target, PresentingNumber)
            If Not Lines.ContainsKey(LineIndex) Then
                Dim l As New SwyxPhoneManagerLine(LineManager.DispGetLine(LineIndex))
                l.ID = LineIndex
                l.ChannelState = SwyxWareRelated.ChannelState.Inactive
                Lines.Add(l)
                Return l
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first index whose line reports Inactive. For example, with states Active,
    ''' Inactive and Inactive at indices 0, 1 and 2, it returns 1. Indices that yield no line object
    ''' are skipped.
    ''' </summary>
    Public Function GetAvailableLine_Index() As Integer
        Try
            ' The upper bound is DispNumberOfLines itself, so the loop also asks for the index one
            ' past the last counted line.
            For i As Integer = 0 To LineManager.DispNumberOfLines
                Dim ActualLine As ClientLine = LineManager.DispGetLine(i)
                If ActualLine IsNot Nothing Then
                    If ActualLine.DispState = SwyxWareRelated.ChannelState.Inactive Then
                        Return i
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)

        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Both IDs are line indices as text and are converted with CInt; a non-numeric ID throws into
    ''' the Catch and nothing is transferred.
    ''' </summary>
    Public Overrides Sub Transfer(ByVal ChannelID_A As String, ByVal ChannelID_B As String)
        Try
            Dim LineA As ClientLine = LineManager.DispGetLine(CInt(ChannelID_A))
            Dim LineB As ClientLine = LineManager.DispGetLine(CInt(ChannelID_B))
            ' Both lines must exist and must be different objects; transferring a line onto itself
            ' is skipped.
            If LineA IsNot Nothing AndAlso LineB IsNot Nothing AndAlso Not LineA Is LineB Then
                ' The transfer direction depends on line A. If A is Active or OnHold, B is
                ' transferred onto A; otherwise A is transferred onto B. For example, with A
                ' Active and B Ringing, B.DispTransferCall(A) is called.
                If LineA.DispState = SwyxWareRelated.ChannelState.Active OrElse LineA.DispState = SwyxWareRelated.ChannelState.OnHold Then
                    LineB.DispTransferCall(LineA)
                Else
                    LineA.DispTransferCall(LineB)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Hooks off only the lowest-indexed ringing line; others keep ringing.
    ''' </summary>
    Public Overrides Sub AcceptSignalledLine()
        Try
            For i As Integer = 0 To LineManager.DispNumberOfLines - 1
                Dim ActualLine As ClientLine = CType(LineManager.DispGetLine(i), ClientLine)
                If ActualLine IsNot Nothing Then
                    If ActualLine.DispState = SwyxWareRelated.ChannelState.Ringing Then
                        ActualLine.DispHookOff()
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Hangs up only the lowest-indexed active line.
    ''' </summary>
    Public Overrides Sub HookOnActiveLine()
        Try
            For i As Integer = 0 To LineManager.DispNumberOfLines - 1
                Dim ActualLine As ClientLine = CType(LineManager.DispGetLine(i), ClientLine)
                If ActualLine IsNot Nothing Then
                    If ActualLine.DispState = SwyxWareRelated.ChannelState.Active Then
                        ActualLine.DispHookOn()
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Hangs up only the lowest-indexed held line.
    ''' </summary>
    Public Overrides Sub HookOnOnHoldLine()
        Try
            For i As Integer = 0 To LineManager.DispNumberOfLines - 1
                Dim ActualLine As ClientLine = CType(LineManager.DispGetLine(i), ClientLine)
                If ActualLine IsNot Nothing Then
                    If ActualLine.DispState = SwyxWareRelated.ChannelState.OnHold Then
                        ActualLine.DispHookOn()
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Takes the lowest-indexed idle line off hook, for example to start dialing on it.
    ''' </summary>
    Public Overrides Sub HookOffLine()
        Try
            For i As Integer = 0 To LineManager.DispNumberOfLines - 1
                Dim ActualLine As ClientLine = CType(LineManager.DispGetLine(i), ClientLine)
                If ActualLine IsNot Nothing Then
                    If ActualLine.DispState = SwyxWareRelated.ChannelState.Inactive Then
                        ActualLine.DispHookOff()
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

#End Region

#Region "NotifyUs Events"

    Private Sub Raise_UnRegisteredEvent()
        Try
            MyBase.Raise_Unregistered(New BasePhoneManagerUnregisteredEventArgs())
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Also used after SIP registration and on Connect when a softphone is running. It collects
    ''' calls already in progress, so listeners learn about lines that existed before this manager
    ''' attached.
    ''' </summary>
    Private Sub Raise_RegisteredEvent(ByVal PBX As String)
        Try
            Dim args As New BasePhoneManagerRegisteredEventArgs
            args.PBX = PBX

            ' Caches the client configuration the first time the manager registers, if no other
            ' path has cached it yet.
            If ClientConfig Is Nothing Then
                ClientConfig = CType(LineManager.DispClientConfig, ClientConfig)
            End If

            ' Line wrappers are built only when a server name is present; with an empty name the
            ' event carries no PhoneLines.
            If Not String.IsNullOrEmpty(PBX) Then
                For i As Integer = 0 To LineManager.DispNumberOfLines - 1
                    Dim Line As ClientLine = CType(LineManager.DispGetLine(i), ClientLine)
                    ' Only lines in use are wrapped, each keyed by its index and starting in the
                    ' line's current state, so later state messages update these wrappers instead
                    ' of creating new ones.
                    If Line.DispState <> SwyxWareRelated.ChannelState.Inactive Then
                        Dim l As New SwyxPhoneManagerLine(Line)
                        l.ID = CStr(i)
                        l.ChannelState = CType(Line.DispState, SwyxWareRelated.ChannelState)
                        Lines.Add(l)
                    End If
                Next
                args.PhoneLines = Lines
            End If

            MyBase.Raise_Registered(args)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Connect / Disconnect / Close"


    ''' <summary>
    ''' Queries the line-manager version first, because the message handler and SetRichPresence pick
    ''' their behaviour from it.
    ''' </summary>
    Public Overrides Sub Connect()
        Try
            LineManager.GetVersion(LineManagerVersion)

            If PhoneManagerHelpers.IsSoftphoneRunning Then
                ' If the softphone is registered then we need to raise the Register event because we will shortly acquire line information
                Raise_RegisteredEvent(LineManager.DispGetCurrentServer)
            Else

                ' No softphone is running
                ' Restart the CTI state machine to allow activation of a CTI session in time
                If TerminalServerDetection.IsTerminalServer = True Then
                    ' On a terminal server this instance logs in only if it holds the CTI role;
                    ' otherwise it reports Undefined and leaves registration to another softphone.
                    If UseInCTIMode = True Then
                        ' I log in only as CTI server
                        RestartSwyxLogin()
                    Else
                        ' I don't log in: Let the other softphone do the job
                        Raise_CTIStateChanged(GeneralEnums.CTIState.Undefined)
                    End If
                Else
                    ' Normal login
                    RestartSwyxLogin()
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the thread started in New. Each pass blocks until WaitForRegister is signalled,
    ''' registers once, and then either asks for login data or applies the CTI setting. The loop
    ''' ends only when Closed is True after a wake-up.
    ''' </summary>
    Private Sub RegisterAtPBX()
        Try
            Do
                Try
                    ' Close sets this event so the thread wakes and can see Closed.
                    WaitForRegister.WaitOne()
                    If Not Closed Then
                        'Wait for Register 
                        Dim Fail As Boolean = False


                        Try
                            ' LoginMode is passed as an integer and CTIMaster as 0 or 1. Any
                            ' exception here marks the attempt as failed without leaving the loop.
                            LineManager.RegisterUserEx(PBXMaster, PBXStandby, User, Password, CInt(LoginMode), CTIMaster, UserNames)

                            ' A count of 0 or 1 is raised to the larger of 3 and the last count
                            ' seen. For example, lastLineCount 0 gives 3, and a previously seen 5
                            ' gives 5. A count above 1 is remembered instead.
                            If LineManager.DispNumberOfLines <= 1 Then
                                'If I REGISTER, ANY PROGRAM SHOULD SETNUMBEROFLINES FIRST!!! 
                                LineManager.DispSetNumberOfLines(Math.Max(3, lastLineCount))
                            Else
                                lastLineCount = LineManager.DispNumberOfLines
                            End If

                            'Initialise

                            RichPresence_DND = PresenceState() = GeneralEnums.RichPresenceState.DoNotDisturb
                            ' The two flags seed the "previous state" that the UserDataChanged
                            ' handler reports on the next presence change.
                            RichPresence_Away = PresenceState() = GeneralEnums.RichPresenceState.Away

                        Catch ex As Exception
                            Trace.Error(ex)
                            Fail = True
                        End Try


                        'Rewrite for SWYX
                        If (Not IsConnected() And Not PhoneManagerHelpers.IsSoftphoneRunning()) Or (Fail And Not PhoneManagerHelpers.IsSoftphoneRunning()) Then
                            'This statement hopefully solves the policy server delay
                            ' Disable PBXRegistrationDataRequested because it leads to the PolicyServer registration didn't work; instead use WaitForRegister which is set as soon as UserConfigChanged arrives (e.g. UserID set by Client Configuration Utility)
                            ' When the registration data is requested, we don't have a valid LineManager state to execute the RegisterUserEx function    
                            Task.Factory.StartNew(Sub()
                                                      Try
                                                          Raise_PBXRegistrationDataRequested()
                                                      Catch ex As Exception
                                                          Trace.Error(ex)
                                                      End Try
                                                  End Sub)
                            ' Blocks until new login data arrives or Close sets the event, then
                            ' loops back to wait for the next register signal.
                            WaitForLoginData.WaitOne()
                        ElseIf IsConnected() Then
                            If CTIMaster <> 0 Then
                                ActivateCTI()
                            Else
                                DeactivateCTI()
                            End If
                        End If

                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try

            Loop While Not Closed
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the user before asking the client to shut down.
    ''' </summary>
    Public Overrides Sub Disconnect()
        Try

            If LineManager IsNot Nothing Then
                LineManager.ReleaseUserEx()
                LineManager.SendClientShutDownRequest()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub Close()
        Try
            ' Closing runs only once; a second call does nothing.
            If Not Closed Then
                ' Closed is set before any event is signalled, so both worker threads see it as
                ' soon as they wake and leave their loops.
                Closed = True

                If LineMessagesResetEvent IsNot Nothing Then
                    LineMessagesResetEvent.Set()
                End If

                ' Releases the registration thread if it is blocked waiting for login data.
                If WaitForLoginData IsNot Nothing Then
                    WaitForLoginData.Set()
                End If

                If WaitForRegister IsNot Nothing Then
                    WaitForRegister.Set()
                End If


                ' With a softphone still running, the session is left registered, because only
                ' this manager is being restarted.
                If Not PhoneManagerHelpers.IsSoftphoneRunning Then
                    ' If the softphone is running we aren't closing, we are just being restarted
                    ' if the softphone is not running we need to disconnect
                    Me.Disconnect()
                End If

                'just for Client the Disconnect is necessary
                RestartSwyxLogin()

                Raise_Terminated()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the count straight to the line manager. The next registration pass then records it in
    ''' lastLineCount if it is above 1.
    ''' </summary>
    Public Sub SetLineCount(ByVal Count As Integer)
        Try
            LineManager.DispSetNumberOfLines(Count)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "State"
    Public Overrides Function GetNumberOfChannels() As Integer
        Try
            Return LineManager.DispNumberOfLines
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return 0
    End Function
    ''' <summary>
    ''' Returns the cached True at once. Otherwise a pool task re-checks that the server is up and
    ''' that both server and user names are non-empty, and the caller waits up to 5 seconds for that
    ''' result.
    ''' </summary>
    Public Overrides Function IsConnected() As Boolean

        Try
            If IsPBXConnected = TriState.True Then
                'If Line leads to suspected PBX fail - check again ! 
                'Prerequisites: RegisterUSerEx called anytime before calling IsConnected()
                Return True
            End If
            ' The probe runs on a separate task so that a hanging COM call cannot block the caller
            ' for longer than the wait below.
            Task.Factory.StartNew(Sub()
                                      Try


                                          If LineManager IsNot Nothing Then
                                              If LineManager.DispIsServerUp <> 0 AndAlso LineManager.DispGetCurrentServer <> String.Empty AndAlso LineManager.DispGetCurrentUser <> String.Empty Then
                                                  IsPBXConnected = TriState.True
                                              Else
                                                  IsPBXConnected = TriState.False
                                              End If

                                              ' The reply is signalled only on the branch that
                                              ' updated the state. When LineManager is Nothing, a
                                              ' new one is created instead and the caller waits
                                              ' the full 5 seconds.
                                              WaitForPBXReply.Set()

                                          Else
                                              LineManager = New ClientLineMgrClass
                                          End If
                                      Catch ex As Exception
                                          Trace.Error(ex)
                                      End Try

                                  End Sub)

            WaitForPBXReply.WaitOne(5000)
        Catch ex As Exception
            Trace.Error(ex)
        End Try


        ' After a timeout this returns whatever state was cached, which may still come from an
        ' earlier probe.
        Return IsPBXConnected = TriState.True


    End Function


    Public Overrides ReadOnly Property ConnectedPBX As String
        Get
            Try
                ' The server name is reported only while the cached connection state is True.
                If IsPBXConnected = TriState.True AndAlso LineManager IsNot Nothing Then
                    Return CStr(LineManager.DispGetCurrentServer)
                Else
                    Return String.Empty
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try

            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The COM callback only records the message and wakes the message thread, so all handling runs
    ''' on that thread in arrival order.
    ''' </summary>
    Private Sub LineManager_DispOnLineMgrNotification(ByVal msg As Integer, ByVal param As Integer) Handles LineManager.DispOnLineMgrNotification
        Try
            LineMessages.Enqueue(New StructLineMessage With {.Msg = msg, .Param = param})

            If LineMessagesResetEvent IsNot Nothing Then
                LineMessagesResetEvent.Set()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the thread started in New. After each wake-up it drains the queue completely, and it
    ''' checks Closed only between drains.
    ''' </summary>
    Private Sub HandleLineMessages()
        Try
            Do
                LineMessagesResetEvent.WaitOne(500)

                ' A message queued while the drain is running is picked up before the inner loop
                ' ends, because the loop stops only when Count reaches 0.
                Do
                    Try
                        Dim NextMessage As New StructLineMessage
                        ' If the queue is empty, TryDequeue returns False and the pass does
                        ' nothing.
                        If LineMessages.TryDequeue(NextMessage) Then
                            ' The raw integer is cast to the message enumeration here; an unknown
                            ' value matches no Case and is only traced.
                            HandleLineMessages(CType(NextMessage.Msg, SwyxWareRelated.LineMessage), NextMessage.Param)
                        End If
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                Loop Until LineMessages.Count = 0

            Loop While Not Closed
        Catch ex As Exception
            Trace.Error(ex)

        End Try


    End Sub
    ''' <summary>
    ''' Handles one notification. Line-state messages are decoded according to the line-manager
    ''' major and minor version recorded by Connect, and the other messages update presence,
    ''' forwarding, registration and CTI state and raise the matching events.
    ''' </summary>
    Private Sub HandleLineMessages(ByVal ReceivedMessage As SwyxWareRelated.LineMessage, ByVal param As Integer)
        Try
            Try
                If ClientConfig Is Nothing Then
                    ClientConfig = CType(LineManager.ClientConfig, ClientConfig)
                End If

                LineMessageHandlingStopwatch = Stopwatch.StartNew()

                ' Exit Try skips all handling but still runs the outer Finally, which traces the
                ' elapsed time.
                If Closed Then Exit Try 'Don't handle Messages if we're closing
                ' Every message except ProviderLinePoolingFired is traced together with the
                ' line-manager version.
                If Not ReceivedMessage = SwyxWareRelated.LineMessage.ProviderLinePoolingFired Then Trace.Info(LineManagerVersion.dwMajorVersion, ".", LineManagerVersion.dwMinorVersion, ".", LineManagerVersion.dwBuildNumber, String.Format(" Linemanager Message: {0} with parameter: {1}", ReceivedMessage, param))

                Select Case ReceivedMessage
                    Case SwyxWareRelated.LineMessage.LineStateChangedMessage 'Only valid for SwyxWare >= 6.20
                        ' Handled only for major version 6 with a minor version below 20. Param is
                        ' the line index, and the new state is read from that line.
                        If LineManagerVersion.dwMajorVersion = 6 And LineManagerVersion.dwMinorVersion < 20 Then
                            Trace.Info(LineManagerVersion.dwMajorVersion, ".", LineManagerVersion.dwMinorVersion, ".", LineManagerVersion.dwBuildNumber, String.Format(" Linemanager Message: {0} on Line: {1}", ReceivedMessage, param))
                            Dim ChannelState As SwyxWareRelated.ChannelState
                            CurrentLineNumber = param

                            ChannelState = CType(CType(LineManager.DispGetLine(param), ClientLine).DispState, SwyxWareRelated.ChannelState)


                            Dim TmpLine As ClientLine = LineManager.DispGetLine(param)
                            ChangeLineState(CurrentLineNumber, ChannelState)
                        End If

                    Case SwyxWareRelated.LineMessage.LineStateChangedMessageEx 'Only valid for SwyxWare >= 6.20
                        If LineManagerVersion.dwMajorVersion = 6 And LineManagerVersion.dwMinorVersion >= 20 Then
                            ' CUShort throws an OverflowException when param is negative or above
                            ' 65535; the Catch below then traces it and the message is dropped.
                            ' The line index and state come from the two helper functions.
                            CurrentLineNumber = PhoneManagerHelpers.LowByte(CUShort(param))
                            Dim ChannelState As SwyxWareRelated.ChannelState = CType(PhoneManagerHelpers.HighByte(CUShort(param)), SwyxWareRelated.ChannelState)
                            Trace.Info(LineManagerVersion.dwMajorVersion, ".", LineManagerVersion.dwMinorVersion, ".", LineManagerVersion.dwBuildNumber, String.Format(" Linemanager Message: {0} on Line {1} to State {2}", ReceivedMessage, CurrentLineNumber, ChannelState))


                            Dim TmpLine As ClientLine = LineManager.DispGetLine(CurrentLineNumber)
                            ChangeLineState(CurrentLineNumber, ChannelState)
                        End If

                    Case SwyxWareRelated.LineMessage.LineStateChangedMessageEx2        'Valid for SW7 and above, contructs LO-Word for Line and HI-Word for State
                        ' Handled for any major version of 7 or above, using the helper variants
                        ' ending in 7 to split the parameter.
                        If Not LineManagerVersion.dwMajorVersion < 7 Then
                            CurrentLineNumber = PhoneManagerHelpers.LowByte7(CUShort(param))
                            Dim ChannelState As SwyxWareRelated.ChannelState = CType(PhoneManagerHelpers.HighByte7(CUShort(param)), SwyxWareRelated.ChannelState)
                            Trace.Info(LineManagerVersion.dwMajorVersion, ".", LineManagerVersion.dwMinorVersion, ".", LineManagerVersion.dwBuildNumber, String.Format(" Linemanager Message: {0} on Line {1} to State {2}", ReceivedMessage, CurrentLineNumber, ChannelState))


                            Dim TmpLine As ClientLine = LineManager.DispGetLine(CurrentLineNumber)
                            ChangeLineState(CurrentLineNumber, ChannelState)
                        End If
                    Case SwyxWareRelated.LineMessage.ServerDownMessage
                        Raise_PBXDown()
                    Case SwyxWareRelated.LineMessage.ServerUpMessage
                        Raise_PBXUp()

                    Case SwyxWareRelated.LineMessage.RecordingError
                        ' Uses the line from the last state message, not a value from this
                        ' message.
                        PhoneLines.TryGetValue(CStr(CurrentLineNumber)).IsRecording = False
                    Case SwyxWareRelated.LineMessage.UserDataChangedMessage
                        Dim ConfigEvent As New UserDataChangedEventArgs
                        ' DoNotDisturb is tested before Away in both this handler and
                        ' PresenceState, so a configuration with both flags set counts as
                        ' DoNotDisturb.
                        If ClientConfig.DoNotDisturb = 0 AndAlso ClientConfig.Away = 0 Then
                            Dim PresenceChange As New RichPresenceStateChangeEventArgs
                            PresenceChange.State = GeneralEnums.RichPresenceState.Available
                            ' Counts as the answer to a request when it arrives inside the window
                            ' opened by SetRichPresence. For example, a request made at 10:00:00
                            ' opens the window until 10:00:05.
                            PresenceChange.IsStateChangeRequestAnswere = AwaitRichPresenceReplyTill >= ServerTime.Now
                            ' The previous state comes from the flags set by the last notification
                            ' or by registration, with DND taking priority over Away.
                            PresenceChange.PreviousState = CType(IIf(RichPresence_DND, GeneralEnums.RichPresenceState.DoNotDisturb, IIf(RichPresence_Away, GeneralEnums.RichPresenceState.Away, GeneralEnums.RichPresenceState.Available)), GeneralEnums.RichPresenceState)
                            Dim args As RichPresenceStateChangeEventArgs = PresenceChange
                            Raise_RichPresenceChanged(args)
                            ' Ending the window here means only the first notification after a
                            ' request is reported as its answer.
                            AwaitRichPresenceReplyTill = ServerTime.Now 'Immediate expiration on all awaited replies
                            RichPresence_Away = False
                            RichPresence_DND = False
                        ElseIf ClientConfig.DoNotDisturb <> 0 Then
                            Dim PresenceChange As New RichPresenceStateChangeEventArgs
                            PresenceChange.State = GeneralEnums.RichPresenceState.DoNotDisturb
                            PresenceChange.IsStateChangeRequestAnswere = AwaitRichPresenceReplyTill >= ServerTime.Now
                            PresenceChange.PreviousState = CType(IIf(RichPresence_DND, GeneralEnums.RichPresenceState.DoNotDisturb, IIf(RichPresence_Away, GeneralEnums.RichPresenceState.Away, GeneralEnums.RichPresenceState.Available)), GeneralEnums.RichPresenceState)
                            Dim args As RichPresenceStateChangeEventArgs = PresenceChange
                            Raise_RichPresenceChanged(args)
                            AwaitRichPresenceReplyTill = ServerTime.Now 'Immediate expiration on all awaited replies
                            RichPresence_Away = False
                            RichPresence_DND = True
                        ElseIf ClientConfig.Away <> 0 Then
                            Dim PresenceChange As New RichPresenceStateChangeEventArgs
                            PresenceChange.State = GeneralEnums.RichPresenceState.Away
                            PresenceChange.IsStateChangeRequestAnswere = AwaitRichPresenceReplyTill >= ServerTime.Now
                            PresenceChange.PreviousState = CType(IIf(RichPresence_DND, GeneralEnums.RichPresenceState.DoNotDisturb, IIf(RichPresence_Away, GeneralEnums.RichPresenceState.Away, GeneralEnums.RichPresenceState.Available)), GeneralEnums.RichPresenceState)

                            Dim args As RichPresenceStateChangeEventArgs = PresenceChange
                            Raise_RichPresenceChanged(args)
                            AwaitRichPresenceReplyTill = ServerTime.Now 'Immediate expiration on all awaited replies
                            RichPresence_Away = True
                            RichPresence_DND = False
                        End If

                        ' The forwarding priority is busy, then no answer, then default
                        ' forwarding, then none, the same order as ForwardingState. An event is
                        ' raised in every case, even when nothing changed.
                        If ClientConfig.FwdOnBusy <> 0 Then
                            ConfigEvent.Activity = GeneralEnums.SpecialActivity.ForwardOnBusy
                            Raise_PBXUserConfigChanged(ConfigEvent)
                        ElseIf ClientConfig.FwdOnNoAnswer <> 0 Then
                            ConfigEvent.Activity = GeneralEnums.SpecialActivity.ForwardOnNoAnswer
                            Raise_PBXUserConfigChanged(ConfigEvent)
                        ElseIf ClientConfig.DefaultFwd <> 0 Then
                            ConfigEvent.Activity = GeneralEnums.SpecialActivity.DefaultForward
                            Raise_PBXUserConfigChanged(ConfigEvent)
                        Else
                            ConfigEvent.Activity = GeneralEnums.SpecialActivity.Default
                            Raise_PBXUserConfigChanged(ConfigEvent)
                        End If
                    Case SwyxWareRelated.LineMessage.ClientShutDownRequest
                        Raise_Terminated()
                    Case SwyxWareRelated.LineMessage.SIPRegistrationStateChanged
                        Trace.Info("SIP State: ", ReceivedMessage, "[", CType(param, SwyxWareRelated.SipRegistrationState), "]")

                        ' Refreshes the cached configuration, because the registration state may
                        ' belong to a different user or server.
                        ClientConfig = LineManager.ClientConfig

                        Select Case CType(param, SwyxWareRelated.SipRegistrationState)
                            Case SwyxWareRelated.SipRegistrationState.Registered
                                Trace.Info("Login with SIP Phone successful. Username: ", ClientConfig.Name, ", Server: ", LineManager.DispGetCurrentServer)
                                IsPBXConnected = TriState.True

                                ' Without a running softphone, the line count is set to 3 before
                                ' the existing lines are collected.
                                If Not PhoneManagerHelpers.IsSoftphoneRunning Then LineManager.SetLineCount(3)
                                Raise_RegisteredEvent(LineManager.DispGetCurrentServer)
                                ' Registration is complete, so RestartSwyxLogin stops waking the
                                ' loop while a softphone is running.
                                CTIChanging = False
                            Case SwyxWareRelated.SipRegistrationState.Unregistered
                                IsPBXConnected = TriState.False
                                ' Both unregistered and lost report the manager as unregistered
                                ' and then wake the registration loop to try again.
                                Raise_UnRegisteredEvent()
                                'Restart Login
                                RestartSwyxLogin()
                            Case SwyxWareRelated.SipRegistrationState.Lost
                                IsPBXConnected = TriState.False
                                Raise_UnRegisteredEvent()
                                'Restart Login
                                RestartSwyxLogin()
                        End Select
                    Case SwyxWareRelated.LineMessage.CtiPairingStateChanged 'CTI's
                        Trace.Info("Line: ", ReceivedMessage, "[", CType(param, SwyxWareRelated.CTIPairingState), "] TerminalServer: ", TerminalServerDetection.IsTerminalServer)
                        Dim CTIState As SwyxWareRelated.CTIPairingState = CType(param, SwyxWareRelated.CTIPairingState)
                        Try
                            Select Case CTIState
                                Case SwyxWareRelated.CTIPairingState.Paired 'CTI state = INPROGRESS = 4
                                    ' A finished pairing also counts as a PBX connection for
                                    ' IsConnected.
                                    IsPBXConnected = TriState.True
                                    Raise_CTIStateChanged(GeneralEnums.CTIState.CTIMaster)
                                Case SwyxWareRelated.CTIPairingState.Pairing 'CTI state = WAITING = 1
                                    ' Outside a terminal server, CTIMaster is cleared unless the
                                    ' live state reads as CTI mode.
                                    If Not TerminalServerDetection.IsTerminalServer AndAlso Not UseInCTIMode Then
                                        CTIMaster = 0
                                    End If
                                Case SwyxWareRelated.CTIPairingState.LostPeer 'CTI state = FINISHED = 2
                                    If UseInCTIMode Then
                                        Raise_CTIStateChanged(GeneralEnums.CTIState.CTISlave)
                                    End If
                                Case SwyxWareRelated.CTIPairingState.Unpaired 'CTI state = UNPAIRED = 0
                                    ' An unpaired terminal-server instance resets to Undefined and
                                    ' starts pairing again. Elsewhere, an instance that asked to
                                    ' be CTI master is reported as slave and stops pairing, and
                                    ' any other instance is reported as not using CTI.
                                    If TerminalServerDetection.IsTerminalServer Then
                                        Raise_CTIStateChanged(GeneralEnums.CTIState.Undefined)
                                        ActivateCTI()
                                    ElseIf CTIMaster = 1 Then 'avoid loop
                                        Raise_CTIStateChanged(GeneralEnums.CTIState.CTISlave)
                                        DeactivateCTI()
                                    Else
                                        Raise_CTIStateChanged(GeneralEnums.CTIState.NotUsed)
                                    End If
                            End Select


                        Catch ex As Exception
                            Trace.Error(ex)
                            ' Any failure while evaluating the pairing state is reported to
                            ' listeners as a CTI failure.
                            Raise_CTIStateChanged(GeneralEnums.CTIState.Failure)
                        End Try
                    Case SwyxWareRelated.LineMessage.WaveDeviceChanged
                        ' DispMicroEnabled is numeric, so zero compares as closed and any other
                        ' value as open. The mute event is raised only when the cached value
                        ' actually changes.
                        If Not _MicrophoneOpen = LineManager.DispMicroEnabled Then
                            _MicrophoneOpen = LineManager.DispMicroEnabled
                            Raise_MicrophoneMuteChanged(Not MicrophoneOpen)
                        End If

                        ' The device-change event is raised for every such message, whether or not
                        ' the microphone state changed.
                        Raise_AudioDeviceChanged() ' Us uns "unserem" Client wurde einmal ein Mikrofon Stilllegeungshack eingebaut.
                    Case SwyxWareRelated.LineMessage.WaveFilePlayed ' Playback stopped
                        ' Clearing the flag raises PlaybackStopped through the property setter
                        ' before playback to the RTP stream is stopped.
                        PlaybackSoundFile = False
                        LineManager.DispStopPlayToRtp()
                End Select
            Catch ex As Exception
                Trace.Error(ex)

            End Try
        Finally
            Try
                ' The Finally also runs after Exit Try for a closing manager, so timing is traced
                ' for skipped messages too.
                If TraceSwitches.SoftPhoneTraceSwitch.TraceVerbose Then Trace.Verbose("Line Message Handling for Message ", ReceivedMessage, " took ", LineMessageHandlingStopwatch.ElapsedMilliseconds, " ms")
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Returns the raw state reported by the line manager. When LineManager is Nothing, State keeps
    ''' its initial 0, and any exception returns Unpaired.
    ''' </summary>
    Private Function CTIPairingState() As SwyxWareRelated.CTIPairingState
        Dim State As UInteger
        Try

            If LineManager IsNot Nothing Then
                LineManager.GetCtiPairingState(State)
            End If
            Trace.Info("CTI state is ", CType(State, SwyxWareRelated.CTIPairingState).ToString())
            Return CType(State, SwyxWareRelated.CTIPairingState)
        Catch ex As Exception
            Trace.Error(ex)

        End Try
        Return SwyxWareRelated.CTIPairingState.Unpaired

    End Function
    ''' <summary>
    ''' Only the Unpaired and Pairing states lead to action; for any other state nothing happens.
    ''' Each CTIPairingState call queries the line manager again, so the two tests may see different
    ''' states.
    ''' </summary>
    Private Sub ActivateCTI()
        ' CTI state machine state
        ' 0    UNPAIRED    = no connection to CTI peer
        ' 1    WAITING       = CTI pairing requested, waiting for response
        ' 2    FINISHED    = CTI pairing finished, connection established
        ' 3    CHECKPHONEMODELS    =  both phones exchanged their info. Call  will be finished with the next State
        ' 4    INPROGRESS    = CTI pairing started, synchronitaion CTI data

        Try
            ' When unpaired, the step depends on the CTI state: Undefined restarts login, a live
            ' PBX connection releases the user so the peer softphone can close, and anything else
            ' restarts login.
            If CTIPairingState() = SwyxWareRelated.CTIPairingState.Unpaired Then
                ' If the state is UNPAIRED and we have the focus, then the other softphone is not in focus
                ' Ask this softphone to terminate in order to do the pairing

                ' Restart login sequence in case of terminal server
                ' We have position now to pair
                If CTIState = GeneralEnums.CTIState.Undefined Then
                    RestartSwyxLogin()
                ElseIf IsPBXConnected = TriState.True Then
                    ' Request to close the other softphone
                    ' Attention: We must release the user to allow closing the other softphone concurrently
                    ' the acknowledge to closing is when the line manager pops out with the other CTI peer gone
                    Task.Factory.StartNew(Sub()
                                              Try
                                                  LineManager.ReleaseUserEx()
                                              Catch ex As Exception
                                                  Trace.Error(ex)
                                              End Try
                                          End Sub)
                Else
                    RestartSwyxLogin()
                End If
            ElseIf CTIPairingState() = SwyxWareRelated.CTIPairingState.Pairing Then
                ' Waiting for acknowledge

                Dim ctiPeerIP, myIP As UInteger
                Dim ctiPeerName As String = String.Empty
                ' Only reads the pairing details for the trace; the method keeps waiting for the
                ' peer without taking any action.
                LineManager.GetCtiPairing(myIP, ctiPeerIP, ctiPeerName)

                Trace.Info("Waiting for CTI Peer :: MyIP is ", myIP, " CTI Peer IP is ", ctiPeerIP, " CTI Peer Name is ", ctiPeerName)

            End If
        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Undoes pairing according to the live state: a paired session releases the user, a pending
    ''' pairing is cancelled, and any other state is left alone.
    ''' </summary>
    Private Sub DeactivateCTI()

        Try
            ' If the state is INPROGRESS or FINISHED then something is wrong. We stop the pairing
            ' If the state is WAITING then we are waiting for the other softphone to acknowlegde to close

            If CTIPairingState() = SwyxWareRelated.CTIPairingState.Paired Then
                LineManager.ReleaseUserEx()
            ElseIf CTIPairingState() = SwyxWareRelated.CTIPairingState.Pairing Then
                LineManager.CancelCtiPairing()
            End If

        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub
    ''' <summary>
    ''' GUID holds a line index as text. The method compares the wrapper's last known state with the
    ''' new one, creates a wrapper the first time a line leaves idle, pushes the new state to
    ''' listeners, and removes the wrapper when the line goes idle.
    ''' </summary>
    Private Sub ChangeLineState(ByVal GUID As String, ByVal NewLineState As SwyxWareRelated.ChannelState)

        'ErkennenObAnlagenProtokollWährendRufAufbau Umsetzung:
        'Der Swyx Code wurde um die Information erweitert, dass dieses Event mit einer negativen Zustandsangabe erfolgen kann. In diesem Fall überschreibt der Zustand aus dem Phone aber den der Vorab definiert wurde. 

        Dim LineState As SwyxWareRelated.ChannelState
        Try
            ' Records when a line change was last handled.
            LastLineCheck = ServerTime.Now
            ' CDbl throws on non-numeric text, which ends in the Catch without touching any line.
            ' For example, "-1" becomes the index from the previous message.
            If CDbl(GUID) = -1 Then GUID = CStr(CurrentLineNumber) 'Use the most recent info to avoid missing a state change

            CurrentLineNumber = CInt(GUID)
            CurrentLine = LineManager.DispGetLine(CInt(GUID))

            If CurrentLine IsNot Nothing Then
                Dim disconnectReason As SwyxWareRelated.DisconnectReason = CType(CurrentLine.DispDiscReason, SwyxWareRelated.DisconnectReason)

                ' A state of -1 is replaced by the line's live state, so the phone's value wins
                ' over the one decoded from the message.
                If CInt(NewLineState) = -1 Then
                    NewLineState = CType(CurrentLine.DispState, SwyxWareRelated.ChannelState)
                End If

                If Lines.ContainsKey(GUID) Then
                    LineState = Lines.TryGetValue(GUID).ChannelState
                Else
                    ' A wrapper is created only when an untracked line leaves idle. It starts as
                    ' Inactive so that the change below is reported as a transition from idle.
                    If CInt(NewLineState) <> SwyxWareRelated.ChannelState.Inactive Then
                        Dim l As New SwyxPhoneManagerLine(CurrentLine)
                        l.ID = CStr(GUID)
                        l.ChannelState = SwyxWareRelated.ChannelState.Inactive
                        Lines.Add(l)
                        Raise_LineCreated(l)

                        LineState = SwyxWareRelated.ChannelState.Inactive
                    End If
                End If

                ' For an untracked line that stays idle, LineState keeps the enum's default value,
                ' so the trace shows that value as the old state.
                Trace.Info("Line ", GUID, ": ", LineState, " => ", NewLineState, "(", CType(CurrentLine.DispDiscReason, SwyxWareRelated.DisconnectReason).ToString, "), ", "CallId ", CurrentLine.DispCallId, " LastCallId ", CurrentLine.DispLastCallId)

                If CInt(NewLineState) <> SwyxWareRelated.ChannelState.Inactive Then
                    Dim TargetLine As BasePhoneManagerLine = Lines.TryGetValue(GUID)

                    If TargetLine IsNot Nothing Then
                        ' Every non-idle state is applied and raised, including a repeat of the
                        ' state the wrapper already has.
                        TargetLine.ChannelState = NewLineState
                        RaiseLineStateChangedEvent(TargetLine)
                    End If

                End If

                ' Going idle clears intrusion mode and raises PlaybackStopped even when nothing
                ' was playing.
                If NewLineState = SwyxWareRelated.ChannelState.Inactive Then
                    IntrusionMode = GeneralEnums.IntrusionMode.None

                    Raise_PlaybackStopped()
                    If Lines.ContainsKey(GUID) Then
                        Dim StaleLine As BasePhoneManagerLine = Lines.TryGetValue(GUID)
                        ' The wrapper leaves the collection before its events are raised, so
                        ' listeners looking it up in Lines no longer find it.
                        Lines.Remove(GUID)
                        StaleLine.ChannelState = SwyxWareRelated.ChannelState.Inactive
                        ' The final Inactive state is raised before LineRemoved, so listeners see
                        ' the line go idle before it disappears.
                        RaiseLineStateChangedEvent(StaleLine)
                        Raise_LineRemoved(StaleLine)
                    End If
                End If

            Else
                ' Line is not valid
                Trace.Warning(GUID, " not a valid line")
            End If
        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub

#End Region

#Region "Threading"

#End Region

    ''' <summary>
    ''' Both threads are created as foreground threads, so they keep the process alive until Close
    ''' ends their loops.
    ''' </summary>
    Public Sub New()


        'Handle Line Messages in a Thread
        Dim tLineMessages As New Thread(Sub()
                                            Try
                                                HandleLineMessages()
                                            Catch ex As Exception
                                                Trace.Error(ex)
                                            End Try
                                        End Sub)
        tLineMessages.Start()

        ' The registration thread blocks on WaitForRegister straight away, so it does not use
        ' User, Password or the PBX addresses until Connect or a restart signals it, after those
        ' values below have been set.
        Dim t As New Thread(Sub()
                                Try
                                    RegisterAtPBX()
                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            End Sub)
        t.Start()

        TerminalServerDetection.SessionID = TerminalServerDetection.GetTSSessionID

        User = UserManager.UserName
        Password = UserManager.Password
        PBXMaster = UserManager.PBXMaster
        PBXStandby = UserManager.PBXStandby

        Dim PairingState As UInteger

        Try
            ' If the microphone state cannot be read, _MicrophoneOpen stays False, and listeners
            ' are then told the microphone is muted.
            _MicrophoneOpen = LineManager.DispMicroEnabled
        Catch ex As Exception

        End Try

        Raise_MicrophoneMuteChanged(Not _MicrophoneOpen)

        LineManager.GetCtiPairingState(PairingState)

        ' Any non-zero pairing state at startup marks this instance as CTI master; zero marks CTI
        ' as not used.
        If PairingState <> 0 Then
            CTIState = GeneralEnums.CTIState.CTIMaster
        Else
            CTIState = GeneralEnums.CTIState.NotUsed
        End If

    End Sub
#Region "IDisposable Support"
    Private _disposed As Boolean = False


    ''' <summary>
    ''' Runs the cleanup once. If the message thread is still looping when the reset event is
    ''' disposed and set to Nothing, its next wait throws and the thread's outer Catch ends it.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not Me._disposed Then
                If disposing Then
                    If LineMessagesResetEvent IsNot Nothing Then
                        LineMessagesResetEvent.Dispose()
                        LineMessagesResetEvent = Nothing
                    End If
                    ' Dropping the reference makes later members that use LineManager fail inside
                    ' their own Catch blocks.
                    LineManager = Nothing
                End If
                ' Set the disposed flag
                Me._disposed = True
            End If
        Catch ex As Exception

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

#Region "Intrusion and 2 Line Telephony"
    ''' <summary>
    ''' Looks only at tracked wrappers, not at the live lines, so a line with no wrapper does not
    ''' count.
    ''' </summary>
    Public Overrides ReadOnly Property IsActive() As Boolean
        Get
            Try

                For Each Line As BasePhoneManagerLine In Lines
                    If Line.ChannelState <> SwyxWareRelated.ChannelState.Inactive Then
                        Return True
                    End If
                Next
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Each supported mode appends a different code to the agent's extension before dialing. An
    ''' unsupported mode dials nothing but is still stored as the current IntrusionMode.
    ''' </summary>
    Public Overrides Sub CallIntrusion(ByVal Contact As GeneralDefinitions.Struct_Conversation, ByVal IntrusionMode As GeneralEnums.IntrusionMode)
        Try
            Select Case IntrusionMode
                Case GeneralEnums.IntrusionMode.Whisper
                    SetMonitoring(Contact, "*24*3#")
                Case GeneralEnums.IntrusionMode.Listen
                    SetMonitoring(Contact, "*24*2#")
                Case GeneralEnums.IntrusionMode.Full
                    SetMonitoring(Contact, "*24*1#")
                Case Else

                    'Unsupported 
            End Select
            ' This mode stays in effect until ChangeLineState resets it to None when any line goes
            ' idle.
            Me.IntrusionMode = IntrusionMode
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Repeats every 100 ms while a line to the agent's extension or an active line is still
    ''' neither idle nor on hold. Lines connected to the agent's extension are hung up, and all
    ''' others are held. There is no retry limit; lines in states that cannot be held do not delay
    ''' the dial below.
    ''' </summary>
    Private Sub SetMonitoring(ByVal conversation As GeneralDefinitions.Struct_Conversation, ByVal magicCode As String)
        ' Any error while preparing the lines or dialing is only traced, so the caller cannot tell
        ' whether monitoring started.
        Try
            Dim WaitingForChange As Boolean = False
            Do

                WaitingForChange = False
                For i As Integer = 0 To LineManager.DispNumberOfLines - 1
                    Try



                        Dim Line As ClientLine = CType(LineManager.DispGetLine(i), ClientLine)

                        If Line IsNot Nothing Then
                            Dim ChannelState As SwyxWareRelated.ChannelState = CType(Line.DispState, SwyxWareRelated.ChannelState)
                            ' Uses non-short-circuit And; both comparisons are cheap, and together
                            ' they skip idle and held lines.
                            If ChannelState <> SwyxWareRelated.ChannelState.Inactive And ChannelState <> SwyxWareRelated.ChannelState.OnHold Then

                                ' The peer number is compared with the agent's extension as exact
                                ' text, so a differently formatted number counts as another party
                                ' and is put on hold.
                                If Line.DispPeerNumber = conversation.Agent.Extension Then
                                    Line.DispHookOn()
                                    WaitingForChange = True
                                Else
                                    Line.DispHold()
                                    If ChannelState = SwyxWareRelated.ChannelState.Active Then WaitingForChange = True
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                Next
                If WaitingForChange Then
                    Thread.Sleep(100)
                End If
            Loop While WaitingForChange
            ' The extension and code are dialed as one string, after the loop has found no line
            ' still waiting to change.
            LineManager.DispSimpleDial(conversation.Agent.Extension & magicCode)


        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub
#End Region

#Region "Microphone"
    ''' <summary>
    ''' The getter returns the cached value, which only the constructor and the WaveDeviceChanged
    ''' handler update. Right after a set, it can still return the old value.
    ''' </summary>
    Public Overrides Property MicrophoneOpen() As Boolean

        Get
            Return _MicrophoneOpen
        End Get
        Set(ByVal value As Boolean)
            If Not value = MicrophoneOpen Then
                Try
                    ' Writes 1 for open and 0 for closed; the write is skipped when the cached
                    ' value already matches.
                    LineManager.DispMicroEnabled = CShort(IIf(value, 1, 0))
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End If
        End Set
    End Property
    Private _MicrophoneOpen As Boolean
    Private AwaitRichPresenceReplyTill As Date
#End Region

#Region "Speakers"
    ''' <summary>
    ''' Reads from the cached ClientConfig, so it fails until one of the paths that fill that field
    ''' has run.
    ''' </summary>
    Public Overrides ReadOnly Property RecordingPath() As String
        Get
            Return CType(ClientConfig, IClientConfig).DefaultConversationRecordingPath
        End Get

    End Property

#End Region

    ''' <summary>
    ''' Applies presence only when the line manager's major version is 8 or above; older versions
    ''' ignore the call.
    ''' </summary>
    Public Overrides Sub SetRichPresence(ByVal State As GeneralEnums.RichPresenceState, ByVal RPText As String, ByVal ExpirationTime As TimeSpan)
        Try
            ' Enforce expiration at (EOD, or EOM, or EOY, are we going to need that much?) 
            ExpirationTime = New TimeSpan(5, 0, 0, 0).Add(TimeZoneInfo.Local.GetUtcOffset(Now))

            If Not LineManagerVersion.dwMajorVersion < 8 Then
                'If its the correct ENUM class it will have a SetRichPresenceStatus Method !
                AwaitRichPresenceReplyTill = ServerTime.Now.AddSeconds(5)
                Dim Cfg As ClientConfig = LineManager.ClientConfig

                Select Case State
                    Case GeneralEnums.RichPresenceState.Away
                        ' The first two arguments are the Away and DoNotDisturb flags; exactly one
                        ' of them is set for these two states.
                        Cfg.SetRichPresenceStatus(1, 0, ServerTime.Now.Add(ExpirationTime))
                        Cfg.AwayText = RPText
                    Case GeneralEnums.RichPresenceState.DoNotDisturb
                        Cfg.SetRichPresenceStatus(0, 1, ServerTime.Now.Add(ExpirationTime))
                        Cfg.AwayText = RPText
                    Case Else
                        ' Online, None, And Default Case (case of doubt)
                        Cfg.SetRichPresenceStatus(0, 0, ServerTime.Now)
                        Cfg.AwayText = String.Empty
                End Select
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Hold the presence last seen by this manager, so a change notification can report the state
    ''' it replaced.
    ''' </summary>
    Private RichPresence_DND As Boolean = False
    Private RichPresence_Away As Boolean = False
    Private LastLineCheck As Date = ServerTime.Now

    ''' <summary>
    ''' The DND test comes first, so DND wins when both flags are set. The last ElseIf is always
    ''' true when reached, so the final Available is returned only after an exception.
    ''' </summary>
    Public Overrides Function PresenceState() As GeneralEnums.RichPresenceState

        Try
            If ClientConfig Is Nothing Then
                ClientConfig = LineManager.ClientConfig
            End If

            If ClientConfig.DoNotDisturb = 0 AndAlso ClientConfig.Away = 0 Then
                Return GeneralEnums.RichPresenceState.Available
            ElseIf ClientConfig.DoNotDisturb <> 0 Then
                Return GeneralEnums.RichPresenceState.DoNotDisturb
            ElseIf ClientConfig.Away <> 0 Then
                Return GeneralEnums.RichPresenceState.Away
            End If


        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return GeneralEnums.RichPresenceState.Available
    End Function
    ''' <summary>
    ''' Forwarding checks run in this order: busy, no answer, default. The first one that is set
    ''' decides the result, and Default is returned when none is set or reading fails.
    ''' </summary>
    Public Overrides Function ForwardingState() As GeneralEnums.SpecialActivity
        Try
            If ClientConfig Is Nothing Then
                ClientConfig = LineManager.ClientConfig
            End If

            If ClientConfig.FwdOnBusy <> 0 Then
                Return GeneralEnums.SpecialActivity.ForwardOnBusy
            ElseIf ClientConfig.FwdOnNoAnswer <> 0 Then
                Return GeneralEnums.SpecialActivity.ForwardOnNoAnswer
            ElseIf ClientConfig.DefaultFwd <> 0 Then
                Return GeneralEnums.SpecialActivity.DefaultForward
            Else
                Return GeneralEnums.SpecialActivity.Default
            End If
        Catch ex As Exception
            Trace.Error(ex)

        End Try

        Return GeneralEnums.SpecialActivity.Default
    End Function

#Region "Transfer"

    ''' <summary>
    ''' Declared WithEvents, so whichever wrapper is assigned here drives
    ''' TargetLine_ChannelStateChanged, and setting it to Nothing stops that.
    ''' </summary>
    Private WithEvents TargetLine As SwyxPhoneManagerLine
    Public Overrides Sub Transfer(ByVal LineA As BasePhoneManagerLine, ByVal LineB As BasePhoneManagerLine)
        Try
            ' Forwards to the string overload using the wrappers' IDs, which are line indices as
            ' text.
            Me.Transfer(LineA.ID, LineB.ID)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Dials the target on a new line, waits until it alerts or answers, and then transfers the
    ''' given line onto it. All of this runs on a pool task, so the method returns before the
    ''' transfer happens.
    ''' </summary>
    Public Overrides Sub Transfer(Line As BasePhoneManagerLine, Target As String)

        If Line IsNot Nothing Then
            Try
                ' The wrapper is looked up again in PhoneLines by its ID, and only a wrapper found
                ' there is transferred.
                TransferToTarget_Line = CType(PhoneLines.TryGetValue(Line.ID), SwyxPhoneManagerLine)
                If TransferToTarget_Line IsNot Nothing Then Task.Factory.StartNew(Sub()
                                                                                       'Definitely not swx native behaviour - why is a fragile workaround being used here????
                                                                                       'SimpleActivity:
                                                                                       'hier soll ein "Transfer To Target" funktionieren
                                                                                       'und direkt zu hören sein 

                                                                                       'Strategie: 1.)  Ziel-Dialed auf einer Leitung vorbereiten
                                                                                       'die Leitung wird "TargetLine"

                                                                                       'Zu diesem Zeitpunkt wird verstärkt auf Trigger geachtet

                                                                                       '2.) 'Transfer Y auf Z vorbereiten" (LineB)
                                                                                       'TargetLine ist bereits eröffnet. LINE B IST NON BUSY, NON MUTE

                                                                                       '3.) Trigger Auswerten. Wenn Freizeichen oder Ruf: Broker Transfer Call (LineA, TargetLine ; LineB)
                                                                                       Try

                                                                                           TargetLine = CType(DialTo(Target), SwyxPhoneManagerLine)

                                                                                           ' If the target neither alerts nor answers within 10
                                                                                           ' seconds, no transfer is made and the dialed target
                                                                                           ' line is left as it is.
                                                                                           If WaitForTargetAlerting.WaitOne(10000) Then
                                                                                               ' Calls the wrapper overload, which transfers by
                                                                                               ' line index with the direction rule of the index
                                                                                               ' overload.
                                                                                               Transfer(TransferToTarget_Line, TargetLine)
                                                                                           End If

                                                                                           ' ich setze beide leitungen auf nothing um zu verhindern 
                                                                                           ' dass der event als wiederholung nochmals ausgelößt wird
                                                                                           TransferToTarget_Line = Nothing
                                                                                           TargetLine = Nothing
                                                                                       Catch ex As Exception
                                                                                           Trace.Error(ex)
                                                                                       End Try
                                                                                   End Sub)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If

    End Sub

    Public Overrides Sub Transfer(ByVal Target As String)
        Try
            ' Picks the first tracked active line; when no line is active the overload receives
            ' Nothing and does nothing.
            Transfer(PhoneLines.Values.Where(Function(Line) Line.ChannelState = SwyxWareRelated.ChannelState.Active).FirstOrDefault, Target)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Alerting or Active on the dialed target releases the transfer task waiting in the overload
    ''' above.
    ''' </summary>
    Private Sub TargetLine_ChannelStateChanged(sender As Object, e As LineStateChangedEventArgs) Handles TargetLine.ChannelStateChanged
        Try
            If e.State = SwyxWareRelated.ChannelState.Alerting Or e.State = SwyxWareRelated.ChannelState.Active Then WaitForTargetAlerting.Set()
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub


    Private TransferToTarget_Line As SwyxPhoneManagerLine
    ''' <summary>
    ''' An AutoResetEvent, so each signal releases exactly one waiting transfer and is then
    ''' consumed.
    ''' </summary>
    Private WaitForTargetAlerting As New AutoResetEvent(False)

#End Region

#Region "Single Player Command" 'Single Command Hack
    ''' <summary>
    ''' Every tracked wrapper whose ID matches is hung up, so duplicate IDs are all affected.
    ''' </summary>
    Public Overrides Sub HookOnLine(ByVal ID As String)
        Try
            For Each Line As BasePhoneManagerLine In PhoneLines
                If Line.ID = ID Then Line.HookOnLine()
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Requires an active line and returns True once playback has been queued on a task, not once
    ''' it has started; missing or unsupported files are only traced.
    ''' </summary>
    Public Overrides Function PlaySoundFile(ByVal Path As String, ByVal Filename As String) As Boolean
        If HasLineInState(SwyxWareRelated.ChannelState.Active) Then
            Task.Factory.StartNew(Sub()
                                      Try


                                          ' Path and file name are joined with a backslash; an
                                          ' empty path uses the file name as given.
                                          Dim FullPath As String = If(Not String.IsNullOrEmpty(Path), Path & "\" & Filename, Filename)

                                          If IO.File.Exists(FullPath) Then
                                              If LineManager IsNot Nothing AndAlso Not String.IsNullOrEmpty(FullPath) Then
                                                  If CheckSoundFile(FullPath) Then
                                                      Trace.Info("Play audiofile: ", FullPath)
                                                      CurrentPlaybackFileName = FullPath
                                                      LineManager.DispPlaySoundFile(FullPath, 0, 0)

                                                      ' Setting the flag after the play call raises
                                                      ' PlaybackStarted only when that call did not throw.
                                                      PlaybackSoundFile = True
                                                  Else
                                                      Trace.Info("Audiofile: ", FullPath, " not supported")
                                                  End If
                                              End If
                                          Else
                                              Trace.Info("Audiofile: ", FullPath, " missing")
                                          End If

                                      Catch ex As Exception
                                          Trace.Error(ex)

                                      End Try
                                  End Sub)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Accepts only mono WAV files. Stereo files return False, and files that WaveFileReader cannot
    ''' open are traced and also return False.
    ''' </summary>
    Private Function CheckSoundFile(ByVal Filename As String) As Boolean
        Try
            Using WaveReader As New WaveFileReader(Filename)
                If WaveReader.WaveFormat.Channels = 1 Then
                    Return True
                End If
            End Using
            Return False
        Catch ex As Exception
            Trace.Error(ex)

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Each assignment raises PlaybackStarted or PlaybackStopped, even when the value does not
    ''' change.
    ''' </summary>
    Private Property PlaybackSoundFile As Boolean
        Get
            Return _PlaybackSoundFile
        End Get
        Set(value As Boolean)
            _PlaybackSoundFile = value

            If PlaybackSoundFile Then Raise_PlaybackStarted() Else Raise_PlaybackStopped()

        End Set
    End Property
    Private CurrentPlaybackFileName As String
    Private _PlaybackSoundFile As Boolean = False

    Public Overrides Function isPlayingSoundFile() As Boolean
        Return PlaybackSoundFile
    End Function
    ''' <summary>
    ''' Stops playback in the line manager first; the flag is then cleared, which raises
    ''' PlaybackStopped.
    ''' </summary>
    Public Overrides Sub StopPlaySoundFile()
        LineManager.StopPlaySoundFile()
        PlaybackSoundFile = False
    End Sub
#End Region

#Region "Display Outgoing Number Support"

    Public Overrides ReadOnly Property OutgoingNumberSuppressed As Boolean
        Get
            Try
                Dim CC As ClientConfig = LineManager.ClientConfig
                ' Only the exact value 1 counts as suppressed; a read error reports not
                ' suppressed.
                Return (CC.SuppressOwnNumber = 1)
            Catch
                Return False
            End Try
        End Get
    End Property

    Public Overrides Sub SuppressOutgoingNumber()
        Try
            Dim CC As ClientConfig = LineManager.ClientConfig
            ' The event carries the value read back from the configuration after the write, not
            ' the value that was written. A failure is ignored silently and raises no event.
            CC.SuppressOwnNumber = 1
            RaiseEvent_OutgoingNumberSuppressStateChanged(Me, New OutgoingNumberSuppressStateEventArgs With {.SuppressOutgoingNumberState = OutgoingNumberSuppressed})
        Catch

        End Try
    End Sub

    Public Overrides Sub ShowOutgoingNumber()
        Try
            Dim CC As ClientConfig = LineManager.ClientConfig
            ' Same as SuppressOutgoingNumber but writes 0; failures are likewise ignored without
            ' an event.
            CC.SuppressOwnNumber = 0
            RaiseEvent_OutgoingNumberSuppressStateChanged(Me, New OutgoingNumberSuppressStateEventArgs With {.SuppressOutgoingNumberState = OutgoingNumberSuppressed})
        Catch

        End Try
    End Sub

#End Region

    Private Sub RestartSwyxLogin()
        ' This needs to stop the login sequence (including server discovery)
        ' so as to allow a <Connect> to proceed.
        ' The only true termination criterion is the value of <PhoneManagerHelpers.IsSoftphoneRunning>
        ' However, "Login" activity terminates only when a LineMgr session is established.
        ' Therefore we need to use a different method to terminate login; the implication
        ' is that in the case of CTI login, it is possible to initiate two successive <Login> events,
        ' the first of which terminates anyway and the second acts on the proper state.
        ' This is acceptable.
        Try
            ' Wakes the registration loop when no softphone is running or a CTI change is pending;
            ' otherwise the call does nothing.
            If Not PhoneManagerHelpers.IsSoftphoneRunning OrElse CTIChanging Then
                WaitForRegister?.Set()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the raw message code and parameter as integers until the message thread decodes them.
    ''' </summary>
    Private Structure StructLineMessage
        Public Msg As Integer
        Public Param As Integer
    End Structure

End Class
