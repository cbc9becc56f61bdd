' Models one telephony line: its ID, peer, conversation and channel state. Every constructor
' builds a Trace and a PastChannelStates before any property is set, because the ID setter writes
' to the trace and SetState writes to the history. SetState is the path for a tracked state
' change: it moves the old state into PreviousLinestate, records the change in PastChannelStates
' and raises StateChanged. Clone copies a line by a protobuf round trip, and Update overwrites one
' line from another in place.
Imports VellaTo.SwyxWareRelated


Namespace GeneralDefinitions

<ProtoBuf.ProtoContract(EnumPassthru:=True)>
<ProtoBuf.ProtoSerializeInheritedAsBase()>
Public Class Line
    Implements wellevex.IHasStringKey
    Implements IStopHandling

#Region "Variables"
    Protected ReadOnly Trace As wellevex.Tracing.Trace
    Private _id As String
#End Region

#Region "Constructors"
    Public Sub New()
        Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AgentTraceFacility, wellevex.Tracing.TraceSwitches.AgentTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)
        PastChannelStates = New PastChannelStates(Trace)
    End Sub
    Public Sub New(lineTrace As wellevex.Tracing.Trace)
        ' If lineTrace is Nothing, the line falls back to the same default agent trace as the
        ' parameterless constructor.
        Me.Trace = If(lineTrace IsNot Nothing, lineTrace, New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AgentTraceFacility, wellevex.Tracing.TraceSwitches.AgentTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion))
        PastChannelStates = New PastChannelStates(Me.Trace)

    End Sub

    Public Sub New(facility As wellevex.Tracing.TraceFacility, [switch] As TraceSwitch, versionNumber As wellevex.Versioning.VersionNumber)
        Trace = New wellevex.Tracing.Trace(facility, [switch], versionNumber)
        PastChannelStates = New PastChannelStates(Trace)
    End Sub

    ''' <summary>
    ''' This builds a line with a new state without going through SetState. No event is raised and
    ''' no history entry is added. PreviousLinestate keeps its default, and the change time is the
    ''' moment of construction.
    ''' </summary>
    Public Sub New(changingLine As Line, newLineState As ChannelState, newDisconnectReason As DisconnectReason)
        Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AgentTraceFacility, wellevex.Tracing.TraceSwitches.AgentTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)
        PastChannelStates = New PastChannelStates(Trace)

        ID = changingLine.ID
        ConversationID = changingLine.ConversationID
        PeerName = changingLine.PeerName
        PeerNumber = changingLine.PeerNumber
        ConversationType = changingLine.ConversationType
        IsCurrentLine = changingLine.IsCurrentLine
        IsDirectCall = changingLine.IsDirectCall
        IsOutgoingCall = changingLine.IsOutgoingCall
        LastPeerName = changingLine.LastPeerName
        LastPeerNumber = changingLine.LastPeerNumber
        Running = changingLine.Running
        _Linestate = newLineState
        DisconnectReason = newDisconnectReason

    End Sub

#End Region

#Region "Events"
    Public Event StateChanged As EventHandler(Of LineStateChangedEventArgs)
#End Region

#Region "Properties"

    <ProtoBuf.ProtoMember(1)>
    Public Overridable Property ID As String
        Get
            Return _id
        End Get
        Set(value As String)
            ' VB string equality treats Nothing and "" as equal, so assigning "" to a new line
            ' neither retraces nor rebuilds the trace head.
            If value = ID Then Return
            _id = value
            UpdateTraceHead()
            Trace.Info("ID set to -> ", value)
        End Set
    End Property

    <ProtoBuf.ProtoMember(2)>
    Public Overridable Property IsCurrentLine As Boolean

    <ProtoBuf.ProtoMember(3)>
    Public Overridable Property ConversationID As String

    Private _PeerNumber As String
    <ProtoBuf.ProtoMember(4)>
    Public Overridable Property PeerNumber As String
        Get
            Return _PeerNumber
        End Get
        Set(value As String)
            ' The old number moves to LastPeerNumber only when the number changes. For example,
            ' setting "100" and then "200" leaves LastPeerNumber at "100". The first assignment
            ' passes Nothing, which the LastPeerNumber setter ignores.
            If Not value = _PeerNumber Then
                LastPeerNumber = _PeerNumber
            End If
            _PeerNumber = value
        End Set
    End Property

    Private _PeerName As String
    <ProtoBuf.ProtoMember(5)>
    Public Overridable Property PeerName As String
        Get
            Return _PeerName
        End Get
        Set(value As String)
            ' This works the same way as PeerNumber: a changed name pushes the old one into
            ' LastPeerName, and an old value of Nothing is ignored.
            If Not value = _PeerName Then
                LastPeerName = _PeerName
            End If
            _PeerName = value
        End Set
    End Property

    <ProtoBuf.ProtoMember(6)>
    Private Property _Linestate As ChannelState = ChannelState.Inactive
    Public ReadOnly Property Linestate() As ChannelState
        Get
            Return _Linestate
        End Get
    End Property


    ''' <summary>
    ''' Only a real state change updates PreviousLinestate, adds history and raises StateChanged.
    ''' The change time is stored even when the state is the same. The history entry receives the
    ''' old change time, which is when the previous state began, because the field is overwritten
    ''' afterwards.
    ''' </summary>
    Public Sub SetState(state As ChannelState, changeTime As DateTime)
        Dim stateChanged As Boolean = False
        Try
            If Not state = _Linestate Then
                stateChanged = True
                _PreviousState = _Linestate
                _Linestate = state

                PastChannelStates.Add(_LineStateChangeTime, state, PreviousLinestate)
            End If
            _LineStateChangeTime = changeTime
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        ' now raise the event
        Try
            ' The event is raised in its own Try, after the fields are updated. Handlers therefore
            ' see the new state, and an exception from a handler is traced without undoing the
            ' change.
            If stateChanged Then
                RaiseEvent StateChanged(Me, New LineStateChangedEventArgs With {.PreviousState = PreviousLinestate, .State = state})

            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Public ReadOnly Property PreviousLinestate() As ChannelState
        Get
            Return _PreviousState
        End Get
    End Property
    ''' <summary>
    ''' This is not a proto member, so Clone and deserialization leave it at the enum default.
    ''' Update copies it directly.
    ''' </summary>
    Dim _PreviousState As ChannelState

    <ProtoBuf.ProtoMember(7)>
    Public Property DisconnectReason() As DisconnectReason

    ''' <summary>
    ''' IsRequired makes protobuf always write the time, even when it holds a default value.
    ''' </summary>
    <ProtoBuf.ProtoMember(8, IsRequired:=True)>
    Private _LineStateChangeTime As DateTime = wellevex.ServerTime.Now

    Public ReadOnly Property LineStateChangeTime As DateTime
        Get
            Return _LineStateChangeTime
        End Get
    End Property

    <ProtoBuf.ProtoMember(9)>
    Public Property ConversationType As ConversationType

    <ProtoBuf.ProtoMember(10)>
    Public Overridable Property IsOutgoingCall As Boolean

    <ProtoBuf.ProtoMember(11)>
    Public Overridable Property IsDirectCall As Boolean

    <ProtoBuf.ProtoMember(12)>
    Public Property LastPeerNumber As String
        Get
            Return _LastPeerNumber
        End Get
        Set(value As String)
            ' Empty or Nothing values are dropped, so the last known peer number survives a peer
            ' being cleared.
            If Not value = String.Empty Then
                _LastPeerNumber = value
            End If
        End Set
    End Property
    Dim _LastPeerNumber As String

    <ProtoBuf.ProtoMember(13)>
    Public Property LastPeerName As String
        Get
            Return _LastPeerName
        End Get
        Set(value As String)
            ' The same rule as LastPeerNumber applies: empty values never overwrite a stored name.
            If Not value = String.Empty Then
                _LastPeerName = value
            End If
        End Set
    End Property
    Dim _LastPeerName As String

