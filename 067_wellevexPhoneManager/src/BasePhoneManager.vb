' Defines the abstract base for phone managers: derived classes implement the telephony members,
' and this class keeps the line collection, tracing, login pass-throughs, per-line dial modes and
' a set of public events. Each event has a protected raiser that wraps RaiseEvent in Try/Catch and
' traces any exception thrown by a subscriber, so a failing handler never reaches the code that
' raised the event. Recording events from individual lines reach manager subscribers through
' handlers attached when a line enters Lines and detached when it leaves. Dispose releases the two
' wait handles that callers can block on.
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports System.Threading
Imports System.Windows.Forms
''' <summary>
''' Base class for PhoneManager classes (swyxControlAPI,SwyxWorkspace,SwyxLine, etc.
''' </summary>
''' <remarks></remarks>
Public MustInherit Class BasePhoneManager
    Implements IDisposable

#Region "       Variables"

    ''' <summary>
    ''' Each instance gets its own Trace with the soft phone facility and switch; UpdateTraceHead
    ''' later changes its prefix.
    ''' </summary>
    Protected [Trace] As Trace = New Trace(TraceFacilities.SoftPhoneTraceFacility, TraceSwitches.SoftPhoneTraceSwitch, AssemblyChecker.GetAssemblyVersion)
    ''' <summary>
    ''' WithEvents is what makes the Handles clauses on Lines_ValueAdded and Lines_ValueRemoved
    ''' work; if Lines were assigned a new collection, those handlers would follow the new instance.
    ''' </summary>
    Protected WithEvents Lines As New KeyedCollection(Of BasePhoneManagerLine)
    Protected Closed As Boolean = False
    Protected InPostCallHandling As Boolean = False
    ''' <summary>
    ''' Starts at UseDefault, a third state that is neither True nor False, until a derived class
    ''' sets it.
    ''' </summary>
    Protected IsPBXConnected As TriState = TriState.UseDefault
    ''' <summary>
    ''' Both wait handles start unsignaled, and each Set releases one waiting thread before
    ''' resetting itself. Dispose sets them to Nothing, so they must not be used after disposal.
    ''' </summary>
    Public WaitForLoginData As New System.Threading.AutoResetEvent(False)
    Public WaitForRegister As New System.Threading.AutoResetEvent(False)

#End Region

#Region "       Events"

    'Recording Events
    Public Event OutgoingNumberSuppressStateChanged As EventHandler(Of OutgoingNumberSuppressStateEventArgs)
    ''' <summary>
    ''' Unlike the recording raisers below, this one passes the caller's sender through unchanged.
    ''' If a subscriber throws, delegates later in the invocation list are not called, because the
    ''' exception stops the multicast call before it is caught here.
    ''' </summary>
    Protected Sub RaiseEvent_OutgoingNumberSuppressStateChanged(sender As Object, e As OutgoingNumberSuppressStateEventArgs)
        Try
            RaiseEvent OutgoingNumberSuppressStateChanged(sender, e)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event RecordingStarted As EventHandler(Of PhoneCallRecordingEventArgs)
    ''' <summary>
    ''' The sender argument is ignored and Me is passed, so subscribers see the manager as the
    ''' sender, not the line that started recording; anything about the line must travel in e.
    ''' </summary>
    Protected Sub RaiseEvent_RecordingStarted(sender As Object, e As PhoneCallRecordingEventArgs)
        Try
            Trace.Info("Raise event recording started")
            RaiseEvent RecordingStarted(Me, e)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event RecordingStopped As EventHandler(Of PhoneCallRecordingEventArgs)
    Protected Sub RaiseEvent_RecordingStopped(sender As Object, e As PhoneCallRecordingEventArgs)
        Try
            Trace.Info("Raise event recording stopped")
            RaiseEvent RecordingStopped(Me, e)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event RecordingErrorOccurred As EventHandler(Of PhoneCallRecordingErrorEventArgs)
    ''' <summary>
    ''' Wired to each line's RecordingError in two places, Raise_LineCreated and Lines_ValueAdded,
    ''' and it reports errors with the manager as sender.
    ''' </summary>
    Protected Sub RaiseEvent_RecordingError(sender As Object, e As PhoneCallRecordingErrorEventArgs)
        Try
            RaiseEvent RecordingErrorOccurred(Me, e)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event PBXUserConfigChanged As EventHandler(Of UserDataChangedEventArgs)
    Protected Sub Raise_PBXUserConfigChanged(Userdata As UserDataChangedEventArgs)
        Try
            RaiseEvent PBXUserConfigChanged(Me, Userdata)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event AudioDeviceChanged As EventHandler
    Protected Sub Raise_AudioDeviceChanged()
        Try
            RaiseEvent AudioDeviceChanged(Me, New EventArgs)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event MicrophoneMuteChanged As EventHandler(Of Boolean)
    Protected Sub Raise_MicrophoneMuteChanged(State As Boolean)
        Try
            RaiseEvent MicrophoneMuteChanged(Me, State)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the last state given to Raise_CTIStateChanged; setting the public property directly
    ''' does not raise CTIStateChanged.
    ''' </summary>
    Private _CTIState As CTIState
    Public Property CTIState() As CTIState
        Get
            Return _CTIState
        End Get
        Set(ByVal value As CTIState)
            _CTIState = value
        End Set
    End Property
    Public Event CTIStateChanged As EventHandler(Of CTIState)
    Protected Sub Raise_CTIStateChanged(State As CTIState)
        ' The state is stored before the event is raised, so handlers that read CTIState already
        ' see the new value, and it stays stored even if a handler throws.
        CTIState = State
        Try
            RaiseEvent CTIStateChanged(Me, State)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Occurs when a line will be created.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event LineCreated As EventHandler(Of PhoneManagerLineCreateEventArgs)
    ''' <summary>
    ''' Raises the <see cref="LineCreated" /> event.
    ''' </summary>
    ''' <param name="PhoneLine">The created line.</param>
    ''' <remarks></remarks>
    Public Sub Raise_LineCreated(ByVal PhoneLine As BasePhoneManagerLine)
        ' Attaches the manager's own RecordingError forwarder. It shares one subscription with
        ' the one Lines_ValueAdded makes when the line enters Lines. Raise_LineRemoved undoes
        ' it, so keep the two methods paired.
        If PhoneLine IsNot Nothing Then
            RemoveHandler PhoneLine.RecordingError, AddressOf RaiseEvent_RecordingError
            AddHandler PhoneLine.RecordingError, AddressOf RaiseEvent_RecordingError
        End If
        Try
            ' The event is still raised when PhoneLine is Nothing, with a Line of Nothing in the
            ' arguments.
            RaiseEvent LineCreated(Me, New PhoneManagerLineCreateEventArgs With {.Line = PhoneLine})
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Occurs when a line will be removed.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event LineRemoved As EventHandler(Of PhoneManagerLineRemovedEventArgs)
    ''' <summary>
    ''' Raises the <see cref="LineRemoved" /> event.
    ''' </summary>
    ''' <param name="PhoneLine">The removed line.</param>
    ''' <remarks></remarks>
    Protected Sub Raise_LineRemoved(ByVal PhoneLine As BasePhoneManagerLine)
        ' RemoveHandler on a delegate that was never attached does nothing, so this is harmless
        ' for lines that never went through Raise_LineCreated; it also drops the subscription made
        ' by Lines_ValueAdded, since both use the same delegate.
        If PhoneLine IsNot Nothing Then
            RemoveHandler PhoneLine.RecordingError, AddressOf RaiseEvent_RecordingError
        End If
        Try
            RaiseEvent LineRemoved(Me, New PhoneManagerLineRemovedEventArgs With {.Line = PhoneLine})
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Occurs when the PhoneManager has been terminated.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event Terminated As EventHandler
    ''' <summary>
    ''' Raises the <see cref="Terminated" /> event.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub Raise_Terminated()
        Try
            ' Only announces termination; no state in this class is changed here.
            RaiseEvent Terminated(Me, New EventArgs)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event PBXRegistrationDataRequested As EventHandler
    Protected Sub Raise_PBXRegistrationDataRequested()
        Try
            RaiseEvent PBXRegistrationDataRequested(Me, New EventArgs)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event PBXDown As EventHandler
    Protected Sub Raise_PBXDown()
        Try
            RaiseEvent PBXDown(Me, New EventArgs)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event PBXUp As EventHandler
    Protected Sub Raise_PBXUp()
        Try
            RaiseEvent PBXUp(Me, New EventArgs)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event Registered As EventHandler(Of BasePhoneManagerRegisteredEventArgs)
    ''' <summary>
    ''' Forwards the registration arguments as built by the derived class, with the manager as
    ''' sender.
    ''' </summary>
    Protected Sub Raise_Registered(ByVal PBX As BasePhoneManagerRegisteredEventArgs)
        Try
            RaiseEvent Registered(Me, PBX)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event Unregistered As EventHandler(Of BasePhoneManagerUnregisteredEventArgs)
    Protected Sub Raise_Unregistered(e As BasePhoneManagerUnregisteredEventArgs)
        Try
            RaiseEvent Unregistered(Me, e)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Occurs when an <see cref="BasePhoneManagerLine" /> changed its state.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event LineStateChanged As EventHandler(Of BasePhoneManagerLine)
    ''' <summary>
    ''' Raises the <see cref="LineStateChanged" /> event.
    ''' </summary>
    ''' <param name="Line">The <see cref="BasePhoneManagerLine" /> that has changed its state.</param>
    ''' <remarks></remarks>
    Protected Sub RaiseLineStateChangedEvent(ByVal Line As BasePhoneManagerLine)
        Try
            ' The line itself is passed as the event argument rather than wrapped in an EventArgs
            ' object.
            RaiseEvent LineStateChanged(Me, Line)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event RichPresenceChanged As EventHandler(Of RichPresenceStateChangeEventArgs)
    Protected Sub Raise_RichPresenceChanged(e As RichPresenceStateChangeEventArgs)
        Try
            RaiseEvent RichPresenceChanged(Me, e)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event PlaybackStarted As EventHandler
    Protected Sub Raise_PlaybackStarted()
        Try
            RaiseEvent PlaybackStarted(Me, New EventArgs)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub

    Public Event PlaybackStopped As EventHandler
    Protected Sub Raise_PlaybackStopped()
        Try
            RaiseEvent PlaybackStopped(Me, New EventArgs)
        Catch ex As Exception
            [Trace].Error(ex)
        End Try
    End Sub
#End Region

#Region "       Public Properties"

    ''' <summary>
    ''' Returns the live Lines instance, not a copy, so adds and removes made through it also
    ''' trigger the recording-event wiring in Lines_ValueAdded and Lines_ValueRemoved.
    ''' </summary>
    Public ReadOnly Property PhoneLines() As KeyedCollection(Of BasePhoneManagerLine)
        Get
            Return Lines
        End Get
    End Property

    ''' <summary>
    ''' User, Password and LoginMode keep no state here; they read and write through UserManager, so
    ''' all managers share whatever it holds.
    ''' </summary>
    Public Property User() As String
        Get
            Return UserManager.UserName
        End Get
        Set(ByVal Value As String)
            UserManager.UserName = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return UserManager.Password
        End Get
        Set(ByVal Value As String)
            UserManager.Password = Value
        End Set
    End Property

    Public ReadOnly Property LoginMode() As PBXLoginMode
        Get
            Return UserManager.LoginMode
        End Get
    End Property

    ''' <summary>
    ''' Stored only; CallIntrusion takes its own mode argument, and nothing in this class reads this
    ''' value.
    ''' </summary>
    Private _IntrusionMode As IntrusionMode
    Public Property IntrusionMode() As IntrusionMode
        Get
            Return _IntrusionMode
        End Get
        Set(ByVal Value As IntrusionMode)
            _IntrusionMode = Value
        End Set
    End Property

    Private _DialerMode As New Dictionary(Of String, ConversationType)
    ''' <summary>
    ''' Default property, so manager("12") reads or writes the dial mode of line number "12". For
    ''' example, reading "12" first inserts Undefined and returns it, and then setting manager("12")
    ''' to another ConversationType replaces that entry. A Nothing line number makes the dictionary
    ''' throw ArgumentNullException: the getter lets it escape, while the setter's Try traces it at
    ''' Info level.
    ''' </summary>
    Default Public Property DialMode(ByVal LineNumber As String) As ConversationType
        Get
            ' Reading has a side effect: an unknown line number gets an Undefined
            ' entry. Every line number ever read stays in the dictionary.
            If _DialerMode.ContainsKey(LineNumber) = False Then
                _DialerMode.Add(LineNumber, ConversationType.Undefined)
            End If
            Return _DialerMode(LineNumber)
        End Get
        Set(ByVal Value As ConversationType)
            ' Add and update are split by ContainsKey, so a first write creates the entry and
            ' later writes overwrite it.
            Try
                If _DialerMode.ContainsKey(LineNumber) = False Then
                    _DialerMode.Add(LineNumber, Value)
                Else
                    _DialerMode(LineNumber) = Value
                End If
            Catch ex As Exception
                [Trace].Info(ex)
            End Try
        End Set
    End Property

    Public ReadOnly Property IsRecording() As Boolean
        Get
            ' True as soon as one line reports recording; an empty collection gives False.
            Return PhoneLines.Any(Function(line) line.IsRecording)
        End Get
    End Property

#End Region

#Region "       Public MustOverride Methods"
    ''' <summary>
    ''' Derived classes supply the PBX-specific behaviour below; this class only declares the
    ''' contract and calls none of these members itself.
    ''' </summary>
    Public MustOverride Property MicrophoneOpen() As Boolean
    Public MustOverride ReadOnly Property RecordingPath() As String
    Public MustOverride Property PBXMaster() As String
    Public MustOverride Property PBXStandby() As String
    Public MustOverride Property UserID() As String
    Public MustOverride ReadOnly Property ConnectedPBX() As String
    Public MustOverride Function PlaySoundFile(ByVal Path As String, ByVal Filename As String) As Boolean
    Public MustOverride Sub StopPlaySoundFile()
    Public MustOverride Function isPlayingSoundFile() As Boolean
    Public MustOverride Function DialTo(ByVal Target As String) As BasePhoneManagerLine
    Public MustOverride Function DialTo(ByVal Target As String, ByVal PresentingNumber As String) As BasePhoneManagerLine
    Public MustOverride Function DialTo(ByVal Target As String, ByVal LineNumber As Integer) As BasePhoneManagerLine
    Public MustOverride Function DialTo(ByVal Target As String, ByVal LineNumber As Integer, ByVal PresentingNumber As String) As BasePhoneManagerLine
    Public MustOverride Sub Transfer(ByVal ChannelID_A As String, ByVal ChannelID_B As String)
    Public MustOverride Sub Transfer(ByVal LineA As BasePhoneManagerLine, ByVal LineB As BasePhoneManagerLine)
    Public MustOverride Sub Transfer(ByVal Line As BasePhoneManagerLine, ByVal Target As String)
    Public MustOverride Sub Transfer(ByVal Target As String)
    Public MustOverride Sub CallIntrusion(ByVal Contact As GeneralDefinitions.Struct_Conversation, ByVal Mode As GeneralEnums.IntrusionMode)
    Public MustOverride Sub Connect()
    Public MustOverride Sub Disconnect()
    Public MustOverride Sub Close()
    Public MustOverride Function IsConnected() As Boolean
    Public MustOverride Function GetNumberOfChannels() As Integer
    Public MustOverride Sub HookOffLine()
    Public MustOverride Sub HookOnLine(ByVal ID As String)
    Public MustOverride Function HasLineInState(ByVal State As SwyxWareRelated.ChannelState) As Boolean
    Public MustOverride Function GetLinesInState(ByVal State As SwyxWareRelated.ChannelState) As KeyedList(Of BasePhoneManagerLine)
    Public MustOverride Sub AcceptSignalledLine()
    Public MustOverride Sub HookOnActiveLine()
    Public MustOverride Sub HookOnOnHoldLine()
    Public MustOverride ReadOnly Property IsActive() As Boolean
    Public MustOverride Sub SetRichPresence(ByVal State As GeneralEnums.RichPresenceState, ByVal Text As String, ByVal ExpirationTime As TimeSpan)
    Public MustOverride Function PresenceState() As GeneralEnums.RichPresenceState
    Public MustOverride Property UseInCTIMode() As Boolean
    Public MustOverride Function ForwardingState() As GeneralEnums.SpecialActivity
    Public MustOverride Sub SuppressOutgoingNumber()
    Public MustOverride Sub ShowOutgoingNumber()
    Public MustOverride ReadOnly Property OutgoingNumberSuppressed() As Boolean

#End Region

#Region "       Private Methods"

    Private Sub Lines_Reset(sender As Object, e As EventArgs) Handles Lines.Reset

    End Sub
    ''' <summary>
    ''' Makes each added line's recording events reach the manager's subscribers. RecordingError is
    ''' removed before it is added, so a line already attached by Raise_LineCreated keeps exactly
    ''' one subscription. RecordingStarted and RecordingStopped are added without that guard.
    ''' </summary>
    Private Sub Lines_ValueAdded(sender As Object, e As ValueEventArgs(Of BasePhoneManagerLine)) Handles Lines.ValueAdded
        AddHandler e.Value.RecordingStarted, AddressOf RaiseEvent_RecordingStarted
        AddHandler e.Value.RecordingStopped, AddressOf RaiseEvent_RecordingStopped
        RemoveHandler e.Value.RecordingError, AddressOf RaiseEvent_RecordingError
        AddHandler e.Value.RecordingError, AddressOf RaiseEvent_RecordingError
    End Sub

    ''' <summary>
    ''' Detaches all three handlers, so a removed line no longer raises manager events and its
    ''' delegates no longer reference this manager.
    ''' </summary>
    Private Sub Lines_ValueRemoved(sender As Object, e As ValueEventArgs(Of BasePhoneManagerLine)) Handles Lines.ValueRemoved
        RemoveHandler e.Value.RecordingStarted, AddressOf RaiseEvent_RecordingStarted
        RemoveHandler e.Value.RecordingStopped, AddressOf RaiseEvent_RecordingStopped
        RemoveHandler e.Value.RecordingError, AddressOf RaiseEvent_RecordingError
    End Sub

#End Region

#Region "       Public Methods"

    ''' <summary>
    ''' Updates the prefix of the trace message.
    ''' </summary>
    ''' <param name="referenceName">The name of the reference to use as trace prefix.</param>
    ''' <remarks></remarks>
    Public Sub UpdateTraceHead(ByVal referenceName As String)
        ' The head is built by Trace.CreateString from the reference name and ": ", and then the
        ' same name is pushed to every line through Lines.UpdateTraceHead.
        Try
            Trace.Head = Trace.CreateString(referenceName, ": ")
            If Lines IsNot Nothing Then
                Lines.UpdateTraceHead(referenceName)
            End If
        Catch ex As Exception
            Trace.Error(ex)
            ' If building the head or updating the lines fails, the manager falls back to a fixed
            ' prefix so that trace output still has one.
            Trace.Head = "BasePhoneManager: "
        End Try
    End Sub

#End Region

#Region " Dispose "

    ' Flag of object is allready disposed
    Private _disposed As Boolean = False

    ''' <summary>
    ''' Disposes all managed objects of this class.
    ''' </summary>
    ''' <param name="disposing">If the function was called by <see cref="Dispose" /> (can be only by Dispose function)</param>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The _disposed flag makes repeated calls do nothing. With disposing False, only the flag
        ' is set and no handles are touched. Only the two wait handles are released: Lines and
        ' Trace are left as they are, and any exception is swallowed.
        Try
            If Not _disposed Then
                If disposing Then
                    ' Dispose managed objects
                    If WaitForLoginData IsNot Nothing Then
                        WaitForLoginData.Dispose()
                        WaitForLoginData = Nothing
                    End If

                    If WaitForRegister IsNot Nothing Then
                        WaitForRegister.Dispose()
                        WaitForRegister = Nothing
                    End If
                End If
                _disposed = True
            End If
        Catch
            'ignored
        End Try
    End Sub

    ''' <summary>
    ''' Releases all resources.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose(True) releases the managed handles first, and SuppressFinalize then tells the
        ' garbage collector not to run a finalizer for this object.
        Try
            ' Release unmanaged/unsafe objects, set reference to nothing
            Dispose(True)
            ' Tell garbage collector not to call destructor of this object (already disposed)
            GC.SuppressFinalize(Me)
        Catch
            'ignored
        End Try
    End Sub

#End Region

End Class
