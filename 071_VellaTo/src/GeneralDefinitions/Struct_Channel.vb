Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports ProtoBuf
Imports wellevex
Imports wellevex.Associating
Imports wellevex.Reflection
Imports wellevex.Tracing
Imports wellevex.Versioning

Namespace GeneralDefinitions
''' <summary>
''' Represents a SwyxWare Channel
''' </summary>
<ProtoContract(EnumPassthru:=True), ProtoSerializeInheritedAsBase()>
Public Class Struct_Channel
    Implements IHasStringKey 'Strukturkey

    Protected ReadOnly StateChangeLock As New Object
    Private ReadOnly _trace As New Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch, AssemblyChecker.GetAssemblyVersion())

    Private _id As String

    Public Sub New()

        ' Both constructors must create the history, because SetState adds to it on every real
        ' change.
        PastChannelStates = New PastChannelStates(_trace)

    End Sub

    Public Sub New(ByVal channelID As String, ByVal channelType As ChannelType)
        Me.ChannelType = channelType
        Me.ID = channelID

        PastChannelStates = New PastChannelStates(_trace)

    End Sub

    'do not serialize: use private variable
    Protected ReadOnly Property Trace As Trace
        Get
            Return _trace
        End Get
    End Property

    ''' <summary>
    ''' ID of the channel; unique within current session
    ''' </summary>
    <ProtoMember(1)>
    Public Overridable Property ID As String
        Get
            Return _id
        End Get
        Set(value As String)
            ' Assigning the same ID again returns here, so the trace head is not rebuilt and
            ' nothing is logged.
            If value = ID Then Exit Property
            _id = value
            ' The trace head contains the ID, so it is rebuilt on every change.
            UpdateTraceHead()
            Trace.Info("ID set to -> ", value)
        End Set
    End Property

    <ProtoMember(2)>
    Public Property ChannelType As ChannelType = ChannelType.Undefined

    ''' <summary>
    ''' State is serialized through this private field because the public property is read-only.
    ''' Previous state and both start times carry no ProtoMember, so a received channel has
    ''' initializer values for them.
    ''' </summary>
    <ProtoMember(3)>
    Private _State As ChannelState = ChannelState.Inactive
    ''' <summary>
    ''' the state of the channel
    ''' </summary>
    Public ReadOnly Property State As ChannelState
        Get
            Return _State
        End Get
    End Property

    ''' <summary>
    ''' method for setting a new state; updates also previous state, start times and PastChannelStates
    ''' </summary>
    Public Overridable Sub SetState(ByVal state As ChannelState, changeTime As Date)
        Try
            ' An unchanged state adds no history entry and keeps both start times.
            If _State = state Then Exit Sub
            ' Order matters: the old state and start time must be copied before _State and
            ' _StateStartTime are overwritten.
            _previousState = Me.State
            _previousStateStartTime = StateStartTime
            _State = state
            _StateStartTime = changeTime
            PastChannelStates.Add(changeTime, Me.State, PreviousState)
        Catch ex As Exception
            ' Exceptions are only traced, never passed to the caller.
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' the conversation this channel is part of
    ''' </summary>
    <ProtoMember(4)>
    Public Property ConversationId As String

    Private _previousState As ChannelState = ChannelState.Inactive

    ''' <summary>
    ''' the state before the current state
    ''' </summary>
    Public ReadOnly Property PreviousState As ChannelState
        Get
            Return _previousState
        End Get
    End Property

    ''' <summary>
    ''' Set at construction, so a new channel reports its creation time until its first state
    ''' change.
    ''' </summary>
    Private _previousStateStartTime As Date = Now

    ''' <summary>
    ''' the last time the PreviousState was true
    ''' </summary>
    Public ReadOnly Property PreviousStateStartTime As Date
        Get
            Return _previousStateStartTime
        End Get
    End Property

    Private _StateStartTime As Date = Now

    ''' <summary>
    ''' the last time the State was true
    ''' </summary>
    Public ReadOnly Property StateStartTime As Date
        Get
            Return _StateStartTime
        End Get
    End Property

    ''' <summary>
    ''' shows the past channel states
    ''' </summary>
    Public ReadOnly PastChannelStates As PastChannelStates

    ''' <summary>
    ''' diplays the channel as string
    ''' </summary>
    Public Function GetTraceString() As String
        Try
            Return String.Format("CHANNEL :: ID:{0} Type{1} State:{2}->{3}", ID, ChannelType, PreviousState, State)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Reached only when formatting fails.
        Return String.Empty
    End Function

    'Strukturkey:
    Public ReadOnly Property Key As String Implements IHasStringKey.Key
        Get
            ' The key is the ID, so changing the ID changes the key.
            Return ID
        End Get
    End Property

    Public Overridable Sub UpdateTraceHead(Optional ByVal traceHeadInfo As String = Nothing)
        Try
            Trace.Head = Trace.CreateString(traceHeadInfo, " Channel ", ID, " - Type ", ChannelType, ": ")
        Catch ex As Exception
            Trace.Error(ex)
            ' Fallback head without ID or type when building the normal head fails.
            Trace.Head = "Struct_Channel: "
        End Try
    End Sub
End Class
End Namespace
