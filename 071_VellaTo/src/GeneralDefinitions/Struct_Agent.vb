' Holds one agent's record: identity and phone numbers, login and PBX placement, activity, wrapup
' and idle flags with their start times, skill and language qualifications, and the agent's lines
' and channels. State transitions go through SetActivity, SetWrapup, SetIdle and
' SetDynamicWrapupUntil. These report finished intervals to the shared RealtimeAgentStatistics
' instance, and all but SetIdle stamp LastStateChangeTime through the StateChanging setter.
' Read-only properties derive durations from ServerTime.Now and effective states from the line
' collection and channel dictionary. The Update methods and Copy pull fields from another
' instance, and the protobuf member numbers fix the wire layout of the serialized members.
Imports System
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports wellevex.Tracing
Imports wellevex
Imports System.Collections.Generic
Imports wellevex.Versioning
Imports System.Reflection
Imports ProtoBuf

Namespace GeneralDefinitions

''' <summary>
''' Equality through =, &lt;&gt; and IEquatable goes by ID alone, while CompareTo orders by Name.
''' Two agents can therefore be equal yet sort apart, or compare 0 by name with different IDs.
''' </summary>
<Serializable()>
<ProtoContract(EnumPassthru:=True)>
<ProtoSerializeInheritedAsBase()>
Public Class Struct_Agent
    Implements IHasStringKey, IHasName, IComparable, IEquatable(Of Struct_Agent)


    Private ReadOnly MinimumVersionForContactToBeDispatchedToAgent As New VersionNumber(8, 0, 0, 0)


    ''' <summary>
    ''' Each instance builds its own tracer, stamped with the executing assembly's version; the
    ''' Verbose dumps further down check this tracer's switch level.
    ''' </summary>
    Protected Trace As New wellevex.Tracing.Trace(TraceFacilities.DefaultTraceFacility,
                                   TraceSwitches.DefaultTraceSwitch,
                                   AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))

