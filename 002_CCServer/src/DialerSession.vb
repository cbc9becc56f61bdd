' Holds the shared state of an outbound dialer session and the small types around it. A
' DialerSession ties together a campaign, the outbound call, an assigned agent and the customer
' contact. It hands agent selection to the call, builds the trace prefix from campaign, agent and
' customer, and checks the customer number against global and campaign banned-number patterns.
' Alongside are a LINQ-to-SQL row for conversation tracking, plain carriers for line messages and
' channel actions, and a listener base that subscribes to a conversation's state changes. Its Nipo
' subclass reacts once, on the first Connected state.
Imports VellaTo
Imports System.Runtime.InteropServices

''' <summary>
''' Pairs a client line object with the line number it was opened on.
''' </summary>
Public Class DialerLine
    Public Line As IpPbx.CLMgrLib.ClientLine
    Public LineNumber As Integer
End Class

''' <summary>
''' Each session's Trace, Campaign and CustomerData are read by the methods below, so Campaign and
''' CustomerData must be assigned before they are used.
''' </summary>
Public MustInherit Class DialerSession
    Friend Campaign As Campaign
    Public MyGUID As String

    Friend WithEvents PhoneCall As OutboundCall = Nothing
    Public WithEvents Agent As Agent = Nothing
    Public ContactManager As ContactManagerBase
    Public Property CustomerData As GeneralDefinitions.Struct_Contact
    Public Property NipoChannelHandler As NipoChannelHandler

    Protected _CreationState As CreationState

    ReadOnly Property CreationState As CreationState
        Get
            Return _CreationState
        End Get
    End Property

    ''' <summary>
    ''' Returns whatever the call's own selection yields, including Nothing, without tracing. The
    ''' failure trace below is written only when there is no call or the call's selection throws.
    ''' </summary>
    Public Function GetNextAgent(CheckTime As Date) As Agent
        Try
            If PhoneCall IsNot Nothing Then Return PhoneCall.GetNextAgent(CheckTime)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Trace.Info("Agent selection: ", "Select Agent for distribution failed")
        Return Nothing
    End Function

    ''' <summary>
    ''' This is a field initializer, so it runs at construction even though it appears after the
    ''' methods that use Trace.
    ''' </summary>
    Protected Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.PowerDialerTraceFacility, wellevex.Tracing.TraceSwitches.PowerDialerTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))

    ''' <summary>
    ''' Campaign name and conversation type are padded to 10 characters to keep trace columns
    ''' aligned. For example, "Sales" becomes five spaces plus "Sales"; longer names are not cut.
    ''' Any exception, such as a missing Campaign, leaves the fixed "DialerSession: " prefix
    ''' instead.
    ''' </summary>
    Public Sub UpdateTraceHead()
        Try
            If Agent Is Nothing Then
                ' Names are shown only when both are present; otherwise an empty "(,)" keeps the
                ' layout.
                If CustomerData IsNot Nothing AndAlso CustomerData.FirstName IsNot Nothing AndAlso CustomerData.SurName IsNot Nothing Then
                    Trace.Head = String.Format("{0} {1} {2} ({3}, {4}) : ", MyGUID, Campaign.Name.PadLeft(10), Campaign.ConversationType.ToString.PadLeft(10), CustomerData.FirstName, CustomerData.SurName)
                Else
                    Trace.Head = String.Format("{0} {1} {2} (,) : ", MyGUID, Campaign.Name.PadLeft(10), Campaign.ConversationType.ToString.PadLeft(10))
                End If
            Else
                ' In the agent branch, CustomerData is read without a check, so a missing contact
                ' ends in the catch fallback.
                Trace.Head = String.Format("{0} {1} {2} {3} ({4}, {5})  : ", MyGUID, Campaign.Name.PadLeft(10), Campaign.ConversationType.ToString.PadLeft(10),
                                           If(String.IsNullOrEmpty(Agent.Name), "", Agent.Name), CustomerData.FirstName, CustomerData.SurName)
            End If
        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "DialerSession: "
        End Try
    End Sub

    ''' <summary>
    ''' The result is kept in the function-name variable. On an exception it returns whatever was
    ''' set before the failure: True only if the global filter had already matched.
    ''' </summary>
    Friend Function IsBannedNumber() As Boolean
        IsBannedNumber = False
        Try
            If ServerDataAdminTasks.MCCServerData.BannedNumbers IsNot Nothing Then
                If RegExParser.RegExpressionMatches(CustomerData.Phone, ServerDataAdminTasks.MCCServerData.BannedNumbers) Then
                    IsBannedNumber = True
                    Trace.Info("Caller ", Me.CustomerData.Phone, " is Banned Number in Global Filter")
                End If
            End If
            ' The campaign filter is consulted only when the global filter did not match, so each
            ' number is traced at most once as banned.
            If IsBannedNumber = False AndAlso Campaign IsNot Nothing AndAlso Campaign.BannedNumbers IsNot Nothing Then
                If RegExParser.RegExpressionMatches(CustomerData.Phone, Campaign.BannedNumbers) Then
                    IsBannedNumber = True
                    Trace.Info("Caller ", Me.CustomerData.Phone, " is Banned Number in Campaign Filter ", Campaign.Name)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return IsBannedNumber
    End Function
End Class

''' <summary>
''' Maps each public field to a column of the ConversationTrackingDetails table, with ID as the
''' primary key.
''' </summary>
<System.Data.Linq.Mapping.Table(Name:="ConversationTrackingDetails")>
Class DialerTrackingEntry
    <System.Data.Linq.Mapping.Column(IsPrimaryKey:=True)> Public ID As Integer
    <System.Data.Linq.Mapping.Column> Public GUID As String
    <System.Data.Linq.Mapping.Column> Public SkillID As Integer
    <System.Data.Linq.Mapping.Column> Public PhoneClass As Integer
    <System.Data.Linq.Mapping.Column> Public AgentID As Int64
    <System.Data.Linq.Mapping.Column> Public Action As String
    <System.Data.Linq.Mapping.Column> Public ConversationType As String
    <System.Data.Linq.Mapping.Column> Public ConversationStart As DateTime
    <System.Data.Linq.Mapping.Column> Public Duration As Double
    <System.Data.Linq.Mapping.Column> Public isConnected As Integer

    ''' <summary>
    ''' Treats Duration as seconds and builds milliseconds: 2.5 becomes 2500 ms. CInt rounds to the
    ''' nearest integer and throws OverflowException for durations whose millisecond count is past
    ''' Integer.MaxValue (about 24.8 days).
    ''' </summary>
    Public ReadOnly Property DurationTimeSpan As TimeSpan
        Get
            Return New TimeSpan(0, 0, 0, 0, CInt(Duration * 1000))
        End Get
    End Property

    ''' <summary>
    ''' Copies all ten mapped columns, including ID. Every field is a value type or an immutable
    ''' String, so the copy can be changed without affecting the source.
    ''' </summary>
    Public Function Clone() As DialerTrackingEntry
        Dim NewObject As New DialerTrackingEntry
        With NewObject
            .Action = Action
            .AgentID = AgentID
            .isConnected = isConnected
            .Duration = Duration
            .GUID = GUID
            .ID = ID
            .ConversationType = ConversationType
            .PhoneClass = PhoneClass
            .SkillID = SkillID
            .ConversationStart = ConversationStart
        End With
        Return NewObject
    End Function
