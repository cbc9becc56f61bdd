' Holds one routing queue's full configuration as a protobuf-net contract, with separate timing,
' priority, classification, known-agent and strategy settings for calls, e-mail, fax, web callback
' and web chat. Members marked with a ProtoMember number are serialized. The LastXTime fields and
' the two MailConfiguration properties have no number, so they stay outside the contract. The
' qualification and filter checks pass their work to Struct_SkillQualificationEntry,
' KnowledgeLevel and MCCFilter, and return False if those throw. Update copies public state by
' reflection. UpdateConfiguration wraps Update to keep this queue's identity and gives it its own
' hour schedulers, which Dispose later releases.
Imports System.ComponentModel
Imports System.Reflection
Imports wellevex
Imports RentaRen
Imports ProtoBuf
Imports System.Data.Linq.Mapping

Namespace GeneralDefinitions

''' <summary>
''' Protobuf-net identifies each serialized member by its ProtoMember number, not by its name. A
''' number must therefore keep its meaning once data has been stored under it. Numbers missing from
''' the sequence below belong to no member of this class.
''' </summary>
< System.Serializable(),
  ProtoBuf.ProtoSerializeInheritedAsBase(),
  Table(Name:="SkillConfigurations"),
  ProtoBuf.ProtoContract()>  _
Public Class Struct_ACD
    Implements IHasStringKey
    Implements IHasName
    Implements IFilterable
    Implements IDisposable
#Region "Trace"
    ''' <summary>
    ''' This property is private, so Update's walk over public properties never copies it. Each
    ''' instance builds its own trace, tagged with this assembly's version. The three check methods
    ''' log caught exceptions through it.
    ''' </summary>
    Private Property Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility, wellevex.Tracing.TraceSwitches.DefaultTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))

