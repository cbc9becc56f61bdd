' Base type for performance indicators that protobuf-net can serialize, with five derived kinds
' registered as subtypes. Each instance is keyed by its ID and reads its result type, compiled
' delegate and error text from an optional parser. When the attached feature-set requester reports
' a change to its booked feature set, the indicator recompiles through the overridable Compile. It
' raises OnStateChanged only if State differs afterward. Stop also raises OnStateChanged after
' setting State to Stopped.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports wellevex
Imports wellevex.Messaging.Mappings
Imports wellevex.Messaging.MessageBase
Imports VellaTo
Imports VellaTo.AlarmSystem
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports wellevex.LicensingFramework
Imports ProtoBuf
Imports μLayerProgramming.Parser


''' <summary>
''' Tags 100–104 let a base-typed reference round-trip as its derived type; they must stay distinct
''' from member numbers 1–7 and unchanged once data is stored.
''' </summary>
<ProtoContract()>
<ProtoInclude(100, GetType(ACDPerformanceIndicator))>
<ProtoInclude(101, GetType(AgentPerformanceIndicator))>
<ProtoInclude(102, GetType(CampaignPerformanceIndicator))>
<ProtoInclude(103, GetType(ConversationPerformanceIndicator))>
<ProtoInclude(104, GetType(GeneralPerformanceIndicator))>
Public Class PerformanceIndicator
    Implements IHasStringKey

#Region "Events"
    Public Event OnStateChanged As EventHandler(Of PerformanceIndicatorStateChageEventArgs)
#End Region

#Region "Static Properties"
	
    Public Shared Licensing As Licensing
#End Region

#Region "Concrete Member Variables"
    ''' <summary>
    ''' WithEvents is what lets the Handles clause on the handler below attach, and assigning a
    ''' different requester moves the subscription to it.
    ''' </summary>
    Protected Friend WithEvents FeatureSetRequester As FeatureSetRequester
#End Region

#Region "ConstructorDestructor"
    ''' <summary>
    ''' Ensures PerformanceIndicatorData is non-null right after default construction.
    ''' </summary>
    Public Sub New()
        PerformanceIndicatorData = New PerformanceIndicatorData
    End Sub
#End Region

#Region "AllowedTypes"
    ''' <summary>
    ''' ReadOnly only blocks reassigning the field; each instance holds its own array, whose
    ''' elements can still be changed.
    ''' </summary>
    Public ReadOnly ValidResultTypes As Type() = {GetType(Boolean),
        GetType(String),
        GetType(Double), GetType(Single), GetType(Short),
        GetType(Integer), GetType(Long), GetType(TimeSpan),
        GetType(System.DateTime), GetType(ChannelState),
        GetType(ConversationState), GetType(IntrusionMode),
        GetType(ChannelType), GetType(MediastreamMode),
        GetType(DTMFMode), GetType(OutboundContactState),
        GetType(OutboundConversationSuccessState), GetType(PbxType),
        GetType(PickMode), GetType(ServerState),
        GetType(ServerType), GetType(SpecialActivity),
        GetType(DisconnectReason), GetType(TransferState),
        GetType(VirtualQueueMode)}
#End Region


#Region "Properties"
    <ProtoMember(1)> public property ID As Integer

    ''' <summary>
    ''' Key is ID in decimal text, so ID 42 yields "42".
    ''' </summary>
    Public ReadOnly Property StringKey As String Implements IHasStringKey.Key
        Get
            Return ID.ToString()
        End Get
    End Property

    <ProtoMember(2)> 
    Public Property Name As String
    <ProtoMember(3)> 
    Public Property Description As String
    <ProtoMember(4)> 
    Public Property PerformanceIndicatorType As PerformanceIndicatorType
    <ProtoMember(5)> 
    Public Property Formula As String
    <ProtoMember(6)> 
    Public Property Order As ValueOrder
    <ProtoMember(7)> 
    Public Property State As PerformanceIndicatorState

    ''' <summary>
    ''' Parser and PerformanceIndicatorData have no ProtoMember, so they are not serialized.
    ''' </summary>
    Public Property Parser As IParser

    Public Property PerformanceIndicatorData As PerformanceIndicatorData

    ''' <summary>
    ''' With no parser, these return Nothing, Nothing and an empty string rather than throwing.
    ''' </summary>
    Public ReadOnly Property ResultType As Type
        Get
            Return If(Parser Is Nothing, Nothing, Parser.ResultType)
        End Get
    End Property

    Public ReadOnly Property LambdaExpression As [Delegate]
    Get
            Return If(Parser Is Nothing, Nothing, Parser.LambdaExpression)
    End Get
    End Property

    Public ReadOnly Property ErrorString As String
        Get
            Return If(Parser Is Nothing, String.Empty, Parser.ErrorString)
        End Get
    End Property


#End Region

#Region "Methods"
    ''' <summary>
    ''' Empty here, so a base instance never changes State on recompile.
    ''' </summary>
    Public Overridable Sub Compile()
    End Sub
    Public Overridable Sub PlainCompile()
    End Sub

    ''' <summary>
    ''' Does nothing without a requester: State stays and no event fires.
    ''' </summary>
    Public Sub [Stop]()
        If FeatureSetRequester IsNot Nothing Then
            FeatureSetRequester.RequestFeatureSet(New FeatureType() {})
            State = PerformanceIndicatorState.Stopped
            RaiseEvent OnStateChanged(Me, New PerformanceIndicatorStateChageEventArgs With {.State = State})
        End If
    End Sub
#End Region

#Region "Subs"
    Private Sub FeatureSetRequester_BookedFeatureSetChanged(sender As Object, e As BookedFeatureSetChangedEventArgs) Handles FeatureSetRequester.BookedFeatureSetChanged
        ' Snapshot first so the event fires only on a real change.
        Dim oldState = State
        Compile()
        If Not oldState = State Then
            RaiseEvent OnStateChanged(Me, New PerformanceIndicatorStateChageEventArgs With {.State = State})
        End If

    End Sub
#End Region


End Class