#Region "Public Members"
    <ProtoMember(1)>
    Public Property ID As Long
    <ProtoMember(2)>
    Public Property BlendingSchemeID As Integer   ' Der Blending Schema mit dem der Agent arbeitet. -1 bedeutet kein Blending.

    ''' <summary>
    ''' Starts at the construction time. It changes only when StateChanging is set to False, and
    ''' Copy writes it back from the source afterwards.
    ''' </summary>
    <ProtoMember(3)>
    Private Property _LastStateChangeTime As DateTime = ServerTime.Now
    Public ReadOnly Property LastStateChangeTime As DateTime
        Get
            Return _LastStateChangeTime
        End Get
    End Property

    <ProtoMember(4)>
    Friend Property _ActivityStartTime As DateTime = ServerTime.Now
    Public ReadOnly Property ActivityStartTime As DateTime
        Get
            Return _ActivityStartTime
        End Get
    End Property

    <ProtoMember(5)>
    Private Property _WrapupStartTime As DateTime = ServerTime.Now
    Public ReadOnly Property WrapupStartTime As DateTime
        Get
            Return _WrapupStartTime
        End Get
    End Property
    ' Leitungen aller Acds
    <ProtoMember(6)>
    Public Property Lines() As New KeyedCollection(Of Line)

    ''' <summary>
    ''' Nullable, so an unset mode can be told apart from every PickMode value; UpdateState copies
    ''' it as is.
    ''' </summary>
    <ProtoMember(9)>
    Public Property PickMode As PickMode?

    <ProtoMember(10)>
    Public Property Active As Boolean

    <ProtoMember(12)>
    Private ObsoleteExtensionProperty As String

    ''' <summary>
    ''' Appends ", " after every number and then cuts the last two characters. For example,
    ''' {"100","200"} gives "100, 200, " and then "100, 200". Nothing or an empty array gives
    ''' String.Empty.
    ''' </summary>
    Public ReadOnly Property InternalNumberString As String
        Get
            If Not InternalNumbers Is Nothing AndAlso InternalNumbers.Count > 0 Then
                Dim retVal As String = String.Empty
                For Each Number As String In InternalNumbers
                    retVal &= Number & ", "
                Next
                ' Guards the Substring call; with at least one entry the string always ends in the
                ' two-character separator.
                If retVal.Length >= 2 Then
                    retVal = retVal.Substring(0, retVal.Length - 2)
                End If
                Return retVal
            End If
            Return String.Empty
        End Get
    End Property

    <ProtoMember(13)>
    Public Property InternalNumbers As String()

    ''' <summary>
    ''' Same joining rule as InternalNumberString, applied to PublicNumbers.
    ''' </summary>
    Public ReadOnly Property PublicNumberString As String
        Get
            If Not PublicNumbers Is Nothing AndAlso PublicNumbers.Count > 0 Then
                Dim retVal As String = String.Empty
                For Each Number As String In PublicNumbers
                    retVal &= Number & ", "
                Next
                If retVal.Length >= 2 Then
                    retVal = retVal.Substring(0, retVal.Length - 2)
                End If
                Return retVal
            End If
            Return String.Empty
        End Get
    End Property
    <ProtoMember(14)>
    Public Property PublicNumbers As String()


    <ProtoMember(15)>
    Public Overridable Property Name As String Implements IHasName.Name

    ''' <summary>
    ''' Has no ProtoMember, so it is not serialized. SetActivity sets it only when an activity ends,
    ''' keeping the type that just finished.
    ''' </summary>
    Private Property _LastActivityType As Struct_Activity = Nothing


    Public ReadOnly Property LastActivityType As Struct_Activity
        Get
            Return _LastActivityType
        End Get
    End Property


    ''' <summary>
    ''' Written only in SetActivity. Together with _ActivityType, it decides whether a SetActivity
    ''' call does anything at all.
    ''' </summary>
    <ProtoMember(16)>
    Private _Activity As Boolean
    Public Overridable ReadOnly Property Activity As Boolean
        Get
            Return _Activity
        End Get
    End Property

    ''' <summary>
    ''' Acts only when the flag or the activity type differs from the current one, so repeated
    ''' identical updates do not report intervals twice. Ending an activity enqueues the interval
    ''' from _ActivityStartTime to stateChangeTime, keeps the type as LastActivityType, and clears
    ''' the start time and type; starting records both. The Finally resets StateChanging, which
    ''' stamps LastStateChangeTime with ServerTime.Now rather than with stateChangeTime.
    ''' </summary>
    Public Overridable Sub SetActivity(ByVal state As Boolean, ByVal stateChangeTime As DateTime, ByVal activityType As Struct_Activity)
        ' The type test uses Struct_Activity's own <> operator. Switching from one type to another
        ' while staying active takes the Else branch: it restarts the start time and replaces the
        ' type without enqueuing the earlier interval.
        If Activity <> state OrElse Me.ActivityType <> activityType Then
            Try
                StateChanging = True
                If Not state Then
                    ' The shared statistics sink may be Nothing, in which case the interval is not
                    ' reported. The inner Try keeps a statistics failure from stopping the reset
                    ' below.
                    If Not RealtimeAgentStatistics Is Nothing Then
                        Try
                            RealtimeAgentStatistics.EnqueueActivity(Me, _ActivityStartTime, stateChangeTime)
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End If
                    ' Has to run before _ActivityType is cleared on the next line; otherwise the
                    ' type that just finished would be lost.
                    _LastActivityType = _ActivityType
                    _ActivityType = Nothing
                    ' MinValue marks that no activity is running. ActivityTimeSpan never subtracts
                    ' it, because it tests Activity first.
                    _ActivityStartTime = DateTime.MinValue
                Else
                    _ActivityStartTime = stateChangeTime
                    _ActivityType = activityType
                End If
                _Activity = state
            Catch ex As Exception
                Trace.Error(ex)
            Finally
                ' Resetting the flag to False is what stamps LastStateChangeTime, and the Finally
                ' does this even when the body threw.
                StateChanging = False
            End Try
        End If
    End Sub

    <ProtoMember(17)>
    Private Property _ActivityType() As Struct_Activity = Nothing

    Public ReadOnly Property ActivityType() As Struct_Activity
        Get
            Return _ActivityType
        End Get
    End Property


    <ProtoMember(18)>
    Private _Wrapup As Boolean
    Public ReadOnly Property Wrapup As Boolean
        Get
            Return _Wrapup
        End Get
    End Property

    ''' <summary>
    ''' Follows the SetActivity pattern for the wrapup flag and does nothing when the flag is
    ''' unchanged. Ending enqueues the interval from _WrapupStartTime to stateChangeTime and resets
    ''' the start to MinValue; starting records stateChangeTime. WrapupUntil is left alone here.
    ''' </summary>
    Public Sub SetWrapup(ByVal state As Boolean, ByVal stateChangeTime As DateTime)
        If Wrapup <> state Then
            Try
                StateChanging = True
                If Not state Then
                    If Not RealtimeAgentStatistics Is Nothing Then
                        Try
                            RealtimeAgentStatistics.EnqueueWrapup(Me, _WrapupStartTime, stateChangeTime)
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End If
                    _WrapupStartTime = DateTime.MinValue
                Else
                    _WrapupStartTime = stateChangeTime
                End If
                _Wrapup = state
            Catch ex As Exception
                Trace.Error(ex)
            Finally
                StateChanging = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Written only by SetDynamicWrapupUntil. A future value makes IsPausing true and makes
    ''' WrapupTillTimeSpan count down to it, even while Wrapup is False.
    ''' </summary>
    <ProtoMember(19)>
    Private Property _WrapupUntil As DateTime
    Public Overridable ReadOnly Property WrapupUntil As DateTime
        Get
            Return _WrapupUntil
        End Get

    End Property
    ''' <summary>
    ''' Sets both the end and the start of a timed wrapup unconditionally. It ignores the Wrapup
    ''' flag and reports nothing to statistics. Exceptions are dropped without tracing, but the
    ''' Finally still resets StateChanging and so stamps LastStateChangeTime.
    ''' </summary>
    Public Sub SetDynamicWrapupUntil(ByVal start As DateTime, terminate As DateTime)
        Try
            StateChanging = True
            _WrapupUntil = terminate
            _WrapupStartTime = start
        Catch ex As Exception
        Finally
            StateChanging = False
        End Try

    End Sub

    ''' <summary>
    ''' Login gates most derived values. While it is False, the IP, version and PBX getters return
    ''' empty or Nothing, and the five *TimeSpan properties return zero.
    ''' </summary>
    <ProtoMember(20)>
    Public Property Login As Boolean
    <ProtoMember(21)>
    Public Overridable Property LoginTime As DateTime
    <ProtoMember(22)>
    Public Property ActiveByBlendingInInbound As Boolean
    <ProtoMember(23)>
    Public Property ActiveByBlendingInMail As Boolean
    <ProtoMember(24)>
    Public Property ActiveByBlendingInFax As Boolean
    <ProtoMember(25)>
    Public Property ActiveByBlendingInOutbound As Boolean
    <ProtoMember(26)>
    Public Overridable Property Marked As Boolean ' Wenn im SwyxSupervisor ein Agent markiert ist, aktualisieren einer Statistik

    'Dictionaries
    <ProtoMember(33)>
    Public Property Skills As Dictionary(Of Integer, Struct_SkillQualificationEntry)
    <ProtoMember(34)>
    Public Property Languages As Dictionary(Of Integer, Struct_LanguageQualificationEntry)

    <ProtoMember(35)>
    Public Property EffectiveSkills As Dictionary(Of Integer, Struct_SkillQualificationEntry)
    ''' <summary>
    ''' The two HasManual flags carry no ProtoMember and are not touched by Update or Copy, so they
    ''' stay local to this instance.
    ''' </summary>
    Public Property HasManualEffectiveSkills As Boolean = False
    <ProtoMember(36)>
    Public Property EffectiveLanguages As Dictionary(Of Integer, Struct_LanguageQualificationEntry)
    Public Property HasManualEffectiveLanguages As Boolean = False


    <ProtoMember(37)>
    Public Property LastLocationX As Integer
    <ProtoMember(38)>
    Public Property LastLocationY As Integer
    <ProtoMember(39)>
    Public Property LastWidth As Integer
    <ProtoMember(40)>
    Public Property LastHeight As Integer


    <ProtoMember(44)>
    Public Property LastSkin As String
    <ProtoMember(46)>
    Public Property LastBrowserPage As String
    <ProtoMember(47)>
    Public Property ProfileGroups As String
    <ProtoMember(48)>
    Public Property SkillGroups As String
    <ProtoMember(49)>
    Public Property LanguageGroups As String
    <ProtoMember(51)>
    Public Overridable Property EffectiveAgentProfile As Struct_AgentProfile

    <ProtoMember(54)>
    Public Property BringToFront As Boolean

    <ProtoMember(56)>
    Public Property RejectedConversations As Integer

    <ProtoMember(57)>
    Public Property Profile As Struct_AgentProfile

    Private _LoginDeviceIPAddress As String
    ''' <summary>
    ''' The ProtoMember sits on the property, so protobuf reads through this getter and a logged-out
    ''' agent serializes an empty address. The setter always stores the value, regardless of Login.
    ''' </summary>
    <ProtoMember(59)>
    Public Property LoginDeviceIPAddress As String
        Get
            If Login Then
                Return _LoginDeviceIPAddress
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal value As String)
            _LoginDeviceIPAddress = value
        End Set
    End Property

    <ProtoMember(61)>
    Public Property MissedConversations As Integer
    <ProtoMember(62)>
    Public Property DummyType As DummyType

    <ProtoMember(63)>
    Public Property PBX As String
    <ProtoMember(64)>
    Public Property IsDummy As Boolean

    ''' <summary>
    ''' Here the backing field is the serialized member, so the stored version is written even while
    ''' logged out; only the public getter hides it.
    ''' </summary>
    <ProtoMember(69)>
    Private _Version As New VersionNumber
    ''' <summary>
    ''' Returns Nothing while logged out, and that Nothing is what
    ''' ConversationCanBeDispatchedToAgent compares against the minimum version. UpdateState copies
    ''' through the source's getter, so copying from a logged-out source sets _Version to Nothing.
    ''' </summary>
    Public Property Version As VersionNumber
        Get
            If Login Then
                Return _Version
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As VersionNumber)
            _Version = value
        End Set
    End Property

    <ProtoMember(70)>
    Public Property PBXStandby As String

    <ProtoMember(71)>
    Private _LoggedOnPBX As String = String.Empty
    ''' <summary>
    ''' Empty while logged out, and ConversationCanBeDispatchedToAgent then refuses plain calls.
    ''' UpdateState reads the source's getter, so a logged-out source passes an empty value.
    ''' </summary>
    Public Property LoggedOnPBX As String
        Get
            If Login Then
                Return _LoggedOnPBX
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal value As String)
            _LoggedOnPBX = value
        End Set
    End Property
    <ProtoMember(73)>
    Public Property dtmfMode As GeneralEnums.DTMFMode

    <ProtoMember(74)>
    Public Property AnswerAgentRequests As Boolean
    Public Property GreetingAudioFiles As List(Of AudioFile)

    <ProtoMember(76)>
    Public Property PBXClusterMember As Struct_PBXClusterMember

    ''' <summary>
    ''' A read-only auto-property initialised once, so the reference never changes; Copy clears and
    ''' refills it instead of replacing it. GetChannelWithID searches the values by their ID rather
    ''' than looking up the string key.
    ''' </summary>
    <ProtoMember(78)>
    Public ReadOnly Property Channels As New Dictionary(Of String, Struct_Channel)

    <ProtoMember(79)>
    Public Property AlternativeRegistrationPoint As String

    <ProtoMember(80)>
    Public Property MicrophoneMuted As Boolean
    '11.1
    <ProtoMember(81)>
    Public Property CTIState As CTIState

    '11.1
    <ProtoMember(82)>
    Public Property PBXLoginMode As PBXLoginMode

    ''' <summary>
    ''' The setter ignores Nothing, so UpdateLayout from a source without layouts keeps the current
    ''' ones. The backing field has no ProtoMember.
    ''' </summary>
    Public Property ControlLayouts As Struct_AgentControlLayouts
        Get
            Return _ControlLayouts
        End Get
        Set(value As Struct_AgentControlLayouts)
            If Not value Is Nothing Then
                _ControlLayouts = value
            End If
        End Set
    End Property
    Private _ControlLayouts As Struct_AgentControlLayouts
    <ProtoMember(83)>
    Public Property LastState As TriState

    ''' <summary>
    ''' Defaults to MinValue, which UnavailableForPhoneCallTimeSpan clamps to zero.
    ''' </summary>
    <ProtoMember(84)>
    Public Overridable Property UnavailableForPhoneCallUntil As DateTime = DateTime.MinValue
    <ProtoMember(85)>
    Public Property HighlightAndDialImmediately As Boolean
    <ProtoMember(86)>
    Public Property SuppressOutgoingNumber As Boolean

    ''' <summary>
    ''' A plain public field that is neither serialized nor copied by the Update methods. SetIdle
    ''' writes it when idling starts and reads it when idling ends.
    ''' </summary>
    Public IdleStartTime As DateTime = ServerTime.Now
    <ProtoMember(87)>
    Private _Idle As Boolean

    Public ReadOnly Property Idle As Boolean
        Get
            Return _Idle
        End Get
    End Property

    ''' <summary>
    ''' Unlike SetActivity and SetWrapup, this neither toggles StateChanging, so LastStateChangeTime
    ''' stays as it was, nor catches exceptions. A failure in EnqueueIdle reaches the caller after
    ''' _Idle has already changed.
    ''' </summary>
    Public Sub SetIdle(ByVal state As Boolean, ByVal stateChangeTime As DateTime)
        If Idle <> state Then
            _Idle = state
            If state Then
                IdleStartTime = stateChangeTime
            Else
                If Not RealtimeAgentStatistics Is Nothing Then
                    RealtimeAgentStatistics.EnqueueIdle(Me, IdleStartTime, stateChangeTime)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Prefers the first public number that is not blank after trimming, then falls back to the
    ''' first such internal number. For example, public {"  ", ""} with internal {"42"} gives "42".
    ''' FirstOrDefault can leave the result Nothing. A Nothing element makes Trim throw; that is
    ''' traced, and whatever was found so far is returned.
    ''' </summary>
    Public ReadOnly Property Extension As String
        Get
            Dim retVal As String = String.Empty
            Try
                If Not PublicNumbers Is Nothing Then
                    retVal = PublicNumbers.Where(Function(Number As String) Number.Trim.Length > 0).FirstOrDefault
                End If
                If String.IsNullOrEmpty(retVal) AndAlso Not InternalNumbers Is Nothing Then
                    retVal = InternalNumbers.Where(Function(Number As String) Number.Trim.Length > 0).FirstOrDefault
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Uses the state of the line chosen by Lines.getMostActiveLine. No line, no collection, or any
    ''' exception yields Inactive.
    ''' </summary>
    Public ReadOnly Property EffectiveLineState As ChannelState
        Get
            Try
                If Not Lines Is Nothing Then
                    Dim activeLine As Line = Lines.getMostActiveLine
                    If Not activeLine Is Nothing Then Return activeLine.Linestate
                    Return ChannelState.Inactive
                End If
            Catch ex As Exception

            End Try
            Return ChannelState.Inactive
        End Get
    End Property
    ''' <summary>
    ''' Counts every channel, plus one for the line when EffectiveLineState converts to a non-zero
    ''' integer. For example, three channels and a line state with a non-zero value give 4. On an
    ''' exception it returns Nothing, which is 0 for an Integer.
    ''' </summary>
    Public ReadOnly Property TotalNumberOfChannels As Integer
        Get
            Try
                Dim retVal As Integer = If(CInt(EffectiveLineState), 1, 0)
                Return If(Not Channels Is Nothing, Channels.Count + retVal, retVal)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Merges the most active line with the most active channel. A missing side defers to the
    ''' other, and Active on either side wins. Otherwise the larger numeric state wins, with ties
    ''' going to the line. Any exception, for example from a Nothing collection, yields Inactive.
    ''' </summary>
    Public ReadOnly Property EffectiveState As ChannelState
        Get
            Try
                Dim activeLine As Line = Lines.getMostActiveLine

                Dim channel As Struct_Channel = Channels.getMostActiveChannel
                'Es existiert weder Channel noch Line
                If activeLine Is Nothing AndAlso channel Is Nothing Then Return ChannelState.Inactive
                'Es existiert ein Channel aber keine Line
                If Not channel Is Nothing AndAlso activeLine Is Nothing Then Return channel.State
                'Es existiert eine Line aber kein Channel
                If Not activeLine Is Nothing AndAlso channel Is Nothing Then Return activeLine.Linestate
                'Prüfen ob Channel new Active ist
                If channel.State = ChannelState.Active Then Return ChannelState.Active
                'Prüfen ob Line Active ist
                If activeLine.Linestate = ChannelState.Active Then Return ChannelState.Active
                'Prüfen welchen State der Channel hat
                If CInt(channel.State) > CInt(activeLine.Linestate) Then Return channel.State
                'Der Channel Hat weniger Priorität als der Line State
                Return activeLine.Linestate
            Catch ex As Exception

            End Try
            Return ChannelState.Inactive
        End Get
    End Property


    ''' <summary>
    ''' True for Active, ActiveOnSecondPhone or OnHold, because the negated AndAlso is true exactly
    ''' when the state equals one of the first two. EffectiveLineState is evaluated anew for each
    ''' comparison.
    ''' </summary>
    Public ReadOnly Property IsTalking As Boolean
        Get
            Return Not (EffectiveLineState <> ChannelState.Active AndAlso EffectiveLineState <> ChannelState.ActiveOnSecondPhone) OrElse EffectiveLineState = ChannelState.OnHold
        End Get
    End Property


    ''' <summary>
    ''' The double negation reduces to Wrapup OrElse Activity. The result is also true while
    ''' WrapupUntil still lies ahead of ServerTime.Now.
    ''' </summary>
    Public ReadOnly Property IsPausing As Boolean
        Get
            Return Not (Not Wrapup AndAlso Not Activity) OrElse WrapupUntil > ServerTime.Now
        End Get
    End Property