#End Region 'Trace
#Region "Constructors"
    ''' <summary>
    ''' Creates the four nested configuration objects so that a new instance can be read without
    ''' null checks on them. Collections such as Holidays, BannedNumbers and Call_Classifications
    ''' are not created here and stay Nothing until they are assigned.
    ''' </summary>
    Public Sub New()
        EMail_Configuration = New MailConfiguration
        Fax_Configuration = New MailConfiguration
        Me.EscalationConfiguration = New EscalationConfiguration
        Me.Templates = New Templates
    End Sub
#End Region 'Constructors
#Region "Properties"

    ''' <summary>
    ''' ID is also the source of Key, of SkillID and of the cached Skill.
    ''' </summary>
    <ProtoBuf.ProtoMember(1)>
    Public Property ID As Integer


    ''' <summary>
    ''' This alias for an older name has no setter. It is not serialized, and Update's attempt to
    ''' set it fails inside Update's own Try and is ignored.
    ''' </summary>
    <ObsoleteAttribute("Use ID property")>
    Public ReadOnly Property SkillID As Integer
        Get
            Return ID
        End Get
    End Property


    <ProtoBuf.ProtoMember(2)>
    Public Property AutomaticRecording As Boolean

    <ProtoBuf.ProtoMember(4)>
    Public Property AllowManualRecordings As Boolean

    <ProtoBuf.ProtoMember(5)> Public Property Name As String Implements IHasName.Name

    <ProtoBuf.ProtoMember(6)>
    Public Property Description As String

    <ProtoBuf.ProtoMember(7)>
    Public Overridable Property CalendarOpen As Boolean

    <ProtoBuf.ProtoMember(8)>
    Public Overridable Property ManualOpen As Boolean

    <ProtoBuf.ProtoMember(11)>
    Public Property PhoneCallWarnHandlingTime As Integer

    <ProtoBuf.ProtoMember(12)>
    Public Property PhoneCallMaxHandlingTime As Integer

    <ProtoBuf.ProtoMember(15)>
    Public Property UseHolidays As Boolean

    <ProtoBuf.ProtoMember(16)>
    Public Property MaxWaitTime As Integer

    'Old Property Name : MaxCallsWaiting !!!
    <ObsoleteAttribute("Property is replaced by MaxConversationsWaiting")>
    Public ReadOnly Property MaxCallsWaiting() As Integer
        Get
            ' Follows the same pattern as SkillID: a read-only alias, so it is neither serialized
            ' nor written by Update.
            Return MaxConversationsWaiting
        End Get
    End Property

    <ProtoBuf.ProtoMember(17)>
    Public Property MaxConversationsWaiting As Integer


    'Old Proerty Name: MaxCallsWaitingIsPercentage!!!
    <ObsoleteAttribute("Property is replaced by MaxConversationsWaitingIsPercentage")>
    Public ReadOnly Property MaxCallsWaitingIsPercentage() As Boolean
        Get
            Return MaxConversationsWaitingIsPercentage
        End Get
    End Property


    <ProtoBuf.ProtoMember(18)>
    Public Property MaxConversationsWaitingIsPercentage As Boolean


    <ProtoBuf.ProtoMember(19)>
    Public Property WaitTimeThreshold As Integer

    <ProtoBuf.ProtoMember(20)>
    Public Property Call_WrapupTime As Integer

    <ProtoBuf.ProtoMember(21)>
    Public Property Call_KnownAgentAlternate As Integer

    <ProtoBuf.ProtoMember(23)>
    Public Property Call_ManualWrapup As Boolean

    <ProtoBuf.ProtoMember(24)>
    Public Property Call_UseKnownAgent As Boolean

    <ProtoBuf.ProtoMember(25)>
    Public Property Call_UsePinKnownAgent As Boolean

    <ProtoBuf.ProtoMember(26)>
    Public Property Call_KnownAgentSearchTimespan As Integer

    <ProtoBuf.ProtoMember(33)>
    Public Property TotalActivityTimeWeight As Integer

    <ProtoBuf.ProtoMember(34)>
    Public Property TotalWrapupTimeWeight As Integer

    ''' <summary>
    ''' Update copies this dictionary by reference, so after an update both objects share one
    ''' instance.
    ''' </summary>
    <ProtoBuf.ProtoMember(60)>
    Public Property Call_Classifications As Dictionary(Of Integer, Struct_Classifier)

    <ProtoBuf.ProtoMember(61)>
    Public Property Call_UseClassification As Boolean

    <ProtoBuf.ProtoMember(62)>
    Public Property ForceFeed As Boolean

    <ProtoBuf.ProtoMember(65)>
    Public Property QuickPickAllowed As Boolean

    <ProtoBuf.ProtoMember(66)>
    Public Property Holidays As Dictionary(Of Integer, Struct_SkillHoliday)

    <ProtoBuf.ProtoMember(67)>
    Public Property Call_SignalingTime As Integer

    <ProtoBuf.ProtoMember(74)>
    Public Property Call_Priority As Integer

    <ProtoBuf.ProtoMember(75)>
    Public Property Call_PriorityIncreaseTime As Integer


    ''' <summary>
    ''' Business_Hours and Constraint_Hours are the only members that Dispose releases.
    ''' UpdateConfiguration swaps both for clones so that this instance owns the schedulers it will
    ''' dispose.
    ''' </summary>
    <ProtoBuf.ProtoMember(77)>
    Public Property Business_Hours As RentaRen.RentaRen(Of String)

    <ProtoBuf.ProtoMember(78)>
    Public Property Constraint_Hours As RentaRen.RentaRen(Of Struct_SkillConstraints)

    <ProtoBuf.ProtoMember(79)>
    Public Property BannedNumbers As List(Of String)


    ''' <summary>
    ''' This is a TimeSpan, while Call_SignalingTime and Call_PriorityIncreaseTime are Integers.
    ''' Converting between the two forms is left to the code that reads them.
    ''' </summary>
    <ProtoBuf.ProtoMember(81)>
    Public Property Call_VIPReplaceTime As TimeSpan

    <ProtoBuf.ProtoMember(82)>
    Public Property PostCallTransfer As String

    <ProtoBuf.ProtoMember(83)>
    Public Property ClassificationForceTime As TimeSpan

    <ProtoBuf.ProtoMember(84)>
    Public Property SupportsCallBack As Boolean

    <ProtoBuf.ProtoMember(85)>
    Public Property SupportsDialIn As Boolean


    <ProtoBuf.ProtoMember(86)>
    Public Property CallBack_Attempts As Integer

    <ProtoBuf.ProtoMember(87)>
    Public Property DialInTimeSpan As TimeSpan

    <ProtoBuf.ProtoMember(88)>
    Public Property CallBack_RingTimeSpan As TimeSpan

    <ProtoBuf.ProtoMember(89)>
    Public Property CallBack_AttemptIdleTimeSpan As TimeSpan

    <ProtoBuf.ProtoMember(90)>
    Public Property NumberPrefix As String

    <ProtoBuf.ProtoMember(91)>
    Public Property NumberToPresent As String


    <ProtoBuf.ProtoMember(93)>
    Public Property EMail_SkillFilters As List(Of String)

    <ProtoBuf.ProtoMember(94)>
    Public Property Fax_SkillFilters As List(Of String)

    ''' <summary>
    ''' With no ProtoMember number, protobuf-net leaves these two out. Update still copies them by
    ''' reference. The constructor gives each new instance its own pair.
    ''' </summary>
    Public Property EMail_Configuration As MailConfiguration
    Public Property Fax_Configuration As MailConfiguration


    <ProtoBuf.ProtoMember(107)>
    Public Property EMail_WrapupTime As TimeSpan

    <ProtoBuf.ProtoMember(108)>
    Public Property Email_ManualWrapup As Boolean

    <ProtoBuf.ProtoMember(109)>
    Public Property EMail_Priority As Integer

    <ProtoBuf.ProtoMember(110)>
    Public Property Fax_WrapupTime As TimeSpan

    <ProtoBuf.ProtoMember(111)>
    Public Property Fax_ManualWrapup As Boolean

    <ProtoBuf.ProtoMember(112)>
    Public Property Fax_Priority As Integer

    <ProtoBuf.ProtoMember(116)>
    Public Property InboundCallStrategy As Struct_StrategyComposition

    <ProtoBuf.ProtoMember(117)>
    Public Property OutboundCallStrategy As Struct_StrategyComposition

    <ProtoBuf.ProtoMember(118)>
    Public Property Fax_Strategy As Struct_StrategyComposition

    <ProtoBuf.ProtoMember(119)>
    Public Property EMail_Strategy As Struct_StrategyComposition

    <ProtoBuf.ProtoMember(120)>
    Public Property StrategyComposition As Dictionary(Of Integer, Integer)

    <ProtoBuf.ProtoMember(121)>
    Public Property AgentActivityStrategyComposition As Integer

    <ProtoBuf.ProtoMember(122)>
    Public Property Fax_UseClassification As Boolean

    <ProtoBuf.ProtoMember(123)>
    Public Property EMail_UseClassification As Boolean

    <ProtoBuf.ProtoMember(124)>
    Public Property Fax_PriorityIncreaseTime As TimeSpan

    <ProtoBuf.ProtoMember(125)>
    Public Property EMail_PriorityIncreaseTime As TimeSpan

    <ProtoBuf.ProtoMember(126)>
    Public Property Fax_VIPReplaceTime As TimeSpan

    <ProtoBuf.ProtoMember(127)>
    Public Property EMail_VIPReplaceTime As TimeSpan

    <ProtoBuf.ProtoMember(130)>
    Public Property Fax_SignalingTime As TimeSpan

    <ProtoBuf.ProtoMember(131)>
    Public Property EMail_SignalingTime As TimeSpan

    <ProtoBuf.ProtoMember(132)>
    Public Property Fax_WarnHandlingTime As TimeSpan

    <ProtoBuf.ProtoMember(133)>
    Public Property Fax_MaxHandlingTime As TimeSpan

    <ProtoBuf.ProtoMember(134)>
    Public Property EMail_WarnHandlingTime As TimeSpan

    <ProtoBuf.ProtoMember(135)>
    Public Property EMail_MaxHandlingTime As TimeSpan

    <ProtoBuf.ProtoMember(136)>
    Public Property Fax_UseKnownAgent As Boolean

    <ProtoBuf.ProtoMember(137)>
    Public Property Fax_UsePinKnownAgent As Boolean

    <ProtoBuf.ProtoMember(138)>
    Public Property Fax_KnownAgentSearchTimespan As Integer

    <ProtoBuf.ProtoMember(139)>
    Public Property Fax_KnownAgentAlternate As Integer

    <ProtoBuf.ProtoMember(140)>
    Public Property EMail_UseKnownAgent As Boolean

    <ProtoBuf.ProtoMember(141)>
    Public Property EMail_UsePinKnownAgent As Boolean

    <ProtoBuf.ProtoMember(142)>
    Public Property EMail_KnownAgentSearchTimespan As Integer

    <ProtoBuf.ProtoMember(143)>
    Public Property EMail_KnownAgentAlternate As Integer


    <ProtoBuf.ProtoMember(147)>
    Public Property IsDummy As Boolean

    <ProtoBuf.ProtoMember(148)>
    Public Property CallBack_PreviewTimeSpan As TimeSpan

    <ProtoBuf.ProtoMember(149)>
    Public Property SupportsWebCallBack As Boolean

    <ProtoBuf.ProtoMember(150)>
    Public Property WebCallBack_Attempts As Integer

    <ProtoBuf.ProtoMember(151)>
    Public Property WebCallBack_RingTimeSpan As TimeSpan

    <ProtoBuf.ProtoMember(152)>
    Public Property WebCallBack_AttemptIdleTimeSpan As TimeSpan

    <ProtoBuf.ProtoMember(153)>
    Public Property WebCallBack_PreviewTimeSpan As TimeSpan

    <ProtoBuf.ProtoMember(154)>
    Public Property SupportsWebChat As Boolean

    <ProtoBuf.ProtoMember(156)>
    Public Property WebChat_Strategy As Struct_StrategyComposition

    <ProtoBuf.ProtoMember(157)>
    Public Property WebChat_SignalingTime As TimeSpan

    <ProtoBuf.ProtoMember(158)>
    Public Property WebChat_MaxHandlingTime As TimeSpan

    <ProtoBuf.ProtoMember(159)>
    Public Property WebChat_WarnHandlingTime As TimeSpan

    <ProtoBuf.ProtoMember(160)>
    Public Property WebChat_UseClassification As Boolean

    ''' <summary>
    ''' The constructor creates this object. Both qualification checks read their minimum levels
    ''' from it. If it is set to Nothing, they trace the exception and answer False.
    ''' </summary>
    <ProtoBuf.ProtoMember(161)>
    Public Property EscalationConfiguration As EscalationConfiguration

    <ProtoBuf.ProtoMember(162)>
    Public Property ClassificationMandatory As Boolean

    <ProtoBuf.ProtoMember(163)>
    Public Property AnyClassificationPermitted As Boolean

    <ProtoBuf.ProtoMember(164)>
    Public Property WebChat_Priority As Integer

    <ProtoBuf.ProtoMember(165)>
    Public Property WebChat_PriorityIncreaseTime As TimeSpan

    <ProtoBuf.ProtoMember(166)>
    Public Property WebChat_VIPReplaceTime As TimeSpan

    <ProtoBuf.ProtoMember(167)>
    Public Property WebChat_UseKnownAgent As Boolean

    <ProtoBuf.ProtoMember(168)>
    Public Property WebChat_UsePinKnownAgent As Boolean

    ''' <summary>
    ''' This is a TimeSpan, while the fax and e-mail search spans are Integers.
    ''' </summary>
    <ProtoBuf.ProtoMember(169)>
    Public Property WebChat_KnownAgentSearchTimespan As TimeSpan

    <ProtoBuf.ProtoMember(170)>
    Public Property WebChat_KnownAgentAlternate As Integer

    <ProtoBuf.ProtoMember(171)>
    Public Property WebChat_WrapupTime As TimeSpan

    <ProtoBuf.ProtoMember(172)>
    Public Property WebChat_ManualWrapup As Boolean

    <ProtoBuf.ProtoMember(173)>
    Public Property ClassifyManualCreatedContacts As Boolean

    <ProtoBuf.ProtoMember(174)>
    Public Property Templates As Templates

    <ProtoBuf.ProtoMember(175)>
    Public Property RoutingGroup As Integer

    <ProtoBuf.ProtoMember(176)>
    Public Property KeepConversationsAliveWhenACDisClosed As Boolean

    <ProtoBuf.ProtoMember(177)>
    Public Property StoreRecordingInFile As Boolean

    ''' <summary>
    ''' Returns Nothing while Name is unset.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function

    ''' <summary>
    ''' The decimal text of ID, so ID 42 gives "42". Two instances with the same ID share a key.
    ''' </summary>
    Public ReadOnly Property Key As String Implements IHasStringKey.Key
        Get
            Return ID.ToString
        End Get
    End Property

    ''' <summary>
    ''' Passes this instance's ID and the escalation minimum skill qualification to
    ''' Struct_SkillQualificationEntry. Any exception is traced and reported as not qualified.
    ''' </summary>
    Public Function SkillQualificationWithinAnyAcdLimits(skillQualificationEntries As IEnumerable(Of Struct_SkillQualificationEntry)) As Boolean
        Try
            Return Struct_SkillQualificationEntry.IsQualificationAvailableForAnyAcd(skillQualificationEntries, ID, EscalationConfiguration.MinSkillQualification)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Reached only when the Try block threw.
        Return False
    End Function

    ''' <summary>
    ''' Compares the given level with the escalation minimum language qualification through
    ''' KnowledgeLevel.IsQualified. An exception gives False, the same answer as a level below the
    ''' minimum, so callers cannot tell the two cases apart.
    ''' </summary>
    Public Function LanguageQualificationWithinLimits(levelToCheck As Integer) As Boolean
        Try
            Return KnowledgeLevel.IsQualified(levelToCheck, EscalationConfiguration.MinLanguageQualification)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' A missing filter matches everything. Otherwise the filter decides from this instance's ID
    ''' alone.
    ''' </summary>
    Public Function MatchesFilter(Filter As MCCFilter) As Boolean Implements IFilterable.MatchesFilter
        Try
            If Filter Is Nothing Then Return True
            Return Filter.MatchesSkill(ID)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Only an exception inside MatchesSkill leads here.
        Return False
    End Function

    ''' <summary>
    ''' Date.MinValue marks a time that was never set, and it gives TimeSpan.Zero rather than a span
    ''' of thousands of years. So "never" and "just now" both read as zero. Otherwise the span runs
    ''' to ServerTime.Now: a call at 10:00:00 read at 10:05:30 gives 00:05:30. The other eight span
    ''' properties apply the same rule to their own field.
    ''' </summary>
    Public ReadOnly Property LastCallTimeSpan As TimeSpan
        Get
            If LastCallTime = Date.MinValue Then Return TimeSpan.Zero
            Return ServerTime.Now - LastCallTime
        End Get
    End Property

    Public ReadOnly Property LastActionTimeSpan As TimeSpan
        Get
            If LastActionTime = Date.MinValue Then Return TimeSpan.Zero
            Return ServerTime.Now - LastActionTime
        End Get
    End Property

    Public ReadOnly Property LastConnectedCallTimeSpan As TimeSpan
        Get
            If LastConnectedCallTime = Date.MinValue Then Return TimeSpan.Zero
            Return ServerTime.Now - LastConnectedCallTime
        End Get
    End Property

    Public ReadOnly Property LastFaxTimeSpan As TimeSpan
        Get
            If LastFaxTime = Date.MinValue Then Return TimeSpan.Zero
            Return ServerTime.Now - LastFaxTime
        End Get
    End Property

    Public ReadOnly Property LastConnectedFaxTimeSpan As TimeSpan
        Get
            If LastConnectedFaxTime = Date.MinValue Then Return TimeSpan.Zero
            Return ServerTime.Now - LastConnectedFaxTime
        End Get
    End Property

    Public ReadOnly Property LastEMailTimeSpan As TimeSpan
        Get
            If LastEMailTime = Date.MinValue Then Return TimeSpan.Zero
            Return ServerTime.Now - LastEMailTime
        End Get
    End Property

    ''' <summary>
    ''' If a stored time lies ahead of ServerTime.Now, the subtraction gives a negative span.
    ''' </summary>
    Public ReadOnly Property LastWebChatTimeSpan As TimeSpan
        Get
            If LastWebChatTime = Date.MinValue Then Return TimeSpan.Zero
            Return ServerTime.Now - LastWebChatTime
        End Get
    End Property

    Public ReadOnly Property LastConnectedEMailTimeSpan As TimeSpan
        Get
            If LastConnectedEMailTime = Date.MinValue Then Return TimeSpan.Zero
            Return ServerTime.Now - LastConnectedEMailTime
        End Get
    End Property

    Public ReadOnly Property LastConnectedWebChatTimeSpan As TimeSpan
        Get
            If LastConnectedWebChatTime = Date.MinValue Then Return TimeSpan.Zero
            Return ServerTime.Now - LastConnectedWebChatTime
        End Get
    End Property

    ''' <summary>
    ''' These are public fields without ProtoMember numbers, so protobuf-net does not serialize
    ''' them. Each starts at Date.MinValue, the value the span properties above test for. Whoever
    ''' records activity must assign them.
    ''' </summary>
    Public LastCallTime As DateTime = Date.MinValue
    Public LastActionTime As DateTime = Date.MinValue
    Public LastConnectedCallTime As DateTime = Date.MinValue
    Public LastFaxTime As DateTime = Date.MinValue
    Public LastConnectedFaxTime As DateTime = Date.MinValue
    Public LastEMailTime As DateTime = Date.MinValue
    Public LastWebChatTime As DateTime = Date.MinValue
    Public LastConnectedEMailTime As DateTime = Date.MinValue
    Public LastConnectedWebChatTime As DateTime = Date.MinValue