End Class

''' <summary>
''' Carries one line message together with the number of the line it came from and that line's
''' channel state.
''' </summary>
Public Class LineMessage
    Public Message As SwyxWareRelated.LineMessage
    Public LineNumber As Integer
    Public LineState As SwyxWareRelated.ChannelState
End Class

''' <summary>
''' Being a Structure, it is copied on assignment. Clone returns a boxed member-wise copy in which
''' Agent still refers to the same Agent object. The nullable properties let callers tell "not set"
''' apart from a real value.
''' </summary>
<Serializable> Public Structure ChannelAction
    Implements ICloneable
    Public Property Agent As Agent
    Public Property ChannelID As String
    Public Property ConversationID As String
    Public Property LastConversationID As String
    Public Property CalledExtension As String
    Public Property CalledName As String
    Public Property DisconnectReason As SwyxWareRelated.DisconnectReason?

    Public Property SkillID As Integer
    Public Property LanguageID As Integer
    Public Property State As SwyxWareRelated.ChannelState
    Public Property StartTime As DateTime
    Public Property StopTime As DateTime
    Public Property Activator As GeneralEnums.ActionActivator
    Public Property ConversationType As ConversationType?
    Public Property ChannelType As GeneralEnums.ChannelType?
    Public Property TargetName As String
    Public Property PickMode As GeneralEnums.PickMode?
    Public Property DisconnectByCaller As Boolean?
    Public Property ManuallyCreated As Boolean
    Public Property IsInternal As Boolean
    Public Property IsFirstOccurrance As Boolean

    Public Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("ChannelAction {0} ({1})", State, ChannelID)
    End Function
End Structure

Public Class ConversationStateChangedEventArgs
    Inherits EventArgs
    Public Property Conversation As Conversation
    Public Property PreviousState As GeneralEnums.ConversationState
    Public Property State As GeneralEnums.ConversationState
End Class

''' <summary>
''' The Handles clause binds the subclass override to the WithEvents field. Setting _conversation in
''' the constructor subscribes to that conversation's StateChanged, and any later reassignment moves
''' the subscription to the new object.
''' </summary>
Public MustInherit Class ConversationStateChangedHandler
    Protected MustOverride Sub ConversationStateChanged(ByVal sender As Object, ByVal e As ConversationStateChangedEventArgs) Handles _conversation.StateChanged

    Protected WithEvents _conversation As Conversation

    Public Sub New(ByVal conversation As Conversation)
        _conversation = conversation
    End Sub
