' Defines the abstract base for one phone line. Subclasses supply the call actions (hook, hold,
' reject, DTMF, recording) and the peer details, while the base tracks channel state, recording
' flags and identity. Setting ChannelState stamps the first-seen time, skips repeated values,
' records the prior state and raises ChannelStateChanged. Moving to Inactive also clears
' IsRecording on a background task. Subclasses report recording progress through the protected
' RaiseEvent_ helpers, which trace and swallow handler exceptions, and the line's ID doubles as
' its string key.
Imports VellaTo
Imports wellevex.Tracing
Imports VellaTo.SwyxWareRelated
Imports wellevex.Versioning
Imports System.Reflection

Public MustInherit Class BasePhoneManagerLine
    Inherits EventArgs
    Implements IHasStringKey
    ''' <summary>
    ''' Tracer used by every member of this instance; its output is tagged with this assembly's
    ''' version.
    ''' </summary>
    Private ReadOnly trace As New Trace(TraceFacilities.SoftPhoneTraceFacility, TraceSwitches.SoftPhoneTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))

#Region "Events"

    Public Event ChannelStateChanged As EventHandler(Of VellaTo.LineStateChangedEventArgs)

    Public Event RecordingStarted As EventHandler(Of PhoneCallRecordingEventArgs)
    Public Event RecordingStopped As EventHandler(Of PhoneCallRecordingEventArgs)
    Public Event RecordingError As EventHandler(Of PhoneCallRecordingErrorEventArgs)

    ''' <summary>
    ''' Handler exceptions are caught and traced here, so a failing subscriber does not propagate
    ''' back into the subclass that reported the recording.
    ''' </summary>
    Protected Sub RaiseEvent_RecordingStarted()
        Try
            trace.Info("Raise RecordingStarted event")
            RaiseEvent RecordingStarted(Me,
                                        New PhoneCallRecordingEventArgs With {.Line = Me})
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Protected Sub RaiseEvent_RecordingStopped()
        Try
            trace.Info("Raise RecordingStopped event")
            RaiseEvent RecordingStopped(Me,
                                        New PhoneCallRecordingEventArgs With {.Line = Me})
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other two helpers, these args carry an Error text, which is always String.Empty
    ''' here, so handlers get no error detail from this path.
    ''' </summary>
    Protected Sub RaiseEvent_RecordingError()
        Try
            trace.Info("Raise RecordingError event")
            RaiseEvent RecordingError(Me,
                                        New PhoneCallRecordingErrorEventArgs With {.Line = Me, .Error = String.Empty})
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#End Region

    Property RecordingFileName As String
    Property StoreInFile As Boolean = False

    Private _agentStartedRecording As Boolean = False
    ''' <summary>
    ''' The setter traces each assignment, including ones that don't change the value.
    ''' </summary>
    Property AgentStartedRecording As Boolean
        Set(value As Boolean)
            trace.Info("Set AgentStartedRecording value to ", value)
            _agentStartedRecording = value
        End Set
        Get
            Return _agentStartedRecording
        End Get
    End Property

    ''' <summary>
    ''' Set once, on the first ChannelState assignment, to ServerTime.Now; DateTime.MinValue means
    ''' no state has been assigned yet.
    ''' </summary>
    Dim StartTime As DateTime = DateTime.MinValue

    Public ID As String

    Public PreviousState As ChannelState

    Public Property ChannelState As ChannelState
        Set(value As ChannelState)

            ' Runs before the equality check, so even a first assignment equal to the default
            ' state starts the clock.
            If StartTime = DateTime.MinValue Then
                StartTime = ServerTime.Now
            End If

            ' Repeated values are ignored: PreviousState is not touched and no ChannelStateChanged
            ' is raised.
            If _ChannelState = value Then
                Return
            End If
            ' Read through the getter before the backing field is overwritten, so it holds the old
            ' state.
            PreviousState = ChannelState

            _ChannelState = value

            If _ChannelState = ChannelState.Inactive Then

                trace.Verbose("Channel is inactive set is recording False")

                ' Fire-and-forget: the event below is raised without waiting, so handlers may
                ' still see IsRecording as True when they receive the Inactive change.
                Task.Factory.StartNew(Sub()
                                          Try
                                              IsRecording = False
                                          Catch ex As Exception
                                              trace.Error(ex)
                                          End Try
                                      End Sub)

            End If
            ' State reads the getter, which now returns the new value; with no subscribers,
            ' RaiseEvent does nothing.
            RaiseEvent ChannelStateChanged(Me,
                                           New VellaTo.LineStateChangedEventArgs With
                                               {
                                                    .PreviousState = PreviousState,
                                                    .State = ChannelState,
                                                    .ID = Me.ID
                                               })

        End Set
        Get
            Return _ChannelState
        End Get
    End Property

    Private _ChannelState As ChannelState

    Property ConversationGuid As String

    Public MustOverride Sub SendDTMF(ByVal Key As String, ByVal Mode As GeneralEnums.DTMFMode)
    Public MustOverride Sub HookOffLine()
    Public MustOverride Sub Reject()
    Public MustOverride Sub ActivateLine()
    Public MustOverride Sub HookOnLine()
    Public MustOverride Sub HoldLine()
    Public MustOverride Sub StartRecording()
    Public MustOverride Sub StopRecording()
    MustOverride Property IsRecording As Boolean
    Public MustOverride ReadOnly Property DisconnectReason As DisconnectReason
    Public MustOverride ReadOnly Property PeerName() As String
    Public MustOverride ReadOnly Property PeerNumber() As String
    Public MustOverride ReadOnly Property ConversationID As String
    ''' <summary>
    ''' Exposes ID as the IHasStringKey key, so a line whose ID was never assigned yields Nothing.
    ''' </summary>
    Public ReadOnly Property Key() As String Implements IHasStringKey.Key
        Get
            Return ID
        End Get
    End Property

End Class