#End Region 'Properties
#Region "Methods"
#Region "IDisposable"
    ''' <summary>
    ''' Becomes True once a dispose pass completes, which makes later calls no-ops.
    ''' </summary>
    Private _disposed As Boolean = False

    ''' <summary>
    ''' With disposing set to False, only the flag is set and the schedulers are left alone.
    ''' Exceptions are swallowed. If a scheduler's Dispose throws, _disposed stays False, so a later
    ''' call tries again.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' Don't dispose more then ones
        Try
            If _disposed = False Then

                ' Dispose disposable properties
                If disposing = True Then
                    If Business_Hours IsNot Nothing Then
                        ' Cleared after disposal so this instance no longer refers to a disposed
                        ' scheduler.
                        Business_Hours.Dispose()
                        Business_Hours = Nothing
                    End If

                    If Constraint_Hours IsNot Nothing Then
                        Constraint_Hours.Dispose()
                        Constraint_Hours = Nothing
                    End If

                End If

                _disposed = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This class declares no finalizer, so SuppressFinalize matters only for derived classes that
    ''' add one.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try
            ' Dispose this instance
            Dispose(True)

            ' Take this object off the finalization queue
            System.GC.SuppressFinalize(Me)
        Catch ex As Exception

        End Try
    End Sub
#End Region 'IDisposable

    ''' <summary>
    ''' Built from ID, Name and Description on first read, then cached. Later changes to those three
    ''' do not show in it. Update cannot replace it, because the field is private and the property
    ''' has no setter.
    ''' </summary>
    Dim _Skill As Struct_Skill
    Public ReadOnly Property Skill As Struct_Skill
        Get
            If _Skill Is Nothing Then
                _Skill = New Struct_Skill With {.ID = Me.ID, .Name = Me.Name, .Description = Me.Description}
            End If
            Return _Skill
        End Get
    End Property

    ''' <summary>
    ''' Copies all settings from data but keeps this queue's own ID, Name and Description. Those
    ''' three are saved first because Update overwrites them. The business and constraint hour
    ''' schedulers are deep cloned, so disposing data does not dispose this queue's schedulers.
    ''' </summary>
    Public Sub UpdateConfiguration(data As Struct_ACD)
        ' A Nothing argument leaves this instance unchanged.
        If data IsNot Nothing Then
            ' These locals shadow the properties of the same names, which is why the restoring
            ' assignments below need Me.
            Dim ID As Integer = Me.ID
            Dim Name As String = Me.Name
            Dim Description As String = Me.Description
            Me.Update(data)
            ' Update left this property pointing at data's scheduler, and the clone replaces that
            ' shared reference. Other reference members, such as Holidays, BannedNumbers,
            ' Templates and the strategy objects, remain shared with data.
            If Business_Hours IsNot Nothing Then Business_Hours = ProtoBuf.Meta.RuntimeTypeModel.Default.DeepClone(Business_Hours)
            If Constraint_Hours IsNot Nothing Then Constraint_Hours = ProtoBuf.Meta.RuntimeTypeModel.Default.DeepClone(Constraint_Hours)
            ' Restored last so that copying from data cannot change this instance's ID, Key, Name
            ' or Description.
            Me.ID = ID
            Me.Name = Name
            Me.Description = Description
        End If
    End Sub

    ''' <summary>
    ''' A shallow copy by reflection: each readable public property of data is written to the
    ''' same-named member here, so reference values end up shared. A member that cannot be written,
    ''' such as a read-only property, makes SetValue throw. Each failure is swallowed on its own and
    ''' the loop continues.
    ''' </summary>
    Public Sub Update(data As Struct_ACD)
        If data IsNot Nothing Then
            ' Properties are listed from data's runtime type. A property declared only on a type
            ' derived from this instance's type cannot be set here, and that failure is ignored.
            For Each prop As PropertyInfo In data.GetType.GetProperties
                Dim pr As PropertyInfo = data.GetType.GetProperty(prop.Name)
                ' Write-only properties are skipped because there is nothing to read from them.
                If pr IsNot Nothing AndAlso pr.CanRead Then
                    Try
                        Dim val As Object = pr.GetValue(data, Nothing)
                        prop.SetValue(Me, val, Nothing)
                    Catch ex As Exception

                    End Try
                End If
            Next
            ' A public field is copied only when data's type also has a readable public property
            ' with the field's name. Its value is read from that property, not from the field
            ' itself.
            For Each fields As FieldInfo In data.GetType.GetFields
                Dim pr As PropertyInfo = data.GetType.GetProperty(fields.Name)
                If pr IsNot Nothing AndAlso pr.CanRead Then
                    Try
                        Dim val As Object = pr.GetValue(data, Nothing)
                        fields.SetValue(Me, val)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If
    End Sub
#End Region 'Methods
End Class
End Namespace