End Class

Public Class NipoCallStateChangedHandler
    Inherits ConversationStateChangedHandler

    'This property contains the ID of the telephone number that this call belongs to.
    Public Property TelephoneNumberID As Integer = 0
    ''' <summary>
    ''' Channel used to report the connect message for this call.
    ''' </summary>
    Dim _channelHandler As NipoChannelHandler
    ''' <summary>
    ''' Latches after the first Connected state so the connect message is sent only once per
    ''' handler.
    ''' </summary>
    Dim _callWasConnected As Boolean = False

    Private Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.CampaignTraceFacility, wellevex.Tracing.TraceSwitches.CampaignTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))

    Public Sub New(dialerCall As Conversation, channelHandler As NipoChannelHandler, telephoneNumberID As Integer)
        MyBase.New(dialerCall)
        _channelHandler = channelHandler
        Me.TelephoneNumberID = telephoneNumberID
        Trace.Head = wellevex.Tracing.Trace.CreateString("NipoCallStateChangedHandler ", dialerCall, ": ")
    End Sub

    ''' <summary>
    ''' This is an Async Sub, so callers do not wait for it. The Try also catches failures raised
    ''' after the Await, which are traced rather than propagated.
    ''' </summary>
    Protected Overrides Async Sub ConversationStateChanged(sender As Object, e As ConversationStateChangedEventArgs)
        Try
            Trace.Info("CSC: ", e.PreviousState, " -> ", e.State)
            If _conversation Is Nothing Then
                Trace.Info("CSC: conversation is null")
            ElseIf _channelHandler Is Nothing Then
                Trace.Info("CSC: channelhandler is null")
            ElseIf e.State = GeneralEnums.ConversationState.Connected AndAlso Not _callWasConnected Then
                ' The flag is set before the Await, so a second Connected event raised while the
                ' send is pending does not send again.
                _callWasConnected = True
                If _conversation.Line IsNot Nothing Then
                    _conversation.Line.IsNipoLine = True
                End If
                Await _channelHandler.SendAgentConnectStateAndConnectMessageAsync(_conversation.Agent, wellevex.Netty.Nipo.NipoAgentConnectState.ConnectedToRemoteParty, Me.TelephoneNumberID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class

Public Class SkillLanguageChannelStateElement
    Implements IEquatable(Of SkillLanguageChannelStateElement)
    Public SkillID As Integer
    Public LanguageID As Integer
    Public State As SwyxWareRelated.ChannelState

    ''' <summary>
    ''' Multiplies the three values, so any zero field gives 0 and reordered values collide: (2,3,5)
    ''' and (5,3,2) both give 30. Equals here compares fields directly and does not use this value.
    ''' </summary>
    Public Function GetHashCode2(obj As SkillLanguageChannelStateElement) As Integer
        Return obj.SkillID * obj.LanguageID * obj.State
    End Function

    Public Overloads Function Equals(other As SkillLanguageChannelStateElement) As Boolean Implements IEquatable(Of SkillLanguageChannelStateElement).Equals
        Return SkillID = other.SkillID AndAlso LanguageID = other.LanguageID AndAlso State = other.State
    End Function
End Class

Public Class SkillLanguageConversationStateElement
    Implements IEquatable(Of SkillLanguageConversationStateElement)
    Public SkillID As Integer
    Public LanguageID As Integer
    Public State As GeneralEnums.ConversationState

    Public Function GetHashCode2(obj As SkillLanguageConversationStateElement) As Integer
        ' Packs the fields into one number: skill 3, language 2, state 4 gives 30,020,004. The
        ' fields stay apart only while LanguageID is under 1000 and State under 10000. SkillID
        ' values past about 214 exceed the Integer range and throw.
        Return obj.SkillID * 10000000 + obj.LanguageID * 10000 + obj.State
    End Function

    ''' <summary>
    ''' Two elements count as equal whenever their packed numbers match, so equality follows the
    ''' ranges noted on GetHashCode2.
    ''' </summary>
    Public Overloads Function Equals(other As SkillLanguageConversationStateElement) As Boolean Implements IEquatable(Of SkillLanguageConversationStateElement).Equals
        Dim h1 = GetHashCode2(Me)
        Dim h2 = GetHashCode2(other)
        Return h1 = h2
    End Function
End Class