#End Region

    Public Overrides Function ToString() As String
        Return "Line " & ID
    End Function

    Public ReadOnly Property [Key] As String Implements wellevex.IHasStringKey.Key
        Get
            Return ID
        End Get
    End Property

    ''' <summary>
    ''' Running is not serialized, so a clone or a deserialized line starts as True.
    ''' </summary>
    Public Property Running As Boolean = True

    Public Overridable Sub [Stop]() Implements IStopHandling.Stop
        Running = False
    End Sub

    Public Function Clone() As Line
        ' Only ProtoMember data survives the round trip. The copy gets its own trace and an empty
        ' history from its constructor, and it has no StateChanged subscribers.
        Return wellevex.Serializer.ProtoBufSerializer.DeepClone(Me)
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim p = TryCast(obj, Line)
        If p Is Nothing Then Return False
        ' Equality is field by field through the operator below. It does not compare Running or
        ' PreviousLinestate.
        Return (Me = p)
    End Function

    ''' <summary>
    ''' Both operands must be non-Nothing, because a.ID and b.ID are read directly. String fields
    ''' compare with VB semantics, so Nothing equals "".
    ''' </summary>
    Public Overloads Shared Operator =(a As Line, b As Line) As Boolean
        If Not a.ID = b.ID Then
            Return False
        ElseIf Not a.IsCurrentLine = b.IsCurrentLine Then
            Return False
        ElseIf Not a.ConversationID = b.ConversationID Then
            Return False
        ElseIf Not a.PeerNumber = b.PeerNumber Then
            Return False
        ElseIf Not a.PeerName = b.PeerName Then
            Return False
        ElseIf Not a.Linestate = b.Linestate Then
            Return False
        ElseIf Not a.DisconnectReason = b.DisconnectReason Then
            Return False
        ElseIf Not a.LineStateChangeTime = b.LineStateChangeTime Then
            Return False
        ElseIf Not a.ConversationType = b.ConversationType Then
            Return False
        ElseIf Not a.IsOutgoingCall = b.IsOutgoingCall Then
            Return False
        ElseIf Not a.IsDirectCall = b.IsDirectCall Then
            Return False
        ElseIf Not a.LastPeerNumber = b.LastPeerNumber Then
            Return False
        ElseIf Not a.LastPeerName = b.LastPeerName Then
            Return False
        End If
        Return True
    End Operator

    Public Overridable Sub UpdateTraceHead(Optional traceHeadInfo As String = Nothing)
        Try
            ' For example, info "Agent" and ID "7" give a head built from "Agent", " Line ", "7"
            ' and ": ". If building the head fails, the head falls back to "Line: ".
            Trace.Head = wellevex.Tracing.Trace.CreateString(traceHeadInfo, " Line ", ID, ": ")
        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "Line: "
        End Try
    End Sub

    Public Overloads Shared Operator <>(a As Line, b As Line) As Boolean
        Return Not (a = b)
    End Operator


    ' synonyms to old names
    <Obsolete("Use property ConversationID")>
    Public ReadOnly Property CallID As String
        Get
            Return Me.ConversationID
        End Get
    End Property

    <Obsolete("Use property ConverationType.")>
    Public ReadOnly Property ContactType As ConversationType
        Get
            Return Me.ConversationType
        End Get
    End Property

    ''' <summary>
    ''' SetState runs first so the event and history see the change. The direct copies below then
    ''' overwrite the previous state and change time with data's values. Because PeerName is
    ''' assigned before LastPeerName, data's non-empty LastPeerName replaces the value the PeerName
    ''' setter stored. For example, own A, data B with last X gives a result of X.
    ''' </summary>
    Public Sub Update(data As Line)
        SetState(data.Linestate, data.LineStateChangeTime)
        With data
            Me.ConversationID = .ConversationID
            Me.ConversationType = .ConversationType
            Me.DisconnectReason = .DisconnectReason
            ' Assigning through the ID property rebuilds the trace head only when the incoming ID
            ' differs.
            Me.ID = .ID
            Me.IsCurrentLine = .IsCurrentLine
            Me.IsDirectCall = .IsDirectCall
            Me.IsOutgoingCall = .IsOutgoingCall
            Me.PeerName = .PeerName
            Me.PeerNumber = .PeerNumber
            Me.LastPeerName = .LastPeerName
            Me.LastPeerNumber = .LastPeerNumber
            Me.Running = .Running
            Me._Linestate = ._Linestate
            Me._LineStateChangeTime = ._LineStateChangeTime
            Me._PreviousState = ._PreviousState
        End With
    End Sub

    ''' <summary>
    ''' The history is created once per instance in each constructor with the line's own trace. It
    ''' is not serialized, so clones start with an empty history.
    ''' </summary>
    Public ReadOnly PastChannelStates As PastChannelStates
End Class

End Namespace
