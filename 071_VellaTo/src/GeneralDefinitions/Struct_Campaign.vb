' Holds one campaign's configuration as a protobuf-net contract: dialing limits, redial timing,
' contact-table field names, call strategies and escalation thresholds, plus a few runtime
' helpers. The qualification checks pass this campaign's ID or Language together with the
' thresholds in EscalationConfiguration to the entry types' IsQualificationAvailable or
' KnowledgeLevel.IsQualified. If a check throws, it traces the exception and returns False. Update
' copies another instance's readable properties onto this one by reflection, and
' UpdateConfiguration wraps it so that ID, Name and Description survive. LastCallTime and
' LastConnectedCallTime are plain fields that this class never assigns; the two TimeSpan
' properties measure server time elapsed since them.
Imports wellevex.CoreLib, wellevex.Tracing, wellevex.Versioning
Imports RentaRen
Imports System.Reflection
Imports VellaTo.GeneralEnums

Namespace GeneralDefinitions
''' <summary>
''' The ProtoMember numbers are the wire identity of each value, so changing or reusing a number
''' breaks reading data serialized earlier; the numbering has gaps, and members without a
''' ProtoMember attribute are not serialized at all.
''' </summary>
<Serializable>
<ProtoBuf.ProtoContract(EnumPassthru:=True)>
<ProtoBuf.ProtoSerializeInheritedAsBase>
Public Class Struct_Campaign


    Implements wellevex.IHasStringKey
    Implements wellevex.IHasName

    ''' <summary>
    ''' Returns Nothing when Name has not been set.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function


#Region "Properties"

    ''' <summary>
    ''' Shared, so every campaign instance sees the same object; it has no ProtoMember tag and is
    ''' not serialized.
    ''' </summary>
    Public Shared RealtimeConversationStatistics As RealtimeConversationStatistics

    <ProtoBuf.ProtoMember(1)>
    Public Property ID As Integer
    ''' <summary>
    ''' Each instance builds its own tracer, stamped with the executing assembly's version. Because
    ''' it is private, Update's GetProperties call does not see it, so it is never copied between
    ''' instances.
    ''' </summary>
    Private Property Trace As New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))
    <ProtoBuf.ProtoMember(3)>
    Public Property AutomaticRecording As Boolean
    <ProtoBuf.ProtoMember(5)>
    Public Property AllowManualRecordings As Boolean

    ''' <summary>
    ''' Name is carried as tag 6, so the server's campaign names reach the clients and come back.
    ''' </summary>
    <ProtoBuf.ProtoMember(6)>
    Public Property Name As String Implements wellevex.IHasName.Name
    <ProtoBuf.ProtoMember(7)>
    Public Property Description As String
    <ProtoBuf.ProtoMember(8)>
    Public Property Language As Struct_Language
    <ProtoBuf.ProtoMember(11)>
    Public Property MaxTransferTimeToAgent As Integer
    <ProtoBuf.ProtoMember(12)>
    Public Property OverdialFactor As Integer
    <ProtoBuf.ProtoMember(13)>
    Public Property MaxLinesAllowed As Integer
    <ProtoBuf.ProtoMember(14)>
    Public Property MaxAlertingTime As Integer
    <ProtoBuf.ProtoMember(15)>
    Public Property WarnConversationTime As Integer
    <ProtoBuf.ProtoMember(16)>
    Public Property MaxConversationTime As Integer
    <ProtoBuf.ProtoMember(17)>
    Public Property LowEfficencyWarning As Integer
    <ProtoBuf.ProtoMember(18)>
    Public Property UseLowEfficencyWarning As Boolean
    <ProtoBuf.ProtoMember(19)>
    Public Property SwitchToPreview As Integer
    <ProtoBuf.ProtoMember(20)>
    Public Property AbandonThreshold As Integer
    <ProtoBuf.ProtoMember(21)>
    Public Property AbandonThresholdPercent As Integer
    <ProtoBuf.ProtoMember(22)>
    Public Property NumberToPresent As String
    <ProtoBuf.ProtoMember(23)>
    Public Property NumberPrefix As String
    <ProtoBuf.ProtoMember(24)>
    Public Property RedialTimeAtBusy As Integer
    <ProtoBuf.ProtoMember(25)>
    Public Property RedialTimeAtSecondaryCall As Integer
    <ProtoBuf.ProtoMember(26)>
    Public Property RedialTimeAtUnreachable As Integer
    <ProtoBuf.ProtoMember(27)>
    Public Property RedialTimeAtAbandon As Integer
    <ProtoBuf.ProtoMember(28)>
    Public Property RedialTimeAtNoAgent As Integer
    <ProtoBuf.ProtoMember(29)>
    Public Property RedialOccurencesAtBusy As Integer
    <ProtoBuf.ProtoMember(30)>
    Public Property RedialOccurencesAtSecondaryCall As Integer
    <ProtoBuf.ProtoMember(31)>
    Public Property RedialOccurencesAtUnreachable As Integer
    <ProtoBuf.ProtoMember(32)>
    Public Property RedialOccurencesAtAbandon As Integer
    <ProtoBuf.ProtoMember(33)>
    Public Property RedialOccurencesAtNoAgent As Integer
    <ProtoBuf.ProtoMember(34)>
    Public Property DropCallOnNoAgent As Boolean
    <ProtoBuf.ProtoMember(35)>
    Public Overridable Property ManualOpen As Boolean

    <ProtoBuf.ProtoMember(36)>
    Public Property Business_Hours As RentaRen.RentaRen(Of String)
    <ProtoBuf.ProtoMember(37)>
    Public Property Constraint_Hours As RentaRen.RentaRen(Of Struct_SkillConstraints)
    <ProtoBuf.ProtoMember(38)>
    Public Property ConversationType As ConversationType
    ''' <summary>
    ''' Always PhoneCall, whatever ConversationType holds. It is read-only and untagged, so it is
    ''' never serialized, and Update cannot set it.
    ''' </summary>
    Public ReadOnly Property ChannelType As ChannelType
        Get
            Return Global.VellaTo.GeneralEnums.ChannelType.PhoneCall
        End Get
    End Property

    <ProtoBuf.ProtoMember(39)>
    Public Property KnownAgentSearchTimespan As Integer
    <ProtoBuf.ProtoMember(40)>
    Public Property UseKnownAgent As Boolean
    <ProtoBuf.ProtoMember(41)>
    Public Property UsePinKnownAgent As Boolean
    <ProtoBuf.ProtoMember(42)>
    Public Property WrapupTime As Integer
    <ProtoBuf.ProtoMember(43)>
    Public Property UseWrapupTime As Boolean
    <ProtoBuf.ProtoMember(44)>
    Public Property UseWrapup As Boolean
    <ProtoBuf.ProtoMember(53)>
    Public Property DataSource As String
    <ProtoBuf.ProtoMember(54)>
    Public Property TableName As String
    <ProtoBuf.ProtoMember(55)>
    Public Property CampaignNameField As String
    <ProtoBuf.ProtoMember(56)>
    Public Property PrimaryKeyField As String
    <ProtoBuf.ProtoMember(57)>
    Public Property TitleField As String
    <ProtoBuf.ProtoMember(58)>
    Public Property FirstNameField As String
    <ProtoBuf.ProtoMember(59)>
    Public Property SureNameField As String
    <ProtoBuf.ProtoMember(60)>
    Public Property BirthdayField As String
    <ProtoBuf.ProtoMember(61)>
    Public Property BirthCityField As String
    <ProtoBuf.ProtoMember(62)>
    Public Property CompanyField As String
    <ProtoBuf.ProtoMember(63)>
    Public Property StreetField As String
    <ProtoBuf.ProtoMember(64)>
    Public Property ZIPField As String
    <ProtoBuf.ProtoMember(65)>
    Public Property CountryField As String
    <ProtoBuf.ProtoMember(66)>
    Public Property PhoneField As String
    <ProtoBuf.ProtoMember(67)>
    Public Property Phone2Field As String
    <ProtoBuf.ProtoMember(68)>
    Public Property MobilePhoneField As String
    <ProtoBuf.ProtoMember(69)>
    Public Property EMailField As String
    <ProtoBuf.ProtoMember(70)>
    Public Property LastAgentField As String
    <ProtoBuf.ProtoMember(71)>
    Public Property LastDialTimeField As String
    <ProtoBuf.ProtoMember(72)>
    Public Property RedialTimeField As String
    <ProtoBuf.ProtoMember(73)>
    Public Property LastStateField As String
    <ProtoBuf.ProtoMember(74)>
    Public Property NumberOfContactsField As String
    <ProtoBuf.ProtoMember(75)>
    Public Property ContactSuccessfulField As String
    <ProtoBuf.ProtoMember(76)>
    Public Property InfoBlockField As String
    <ProtoBuf.ProtoMember(77)>
    Public Property CommentField As String
    <ProtoBuf.ProtoMember(78)>
    Public Property Holidays As Dictionary(Of Integer, Struct_SkillHoliday)
    <ProtoBuf.ProtoMember(79)>
    Public Property DialOnHoliday As Boolean
    <ProtoBuf.ProtoMember(81)>
    Public Property CityField As String
    <ProtoBuf.ProtoMember(83)>
    Public Property TotalActivityTimeWeight As Integer
    <ProtoBuf.ProtoMember(84)>
    Public Property TotalWrapupTimeWeight As Integer
    <ProtoBuf.ProtoMember(95)>
    Public Property BannedNumbers As List(Of String)
    <ProtoBuf.ProtoMember(96)>
    Public Property MaxCallGenerationRate As Integer
    <ProtoBuf.ProtoMember(97)>
    Public Property MaxAllowedCallsPercentage As Integer
    <ProtoBuf.ProtoMember(98)>
    Public Property PostCallTransfer As String
    <ProtoBuf.ProtoMember(99)>
    Public Property BroadcastAudio As AudioFile
    <ProtoBuf.ProtoMember(100)>
    Public Property ConnectWaitAudio As AudioFile
    <ProtoBuf.ProtoMember(101)>
    Public Property InboundCallStrategy As Struct_StrategyComposition
    <ProtoBuf.ProtoMember(102)>
    Public Property OutboundCallStrategy As Struct_StrategyComposition
    <ProtoBuf.ProtoMember(103)>
    Public Property FaxStrategy As Struct_StrategyComposition
    <ProtoBuf.ProtoMember(104)>
    Public Property EMailStrategy As Struct_StrategyComposition
    <ProtoBuf.ProtoMember(105)>
    Public Property StrategyComposition As Dictionary(Of Integer, Integer)
    <ProtoBuf.ProtoMember(106)>
    Public Property AgentActivityStrategyComposition As Integer
    <ProtoBuf.ProtoMember(107)>
    Public Property CallClassifications As Dictionary(Of Integer, Struct_Classifier)
    <ProtoBuf.ProtoMember(108)>
    Public Property ClassificationForceTime As TimeSpan
    <ProtoBuf.ProtoMember(109)>
    Public Property Call_UseClassification As Boolean
    <ProtoBuf.ProtoMember(110)>
    Public Property MediastreamMode As MediastreamMode = Global.VellaTo.GeneralEnums.MediastreamMode.Mediastream
    <ProtoBuf.ProtoMember(111)>
    Public Property DTMFActions As New Dictionary(Of Char, String)
    <ProtoBuf.ProtoMember(112)>
    Public Property FixedActionTarget As String
    <ProtoBuf.ProtoMember(113)>
    Public Property IsDummy As Boolean = False
    <ProtoBuf.ProtoMember(114)>
    Public Property WebChatStrategy As Struct_StrategyComposition
    <ProtoBuf.ProtoMember(115)>
    Public Property EscalationConfiguration As New EscalationConfiguration
    <ProtoBuf.ProtoMember(116)>
    Public Property ClassificationMandatory As Boolean
    <ProtoBuf.ProtoMember(117)>
    Public Property AnyClassificationPermitted As Boolean
    <ProtoBuf.ProtoMember(118)>
    Public Property AlternativeNumberToPresentField As String
    <ProtoBuf.ProtoMember(119)>
    Public Property ContactDatasourceType As ContactDatasourceType
    <ProtoBuf.ProtoMember(120)>
    Public Property ExternalCampaignName As String
    <ProtoBuf.ProtoMember(121)>
    Public Property CacheSize As Single
    <ProtoBuf.ProtoMember(122)>
    Public Property CacheSizeIsAbsoluteValue As Boolean
    <ProtoBuf.ProtoMember(123)>
    Public Property CacheRefreshTimeSpan As TimeSpan
    <ProtoBuf.ProtoMember(124)>
    Public Property CloseOnPBXError As Boolean
    <ProtoBuf.ProtoMember(125)>
    Public Property StoreRecordingInFile As Boolean

#End Region


    ''' <summary>
    ''' Date.MinValue is the sentinel for "no call yet", which LastCallTimeSpan tests for. Neither
    ''' field is tagged, so both reset to MinValue after deserialization.
    ''' </summary>
    Public LastCallTime As Date = Date.MinValue
    Public LastConnectedCallTime As Date = Date.MinValue


    ''' <summary>
    ''' Checks the entries for a PredictiveCall qualification whose skill ID equals this campaign's
    ''' ID, at or above EscalationConfiguration.MinSkillQualification. Any exception is traced and
    ''' yields False.
    ''' </summary>
    Public Function SkillQualificationWithinLimits(ByVal SkillQualificationEntries As IEnumerable(Of Struct_SkillQualificationEntry)) As Boolean
        Try
            Return Struct_SkillQualificationEntry.IsQualificationAvailable(SkillQualificationEntries, ID, SkillQualificationType.PredictiveCall, EscalationConfiguration.MinSkillQualification)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Tests a single level against EscalationConfiguration.MinLanguageQualification; it does not
    ''' look at this campaign's Language.
    ''' </summary>
    Public Function LanguageQualificationWithinLimits(ByVal levelToCheck As Integer) As Boolean
        Try
            Return KnowledgeLevel.IsQualified(levelToCheck, EscalationConfiguration.MinLanguageQualification)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Looks for an entry matching Language.ID at or above the escalation minimum. When Language is
    ''' Nothing it returns False without calling the check.
    ''' </summary>
    Public Function LanguageQualificationWithinLimits(ByVal languageEntries As IEnumerable(Of Struct_LanguageQualificationEntry)) As Boolean
        Try
            If Language IsNot Nothing Then
                Return Struct_LanguageQualificationEntry.IsQualificationAvailable(languageEntries, Language.ID, EscalationConfiguration.MinLanguageQualification)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same as the overload above, except that the caller supplies the minimum instead of
    ''' EscalationConfiguration.
    ''' </summary>
    Public Function LanguageQualificationWithinLimits(ByVal languageEntries As IEnumerable(Of Struct_LanguageQualificationEntry), ByVal minQualification As Integer) As Boolean
        Try
            If Language IsNot Nothing Then
                Return Struct_LanguageQualificationEntry.IsQualificationAvailable(languageEntries, Language.ID, minQualification)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns the time elapsed since the last call. For example, a LastCallTime of 10:00:00 and a
    ''' server time of 10:02:30 give 00:02:30.
    ''' </summary>
    Public ReadOnly Property LastCallTimeSpan() As TimeSpan
        Get
            If LastCallTime = Date.MinValue Then
                ' Nothing converts to TimeSpan.Zero here, so "never called" reads the same as
                ' "called this instant".
                Return Nothing
            Else
                Return wellevex.ServerTime.Now - LastCallTime
            End If
        End Get
    End Property

    Public ReadOnly Property LastConnectedCallTimeSpan() As TimeSpan
        Get
            If LastConnectedCallTime = Date.MinValue Then
                ' As in LastCallTimeSpan, "never connected" comes back as TimeSpan.Zero.
                Return Nothing
            Else
                Return wellevex.ServerTime.Now - LastConnectedCallTime
            End If
        End Get
    End Property

    ''' <summary>
    ''' These obsolete members only forward to Name and ConversationType; they are read-only, so
    ''' Update skips them.
    ''' </summary>
    <Obsolete("Use Name property.")>
    Public ReadOnly Property CampaignName As String
        Get
            Return Name
        End Get
    End Property

    <Obsolete("Use ConversationType property.")>
    Public ReadOnly Property ContactType As ConversationType
        Get
            Return ConversationType
        End Get
    End Property
    <Obsolete("Use ConversationType property.")>
    Public ReadOnly Property Mode As ConversationType
        Get
            Return ConversationType
        End Get
    End Property

    ''' <summary>
    ''' The string form of ID, so ID 42 gives the key "42".
    ''' </summary>
    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            Return ID.ToString
        End Get
    End Property

    ''' <summary>
    ''' Cache behind Skill. It is private, so Update's field loop never touches it.
    ''' </summary>
    Private _Skill As Struct_Skill
    ''' <summary>
    ''' Built on first read from ID, Name and Description and then reused, so later changes to those
    ''' values, including changes made by Update, do not show up in the cached Skill.
    ''' </summary>
    Public ReadOnly Property Skill As Struct_Skill
        Get
            If _Skill Is Nothing Then
                _Skill = New Struct_Skill() With {
                    .ID = ID,
                    .Name = Name,
                    .Description = Description}
            End If
            Return _Skill
        End Get
    End Property

    ''' <summary>
    ''' Copies every other setting from data while keeping this instance's identity. For example, if
    ''' this instance has ID 5 and Name "A" and data has ID 9 and Name "B", the result has ID 5 and
    ''' Name "A" with data's remaining settings. Nothing is ignored.
    ''' </summary>
    Public Sub UpdateConfiguration(data As Struct_Campaign)
        If data IsNot Nothing Then
            Dim tmpID = ID
            Dim tmpName = Name
            Dim tmpDesc = Description
            ' Update overwrites ID, Name and Description along with everything else, which is why
            ' they are saved first and restored after.
            Update(data)
            Me.ID = tmpID
            Me.Name = tmpName
            Me.Description = tmpDesc
        End If
    End Sub

    ''' <summary>
    ''' Properties are taken from data's runtime type and set on Me. Read-only ones such as Key,
    ''' Skill, ChannelType and isOpen make SetValue throw; that exception is swallowed and the
    ''' property is skipped. Reference values like the dictionaries, lists and strategy objects are
    ''' assigned as is, so both instances then share the same objects.
    ''' </summary>
    Public Sub Update(data As Struct_Campaign)
        If data IsNot Nothing Then
            Dim dataProperties = data.GetType().GetProperties()
            For Each p In dataProperties
                Dim pInfo = data.GetType().GetProperty(p.Name)
                If pInfo IsNot Nothing AndAlso pInfo.CanRead Then
                    Try
                        Dim value = pInfo.GetValue(data, Nothing)
                        p.SetValue(Me, value, Nothing)
                    Catch e As Exception
                    End Try
                End If
            Next
            ' Public fields are copied only when data's type also has a readable property with the
            ' same name. No shown field, including LastCallTime and LastConnectedCallTime, has
            ' such a property, so fields keep their current values.
            Dim dataFields = data.GetType.GetFields
            For Each f In dataFields
                Dim pInfo = data.GetType().GetProperty(f.Name)
                If pInfo IsNot Nothing AndAlso pInfo.CanRead Then
                    Try
                        Dim value = pInfo.GetValue(data, Nothing)
                        f.SetValue(Me, value)
                    Catch e As Exception
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Open only when ManualOpen is set and Business_Hours reports an active appointment. A missing
    ''' Business_Hours counts as closed.
    ''' </summary>
    Public ReadOnly Property isOpen As Boolean
        Get
            Return ManualOpen AndAlso If(Business_Hours Is Nothing, False, Business_Hours.HasActiveAppointment)
        End Get
    End Property

End Class
End Namespace