#End Region
#Region "IHasStringKey"

    ''' <summary>
    ''' The key is the decimal text of ID, which matches the ID-based equality used elsewhere in the
    ''' class.
    ''' </summary>
    Public ReadOnly Property Key As String Implements IHasStringKey.Key
        Get
            Return ID.ToString
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Checks run in this order: version, conversation kind, PBX placement. A logged-out agent has
    ''' Version Nothing and an empty LoggedOnPBX. Whether it passes the first check then depends on
    ''' VersionNumber's &lt; operator, and plain calls are refused at the LoggedOnPBX check.
    ''' </summary>
    Public Function ConversationCanBeDispatchedToAgent(ByVal conversation As Struct_Conversation) As Boolean
        Try
            If Version < MinimumVersionForContactToBeDispatchedToAgent Then
                Trace.Info("Agent version ", Version, " is too old for conversation to be dispatched to agent.")
                Return False
            End If
            ' A Nothing conversation gets past the version check and then falls through to False.
            If Not conversation Is Nothing Then
                ' Anything that is not a plain call is accepted: non-calls, WebCallBack and
                ' CallBack conversations, and PreviewDialer regardless of IsCall. An ordinary
                ' call, with IsCall true and neither callback type, moves on to the ElseIf.
                If Not (conversation.IsCall AndAlso conversation.ConversationType <> ConversationType.WebCallBack AndAlso conversation.ConversationType <> ConversationType.CallBack) OrElse (conversation.ConversationType = ConversationType.PreviewDialer) Then
                    Trace.Verbose(conversation, " can be dispatched to agent.")
                    Return True
                ElseIf Not String.IsNullOrEmpty(LoggedOnPBX) Then
                    Dim agentHasPublicNumber As Boolean = HasPublicNumber()
                    Dim onSamePBX As Boolean = IsOnSamePBX(conversation)
                    Dim CanBeDispatched As Boolean = If(agentHasPublicNumber, True, onSamePBX)
                    Trace.Verbose("Conversation: ", conversation, ", IsOnSamePBX: ", onSamePBX, ", AgentHasPublicNumber: ", agentHasPublicNumber, ", CanBeDispatched: ", CanBeDispatched)
                    Return CanBeDispatched
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Trace.Verbose(conversation, " can not be dispatched to agent.")
        Return False
    End Function
    ''' <summary>
    ''' True when both agents share a cluster member, or when this agent, not the one passed in, has
    ''' a public number. A Nothing argument can still pass through the public-number test.
    ''' </summary>
    Public Function IsReachableForAgent(ByVal Agent As Struct_Agent) As Boolean
        Try
            Return IsOnSamePBX(Agent) OrElse HasPublicNumber()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Compares the Offset values of both cluster members. If either agent or either cluster member
    ''' is Nothing, the result is False rather than an exception.
    ''' </summary>
    Private Function IsOnSamePBX(ByVal Agent As Struct_Agent) As Boolean
        Try
            Return Not Agent Is Nothing AndAlso Not PBXClusterMember Is Nothing AndAlso Not Agent.PBXClusterMember Is Nothing AndAlso Agent.PBXClusterMember.Offset = PBXClusterMember.Offset
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Same Offset comparison as the agent overload, made against the conversation's cluster
    ''' member, with the same Nothing handling.
    ''' </summary>
    Public Function IsOnSamePBX(ByVal conversation As Struct_Conversation) As Boolean
        Try
            Return Not conversation Is Nothing AndAlso Not PBXClusterMember Is Nothing AndAlso Not conversation.PBXClusterMember Is Nothing AndAlso PBXClusterMember.Offset = conversation.PBXClusterMember.Offset
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Looks only at the first array entry. {"", "123"} gives False here, whereas Extension would
    ''' still find "123".
    ''' </summary>
    Private Function HasPublicNumber() As Boolean
        Try
            Return Not PublicNumbers Is Nothing AndAlso Not String.IsNullOrEmpty(PublicNumbers.FirstOrDefault)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Exact, case-sensitive match against either array with no trimming, so " 123" does not match
    ''' "123".
    ''' </summary>
    Public Function HasPhoneNumber(ByVal Number As String) As Boolean
        Try
            Return HasPublicNumber(Number) OrElse HasInternalNumber(Number)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    Public Function HasPublicNumber(ByVal Number As String) As Boolean
        Try
            Return Not String.IsNullOrEmpty(Number) AndAlso
                   Not PublicNumbers Is Nothing AndAlso
                   PublicNumbers.Contains(Number)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    Public Function HasInternalNumber(ByVal Number As String) As Boolean
        Try
            Return Not String.IsNullOrEmpty(Number) AndAlso
                   Not InternalNumbers Is Nothing AndAlso
                   InternalNumbers.Contains(Number)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Orders by Name using VB's string &lt; operator, whose behaviour follows Option Compare, and
    ''' Nothing names compare as empty. Any object that is not a Struct_Agent, including Nothing,
    ''' makes this return 1.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Try
            Dim Agent As Struct_Agent = TryCast(obj, Struct_Agent)
            If Not Agent Is Nothing Then
                If Name = Agent.Name Then
                    Return 0
                ElseIf Name < Agent.Name Then
                    Return -1
                End If
            End If
            Return 1
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' During wrapup the value counts up: the time since WrapupStartTime, clamped to zero when the
    ''' start lies in the future. Outside wrapup it counts down to WrapupUntil; for example,
    ''' WrapupUntil 30 s ahead gives 30 s, and a past value gives zero. ServerTime.Now is read
    ''' separately for the check and for the result.
    ''' </summary>
    Public ReadOnly Property WrapupTillTimeSpan As TimeSpan
        Get
            If Login Then
                If Wrapup Then
                    'Wenn es sich um Persitent Wrapup handelt
                    If ServerTime.Now - WrapupStartTime < TimeSpan.Zero Then Return TimeSpan.Zero
                    Return ServerTime.Now - WrapupStartTime
                End If
                Dim Difference As TimeSpan = WrapupUntil - ServerTime.Now
                Return If(Difference >= TimeSpan.Zero, Difference, TimeSpan.Zero)
            End If
            Return TimeSpan.Zero
        End Get
    End Property

    ''' <summary>
    ''' Remaining time until UnavailableForPhoneCallUntil, never negative; the default MinValue
    ''' yields zero.
    ''' </summary>
    Public ReadOnly Property UnavailableForPhoneCallTimeSpan As TimeSpan
        Get
            If Login Then
                Dim difference As TimeSpan = UnavailableForPhoneCallUntil - ServerTime.Now
                Return If(difference >= TimeSpan.Zero, difference, TimeSpan.Zero)
            End If
            Return TimeSpan.Zero
        End Get
    End Property

    ''' <summary>
    ''' Elapsed time of the running activity, and zero when none is running. This keeps the MinValue
    ''' start left by SetActivity from ever being subtracted.
    ''' </summary>
    Public ReadOnly Property ActivityTimeSpan As TimeSpan
        Get
            If Login Then
                If Activity Then
                    If ServerTime.Now - ActivityStartTime < TimeSpan.Zero Then Return TimeSpan.Zero
                    Return ServerTime.Now - ActivityStartTime
                End If
                Return TimeSpan.Zero
            End If
            Return TimeSpan.Zero
        End Get
    End Property

    ''' <summary>
    ''' Time since the last StateChanging reset to False, or since the time Copy restored. It is
    ''' zero while logged out or when that time lies ahead.
    ''' </summary>
    Public ReadOnly Property LastStateChangeTimeSpan As TimeSpan
        Get
            If Login Then
                If ServerTime.Now - LastStateChangeTime < TimeSpan.Zero Then Return TimeSpan.Zero
                Return ServerTime.Now - LastStateChangeTime
            End If
            Return TimeSpan.Zero
        End Get
    End Property

    ''' <summary>
    ''' Time since LoginTime, clamped to zero when LoginTime lies in the future.
    ''' </summary>
    Public ReadOnly Property LoginTimeSpan As TimeSpan
        Get
            If Login Then
                If ServerTime.Now - LoginTime < TimeSpan.Zero Then Return TimeSpan.Zero
                Return ServerTime.Now - LoginTime
            End If
            Return TimeSpan.Zero
        End Get
    End Property

    ''' <summary>
    ''' Requires overlap in both effective skills and effective languages, as judged by the
    ''' qualification-entry helpers. An exception, such as from a Nothing agent, gives False.
    ''' </summary>
    Public Function IsSimilarTo(ByVal agent As Struct_Agent) As Boolean
        Try
            Return HasSimilarSkills(agent) AndAlso HasSimilarLanguages(agent)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Has no Try, so a Nothing agent throws here when this is called directly. The argument's
    ''' languages are passed first and this agent's second.
    ''' </summary>
    Public Function HasSimilarLanguages(ByVal agent As Struct_Agent) As Boolean
        Return Struct_LanguageQualificationEntry.LanguageResponsibilityOverlaps(agent.EffectiveLanguages, Me.EffectiveLanguages)
    End Function

    ''' <summary>
    ''' Delegates to HasAnySkillQualification with Integer.MaxValue, the same threshold the
    ''' qualification checks use by default.
    ''' </summary>
    <Obsolete()>
    Public Function HasSkill(ByVal skill As Struct_Skill) As Boolean
        Return HasAnySkillQualification(skill, Integer.MaxValue)
    End Function
    Public Function HasSimilarSkills(ByVal agent As Struct_Agent) As Boolean
        Return Struct_SkillQualificationEntry.SkillResponsibilityOverlaps(agent.EffectiveSkills, Me.EffectiveSkills)
    End Function

    Public Function GetEffectiveState(ByVal ChannelType As ChannelType) As ChannelState
        ' Only the first channel of the requested type is consulted. With no channel of that type
        ' the result is Inactive.
        If Channels.Count > 0 Then
            Dim firstChannel As Struct_Channel = Channels.Values.Where(Function(Channel As Struct_Channel) Channel.ChannelType = ChannelType).FirstOrDefault
            If Not firstChannel Is Nothing Then Return firstChannel.State
        End If
        Return ChannelState.Inactive
    End Function

    ''' <summary>
    ''' A lazy LINQ query: the filter runs when the caller enumerates it, against whatever the
    ''' dictionary holds at that moment.
    ''' </summary>
    Public Function GetChannels(ByVal Type As ChannelType) As IEnumerable(Of Struct_Channel)
        Return Channels.Values.Where(Function(Channel As Struct_Channel) Channel.ChannelType = Type)
    End Function
#Region "Dictionaries"

    ''' <summary>
    ''' An iterator yielding one PastChannelStates history per source: every line for PhoneCall,
    ''' otherwise every channel of the requested type. Its body runs only when enumerated, so
    ''' exceptions surface inside the callers' Try blocks. With no sources it yields nothing.
    ''' </summary>
    Private ReadOnly Iterator Property _channelStateChanges(ByVal channelType As ChannelType) As IEnumerable(Of PastChannelStates)
        Get
            Select Case channelType
                Case ChannelType.PhoneCall
                    If Not Lines Is Nothing AndAlso Lines.Count > 0 Then
                        For Each agentLine As Line In Lines
                            Yield agentLine.PastChannelStates
                        Next
                    End If
                Case Else
                    If Not Channels Is Nothing AndAlso Channels.Count > 0 Then
                        For Each Channel In From Entry As KeyValuePair(Of String, Struct_Channel) In Channels Where Entry.Value.ChannelType = channelType
                            Yield Channel.Value.PastChannelStates
                        Next
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Keeps the largest positive span across all sources; for example, spans of 0, 5 s and 12 s
    ''' give 12 s. No positive span, or any error, gives zero.
    ''' </summary>
    Public Function ChannelCycleFirstOccurenceTimeSpan(ByVal channelType As ChannelType, ByVal state As ChannelState) As TimeSpan
        Try
            Dim retVal As TimeSpan = TimeSpan.Zero
            For Each PastChannelStates As PastChannelStates In _channelStateChanges(channelType)
                Dim temp As TimeSpan = PastChannelStates.GetFirstOccurrenceTimeSpan(state)
                If temp > TimeSpan.Zero AndAlso temp > retVal Then retVal = temp
            Next
            Return retVal
        Catch
        End Try
        Return TimeSpan.Zero
    End Function


    ''' <summary>
    ''' Earliest first occurrence across all sources. With no sources, Enumerable.Min over DateTime
    ''' throws InvalidOperationException; that is caught, and MaxValue is returned.
    ''' </summary>
    Public Function ChannelCycleFirstOccurence(ByVal channelType As ChannelType, ByVal state As ChannelState) As DateTime
        Try
            Return _channelStateChanges(channelType).Min(Function(pastStates As PastChannelStates) pastStates.GetFirstOccurrence(state))
        Catch
        End Try
        Return DateTime.MaxValue
    End Function


    ''' <summary>
    ''' Earliest start timestamp of any recorded state entry, found with two nested Min calls. An
    ''' empty source list or an empty history makes Min throw, and MaxValue is returned.
    ''' </summary>
    Public Function ChannelCycleFirstOccurence(ByVal channelType As ChannelType) As DateTime
        Try
            Return _channelStateChanges(channelType).Min(Function(pastStates As PastChannelStates) pastStates.Min(Function(E As Struct_ChannelStateEntry) E.startTimeStamp))
        Catch
        End Try
        Return DateTime.MaxValue
    End Function


    ''' <summary>
    ''' Keeps the smallest span below MaxValue; for example, MaxValue, 8 s and 3 s give 3 s. If no
    ''' source reports one, the remaining MaxValue is mapped to zero.
    ''' </summary>
    Public Function ChannelCycleLastOccurenceTimeSpan(ByVal ChannelType As ChannelType, ByVal State As ChannelState) As TimeSpan
        Try
            Dim retVal As TimeSpan = TimeSpan.MaxValue
            For Each PastChannelStates As PastChannelStates In _channelStateChanges(ChannelType)
                Dim temp As TimeSpan = PastChannelStates.GetLastOccurrenceTimeSpan(State)
                If temp < TimeSpan.MaxValue AndAlso temp < retVal Then retVal = temp
            Next
            Return If(retVal < TimeSpan.MaxValue, retVal, TimeSpan.Zero)
        Catch
        End Try
        Return TimeSpan.Zero
    End Function


    ''' <summary>
    ''' Latest last occurrence across all sources. With no sources, the caught Max exception leads
    ''' to MinValue.
    ''' </summary>
    Public Function ChannelCycleLastOccurence(ByVal channelType As ChannelType, ByVal state As ChannelState) As DateTime
        Try
            Return _channelStateChanges(channelType).Max(Function(pastStates As PastChannelStates) pastStates.GetLastOccurrence(state))
        Catch
        End Try
        Return DateTime.MinValue
    End Function


    ''' <summary>
    ''' Writes only when the switch level is exactly Verbose, so the values are not formatted at any
    ''' other level.
    ''' </summary>
    Public Sub WriteEffectiveLanguagesToTracefile()
        Try
            If Trace.Switch.Level = TraceLevel.Verbose Then
                If Not EffectiveLanguages Is Nothing AndAlso Not EffectiveLanguages.Values Is Nothing Then
                    Trace.Verbose("EffectiveLanguages changed to: ", EffectiveLanguages.Values.ToCommaSeparatedString, " for agent ", Name)
                Else
                    Trace.Verbose("EffectiveLanguages changed to: - for agent ", Name)
                End If
                Trace.Verbose("LanguageGroups: ", LanguageGroups)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the effective skills and skill groups under the same Verbose-only rule as the
    ''' language dump.
    ''' </summary>
    Public Sub WriteEffectiveSkillsToTracefile()
        Try
            If Trace.Switch.Level = TraceLevel.Verbose Then
                If Not EffectiveSkills Is Nothing AndAlso Not EffectiveSkills.Values Is Nothing Then
                    Trace.Verbose("EffectiveSkills changed to: ", EffectiveSkills.Values.ToCommaSeparatedString, " for agent ", Name)
                Else
                    Trace.Verbose("EffectiveSkills changed to : - for agent ", Name)
                End If
                Trace.Verbose("SkillGroups: ", SkillGroups)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Shared by every agent instance and possibly Nothing. SetActivity, SetWrapup and SetIdle
    ''' enqueue finished intervals into it, so it has to be assigned before those calls for
    ''' intervals to be recorded.
    ''' </summary>
    Public Shared RealtimeAgentStatistics As RealtimeAgentStatistics

    ''' <summary>
    ''' A linear scan over the channel values by their ID, not a key lookup. It returns Nothing when
    ''' no channel matches.
    ''' </summary>
    Public Overridable Function GetChannelWithID(ByVal ChannelID As String) As Struct_Channel
        Try
            Return Channels.Values.Where(Function(c As Struct_Channel) c.ID = ChannelID).FirstOrDefault
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Compares by ID. Two Nothing references are equal, and Nothing against an instance is not.
    ''' Inside the class, null tests use Is Nothing, because = on two agents would come here.
    ''' </summary>
    Public Shared Operator =(ByVal agentA As Struct_Agent, ByVal agentB As Struct_Agent) As Boolean
        If Not agentA Is Nothing AndAlso Not agentB Is Nothing Then
            Return agentA.ID = agentB.ID
        Else
            Return agentA Is Nothing AndAlso agentB Is Nothing
        End If
    End Operator

    Public Shared Operator <>(ByVal agentA As Struct_Agent, ByVal agentB As Struct_Agent) As Boolean
        Return Not (agentA = agentB)
    End Operator

    ''' <summary>
    ''' Tests key presence only; unlike HasAnySkillQualification, it does not look at the entry's
    ''' qualification values.
    ''' </summary>
    Public Function HasSkill(ByVal skillID As Integer) As Boolean
        Return EffectiveSkills IsNot Nothing AndAlso EffectiveSkills.ContainsKey(skillID)
    End Function

    ''' <summary>
    ''' Returns -1 when there is no effective-skill dictionary, when the skill is missing, or on an
    ''' exception. Otherwise it returns the entry's value for the requested qualification type.
    ''' </summary>
    Public Function GetSkillQualification(ByVal skillID As Integer, ByVal skillQualificationType As SkillQualificationType) As Integer
        Try
            If EffectiveSkills IsNot Nothing Then
                Dim skillQualificationEntry As Struct_SkillQualificationEntry = Nothing
                If EffectiveSkills.TryGetValue(skillID, skillQualificationEntry) Then
                    Return skillQualificationEntry.Qualification(skillQualificationType)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return -1
    End Function

    Public Function HasLanguage(ByVal languageID As Integer) As Boolean
        Return EffectiveLanguages IsNot Nothing AndAlso EffectiveLanguages.ContainsKey(languageID)
    End Function

    Public Function GetSkillQualification(ByVal skill As Struct_Skill, ByVal skillQualificationType As SkillQualificationType) As Integer
        Return If(skill IsNot Nothing, Me.GetSkillQualification(skill.ID, skillQualificationType), -1)
    End Function

    ''' <summary>
    ''' Starts from -1 and lets KnowledgeLevel.GetBetter choose between that and the agent's value
    ''' for the conversation's skill and qualification type. With no conversation or skill, the
    ''' result stays -1.
    ''' </summary>
    Public Function GetSkillQualification(ByVal conversation As Struct_Conversation) As Integer
        Dim retVal As Integer = -1
        If Not conversation Is Nothing AndAlso Not conversation.Skill Is Nothing Then
            retVal = KnowledgeLevel.GetBetter(retVal, Me.GetSkillQualification(conversation.Skill.ID, conversation.SkillQualificationType))
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Uses the same -1 sentinel as the skill lookup; each language entry carries a single
    ''' qualification value.
    ''' </summary>
    Public Function GetLanguageQualification(ByVal languageID As Integer) As Integer
        Try
            If EffectiveLanguages IsNot Nothing Then
                Dim languageQualificationEntry As Struct_LanguageQualificationEntry = Nothing
                If EffectiveLanguages.TryGetValue(languageID, languageQualificationEntry) Then
                    Return languageQualificationEntry.Qualification
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return -1
    End Function

    Public Function GetLanguageQualification(ByVal language As Struct_Language) As Integer
        Return If(language IsNot Nothing, Me.GetLanguageQualification(language.ID), -1)
    End Function

    ''' <summary>
    ''' Passes conversation.Language to the overload matching its type, and returns -1 for a Nothing
    ''' conversation.
    ''' </summary>
    Public Function GetLanguageQualification(ByVal conversation As Struct_Conversation) As Integer
        Return If(conversation IsNot Nothing, Me.GetLanguageQualification(conversation.Language), -1)
    End Function

    ''' <summary>
    ''' True when at least one effective skill and one effective language pass the default
    ''' Integer.MaxValue threshold.
    ''' </summary>
    <Obsolete()>
    Public ReadOnly Property IsConfigured As Boolean
        Get
            Try
                Return HasAnySkillQualification AndAlso HasAnyLanguageQualification
            Catch
            End Try
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Looks up the value, which is -1 when absent, and leaves the threshold test to
    ''' KnowledgeLevel.IsQualified. The default threshold is Integer.MaxValue.
    ''' </summary>
    Public Function HasSkillQualification(ByVal skillID As Integer, ByVal skillQualificationType As SkillQualificationType, Optional ByVal minSkillQualification As Integer = Integer.MaxValue) As Boolean

        Dim qualification As Integer = Me.GetSkillQualification(skillID, skillQualificationType)
        Return KnowledgeLevel.IsQualified(qualification, minSkillQualification)

    End Function

    ''' <summary>
    ''' Returns True as soon as any listed qualification type passes. An empty list gives False, and
    ''' a Nothing list throws inside the Try, is traced, and also gives False.
    ''' </summary>
    Public Function HasSkillQualification(ByVal skillID As Integer, ByVal Qualifications As IEnumerable(Of SkillQualificationType), Optional ByVal minSkillQualification As Integer = Integer.MaxValue) As Boolean
        Try
            For Each Qualification As SkillQualificationType In Qualifications
                If HasSkillQualification(skillID, Qualification, minSkillQualification) Then
                    Return True
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    Public Function HasSkillQualification(ByVal skill As Struct_Skill, ByVal skillQualficationType As SkillQualificationType, Optional ByVal minSkillQualification As Integer = Integer.MaxValue) As Boolean
        Return skill IsNot Nothing AndAlso Me.HasSkillQualification(skill.ID, skillQualficationType, minSkillQualification)
    End Function

    Public Function HasLanguageQualification(ByVal languageID As Integer, Optional ByVal minLanguageQualfication As Integer = Integer.MaxValue) As Boolean

        Dim qualification As Integer = Me.GetLanguageQualification(languageID)
        Return KnowledgeLevel.IsQualified(qualification, minLanguageQualfication)

    End Function

    Public Function HasLanguageQualification(ByVal language As Struct_Language, Optional ByVal minLanguageQualfication As Integer = Integer.MaxValue) As Boolean
        Return language IsNot Nothing AndAlso Me.HasLanguageQualification(language.ID, minLanguageQualfication)
    End Function

    ''' <summary>
    ''' Combines the conversation-based lookup with the same IsQualified threshold test; a Nothing
    ''' conversation gives False.
    ''' </summary>
    Public Function HasSkillQualification(ByVal conversation As Struct_Conversation, Optional ByVal minSkillQualification As Integer = Integer.MaxValue) As Boolean
        Return conversation IsNot Nothing AndAlso KnowledgeLevel.IsQualified(Me.GetSkillQualification(conversation), minSkillQualification)
    End Function

    Public Function HasLanguageQualification(ByVal conversation As Struct_Conversation, Optional ByVal minLanguageQualfication As Integer = Integer.MaxValue) As Boolean
        Return conversation IsNot Nothing AndAlso KnowledgeLevel.IsQualified(Me.GetLanguageQualification(conversation), minLanguageQualfication)
    End Function


    ''' <summary>
    ''' Requires the skill to be present and leaves it to the entry's HasAnyQualification which
    ''' qualification types count. A missing dictionary or skill gives False.
    ''' </summary>
    Public Function HasAnySkillQualification(ByVal skillID As Integer, Optional ByVal minSkillQualification As Integer = Integer.MaxValue) As Boolean

        If Me.EffectiveSkills IsNot Nothing Then
            Dim skillQualificationEntry As Struct_SkillQualificationEntry = Nothing
            If Me.EffectiveSkills.TryGetValue(skillID, skillQualificationEntry) Then
                Return skillQualificationEntry.HasAnyQualification(minSkillQualification)
            End If
        End If
        Return False

    End Function

    Public Function HasAnySkillQualification(ByVal skill As Struct_Skill, Optional ByVal minSkillQualification As Integer = Integer.MaxValue) As Boolean
        Return skill IsNot Nothing AndAlso Me.HasAnySkillQualification(skill.ID, minSkillQualification)
    End Function

    ''' <summary>
    ''' Same lookup as HasAnySkillQualification, but asks the entry's HasAnyAcdQualification
    ''' instead.
    ''' </summary>
    Public Function HasAnyAcdSkillQualification(ByVal skillID As Integer, Optional ByVal minSkillQualification As Integer = Integer.MaxValue) As Boolean
        If Me.EffectiveSkills IsNot Nothing Then
            Dim skillQualificationEntry As Struct_SkillQualificationEntry = Nothing
            If Me.EffectiveSkills.TryGetValue(skillID, skillQualificationEntry) Then
                Return skillQualificationEntry.HasAnyAcdQualification(minSkillQualification)
            End If
        End If
        Return False
    End Function

    Public Function HasAnyAcdSkillQualification(ByVal skill As Struct_Skill, Optional ByVal minSkillQualification As Integer = Integer.MaxValue) As Boolean
        Return skill IsNot Nothing AndAlso Me.HasAnyAcdSkillQualification(skill.ID, minSkillQualification)
    End Function

    ''' <summary>
    ''' Scans every effective skill and stops at the first entry that passes; an empty or missing
    ''' dictionary gives False.
    ''' </summary>
    Public Function HasAnySkillQualification(Optional ByVal minSkillQualification As Integer = Integer.MaxValue) As Boolean
        If Me.EffectiveSkills IsNot Nothing Then
            For Each skillQualificationEntry As Struct_SkillQualificationEntry In Me.EffectiveSkills.Values
                If skillQualificationEntry.HasAnyQualification(minSkillQualification) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Both checks always run, even after the skill check has failed, so each decision gets its own
    ''' trace line; the result is their conjunction.
    ''' </summary>
    Public Function HasSkillAndLanguageQualification(ByVal skillID As Integer, ByVal languageID As Integer, ByVal minSkillQualification As Integer, ByVal minLanguageQualification As Integer, ByVal skillQualificationType As SkillQualificationType) As Boolean
        Trace.Verbose("Agent[" & Name & " SkillID[" & skillID & "] LanguageID[" & languageID & "] SkillQualification[" & minSkillQualification & "] LanguageQualification[" & minLanguageQualification & "] SkillQualificationType[" & skillQualificationType & "]")
        Dim skillQualified As Boolean = Me.HasSkillQualification(skillID, skillQualificationType, minSkillQualification)
        If skillQualified Then
            Trace.Verbose("Agent[" & Name & "is qualified for skill.")
        Else
            Trace.Verbose("Agent[" & Name & "is NOT qualified for skill.")
        End If
        Dim languageQualified As Boolean = Me.HasLanguageQualification(languageID, minLanguageQualification)
        If languageQualified Then
            Trace.Verbose("Agent[" & Name & "is qualified for language.")
        Else
            Trace.Verbose("Agent[" & Name & "is NOT qualified for language.")
        End If
        Return skillQualified AndAlso languageQualified
    End Function

    ''' <summary>
    ''' Stops at the first effective language whose entry passes the threshold; an empty or missing
    ''' dictionary gives False.
    ''' </summary>
    Public Function HasAnyLanguageQualification(Optional ByVal minLanguageQualfication As Integer = Integer.MaxValue) As Boolean
        If Me.EffectiveLanguages IsNot Nothing Then
            For Each languageQualificationEntry As Struct_LanguageQualificationEntry In Me.EffectiveLanguages.Values
                If languageQualificationEntry.IsQualified(minLanguageQualfication) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    <Obsolete()>
    Public Function HasLanguage(ByVal language As Struct_Language) As Boolean
        Return HasLanguageQualification(language, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Compares the current activity type's ID with two fixed negative IDs. No current activity
    ''' type gives False.
    ''' </summary>
    Public Function ActivityTypeIsRichPresenceSpecialActivity() As Boolean
        Return Not ActivityType Is Nothing AndAlso (ActivityType.ID = -200 OrElse ActivityType.ID = -201)
    End Function

    Private Property _stateChanging As Boolean = False

    ''' <summary>
    ''' Full memory barriers around the flag keep its latest value visible across threads. Setting
    ''' it to False also records ServerTime.Now as LastStateChangeTime, which is how SetActivity,
    ''' SetWrapup and SetDynamicWrapupUntil update that time.
    ''' </summary>
    Public Property StateChanging As Boolean
        Get
            System.Threading.Thread.MemoryBarrier()
            Return _stateChanging
        End Get
        Set(ByVal value As Boolean)
            Try
                _stateChanging = value
                If Not value Then _LastStateChangeTime = ServerTime.Now
                System.Threading.Thread.MemoryBarrier()
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Formats as "Name [PBX] (ID)", or "Name [PBX,PBXStandby] (ID)" when a standby PBX is set. If
    ''' formatting throws, it falls back to the bare Name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Try
            If String.IsNullOrEmpty(PBXStandby) Then
                Return wellevex.Tracing.Trace.CreateString(Name, " [", PBX, "] (", ID, ")")
            Else
                Return wellevex.Tracing.Trace.CreateString(Name, " [", PBX, ",", PBXStandby, "] (", ID, ")")
            End If
        Catch ex As Exception
        End Try
        Return Name
    End Function

    ''' <summary>
    ''' Compares IDs only, consistent with the = operator. other must not be Nothing, because its ID
    ''' is read directly.
    ''' </summary>
    Public Function Equals(ByVal other As Struct_Agent) As Boolean Implements IEquatable(Of Struct_Agent).Equals
        Return other.ID = Me.ID
    End Function

    ''' <summary>
    ''' Copies only the window and UI fields. ControlLayouts is kept when the source has none,
    ''' because that setter ignores Nothing.
    ''' </summary>
    Public Sub UpdateLayout(ByVal data As Struct_Agent)

        If Not data Is Nothing Then
            With data
                ControlLayouts = .ControlLayouts
                LastBrowserPage = .LastBrowserPage
                LastHeight = .LastHeight
                LastLocationX = .LastLocationX
                LastLocationY = .LastLocationY
                LastSkin = .LastSkin
                LastState = .LastState
                LastWidth = .LastWidth
            End With
        End If

    End Sub

    ''' <summary>
    ''' Takes over the configuration fields by assignment, so Skills, Languages and
    ''' GreetingAudioFiles end up referring to the source's dictionaries and list.
    ''' </summary>
    Public Sub UpdateConfiguration(ByVal data As Struct_Agent)

        If Not data Is Nothing Then
            With data
                Active = .Active
                AlternativeRegistrationPoint = .AlternativeRegistrationPoint
                AnswerAgentRequests = .AnswerAgentRequests
                BringToFront = .BringToFront
                GreetingAudioFiles = .GreetingAudioFiles
                HighlightAndDialImmediately = .HighlightAndDialImmediately
                LanguageGroups = .LanguageGroups
                Languages = .Languages
                Profile = .Profile
                ProfileGroups = .ProfileGroups
                SkillGroups = .SkillGroups
                Skills = .Skills
            End With
        End If

    End Sub

    ''' <summary>
    ''' Runtime state goes through SetActivity and SetWrapup, so intervals ending here are reported
    ''' to statistics; other properties are assigned directly. Version, LoggedOnPBX and
    ''' LoginDeviceIPAddress are read through the source's getters, so a logged-out source passes
    ''' Nothing or empty values for them.
    ''' </summary>
    Public Sub UpdateState(ByVal data As Struct_Agent)

        If Not data Is Nothing Then
            With data
                ActiveByBlendingInFax = .ActiveByBlendingInFax
                ActiveByBlendingInInbound = .ActiveByBlendingInInbound
                ActiveByBlendingInMail = .ActiveByBlendingInMail
                ActiveByBlendingInOutbound = .ActiveByBlendingInOutbound
                ' The source's ActivityStartTime serves as the change time, so an activity started
                ' here keeps the source's start time.
                SetActivity(.Activity, .ActivityStartTime, .ActivityType)
                BlendingSchemeID = .BlendingSchemeID
                CTIState = .CTIState
                dtmfMode = .dtmfMode
                EffectiveAgentProfile = .EffectiveAgentProfile
                EffectiveLanguages = .EffectiveLanguages
                EffectiveSkills = .EffectiveSkills
                IsDummy = .IsDummy
                DummyType = .DummyType
                LoggedOnPBX = .LoggedOnPBX
                Login = .Login
                LoginDeviceIPAddress = .LoginDeviceIPAddress
                LoginTime = .LoginTime
                Marked = .Marked
                MicrophoneMuted = .MicrophoneMuted
                MissedConversations = .MissedConversations
                PBXLoginMode = .PBXLoginMode
                PickMode = .PickMode
                RejectedConversations = .RejectedConversations
                ' Copies the source's flag; when it is False, this also restamps
                ' LastStateChangeTime, as the Set calls around it do.
                StateChanging = .StateChanging
                SuppressOutgoingNumber = .SuppressOutgoingNumber
                UnavailableForPhoneCallUntil = .UnavailableForPhoneCallUntil
                Version = .Version
                ' As with the activity call, the source's start time serves as the change time.
                SetWrapup(.Wrapup, .WrapupStartTime)
                ' This runs after SetWrapup and takes over the source's wrapup start time together
                ' with its WrapupUntil.
                SetDynamicWrapupUntil(.WrapupStartTime, .WrapupUntil)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Takes over identity, numbering and PBX placement; the number arrays are assigned by
    ''' reference.
    ''' </summary>
    Public Sub UpdateBaseData(ByVal data As Struct_Agent)
        If Not data Is Nothing Then
            With data
                Name = .Name
                InternalNumbers = .InternalNumbers
                PublicNumbers = .PublicNumbers
                PBXClusterMember = .PBXClusterMember
                PBX = .PBX
                PBXStandby = .PBXStandby
            End With
        End If
    End Sub

    ''' <summary>
    ''' Applies the four groups in a fixed order: layout, configuration, state, then base data. ID,
    ''' Lines and Channels are not included; Copy adds those.
    ''' </summary>
    Public Sub Update(ByVal data As Struct_Agent)
        If Not data Is Nothing Then
            UpdateLayout(data)
            UpdateConfiguration(data)
            UpdateState(data)
            UpdateBaseData(data)
        End If
    End Sub

    ''' <summary>
    ''' A full takeover that includes ID, lines and channels. The source's LastStateChangeTime is
    ''' saved first, because the state calls inside Update restamp it with ServerTime.Now. Writing
    ''' it back at the end preserves the source's value.
    ''' </summary>
    Public Sub Copy(ByVal data As Struct_Agent)
        If Not data Is Nothing Then
            Dim lastStateChange = data.LastStateChangeTime
            Update(data)
            With data
                ID = .ID
                ' Lines and Channels are refilled in place rather than replaced, since Channels is
                ' read-only. Entries are added exactly as they come from the source.
                Lines.Clear()
                For Each agentLine As Line In .Lines
                    Lines.Add(agentLine)
                Next
                Channels.Clear()
                For Each channel In .Channels
                    ' Clear above empties the dictionary, and the source dictionary's keys are
                    ' unique, so Add meets no duplicate key here.
                    Channels.Add(channel.Key, channel.Value)
                Next
            End With
            _LastStateChangeTime = lastStateChange
        End If
    End Sub


    ''' <summary>
    ''' True when the group's ID is in the agent's comma-separated SkillGroups list.
    ''' </summary>
    Public Function isMemberOf(group As Struct_SkillGroup) As Boolean
        Return group IsNot Nothing AndAlso IsInIDList(SkillGroups, group.ID)
    End Function

    ''' <summary>
    ''' True when the group's ID is in the agent's comma-separated LanguageGroups list.
    ''' </summary>
    Public Function isMemberOf(group As Struct_LanguageGroup) As Boolean
        Return group IsNot Nothing AndAlso IsInIDList(LanguageGroups, group.ID)
    End Function

    ''' <summary>
    ''' Splits on commas and parses each piece. Integer.TryParse accepts surrounding spaces, and
    ''' pieces that are not numbers are skipped. For example, "3, 7,x" contains 7 but not 8, and an
    ''' empty or Nothing list gives False.
    ''' </summary>
    Private Shared Function IsInIDList(list As String, id As Integer) As Boolean
        If String.IsNullOrEmpty(list) Then Return False
        Dim entryID As Integer
        Return list.Split(","c).Any(Function(entry) Integer.TryParse(entry, entryID) AndAlso entryID = id)
    End Function

End Class

End Namespace
