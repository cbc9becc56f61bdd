' Holds one agent's permissions, visibility switches and client preferences as a protobuf-net
' contract, with methods to fill in defaults, dump the settings as text and compare two profiles
' by value. Initialize writes a default state, including one entry per enum value in each
' enum-keyed map; without it those maps start empty and most switches are False. The = operator
' checks the compared settings in a fixed order and returns False at the first difference, and <>
' negates it. The private helpers hasSameSkillVisibility and CheckFilters handle the integer-keyed
' visibility map and the URL filter list for the operator.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GuiTypes
Imports VellaTo.HotKeys
Imports VellaTo.Permissions.Base
Namespace GeneralDefinitions
''' <summary>
''' Serializable allows the whole object to be serialized, while ProtoContract lets protobuf-net
''' write only the members marked ProtoMember, identified by their tag numbers.
''' </summary>
<Serializable()> <ProtoBuf.ProtoContract()>
Public Class Struct_AgentProfile

#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths



    ''' <summary>
    ''' Each ProtoMember number identifies that value in serialized data, which is read back by
    ''' number, so existing numbers must not be changed or reused. A new member needs an unused
    ''' number; the sequence has gaps, for example 2 to 19 are not used in this class.
    ''' </summary>
    <ProtoBuf.ProtoMember(1)> Public Property AgentTimeUsageStatisticsVisibility As Boolean
    <ProtoBuf.ProtoMember(20)> Public Property ShowPresenceInformation As Boolean
    <ProtoBuf.ProtoMember(23)> Public Property AllowWebBrowsing As Boolean
    <ProtoBuf.ProtoMember(24)> Public Property IgnoreActivityConstraints As Boolean
    <ProtoBuf.ProtoMember(25)> Public Property IgnoreWrapupConstraints As Boolean
    <ProtoBuf.ProtoMember(27)> Public Property AllowChangeForceFeed As Boolean
    <ProtoBuf.ProtoMember(28)> Public Property AllowQuickPick As Boolean
    <ProtoBuf.ProtoMember(29)> Public Property AllowChangeTrayNotify As Boolean
    <ProtoBuf.ProtoMember(30)> Public Property AllowChangeColorscheme As Boolean
    <ProtoBuf.ProtoMember(31)> Public Property TrayNotifyOn As Boolean
    <ProtoBuf.ProtoMember(33)> Public Property AllowInternalChat As Boolean
    <ProtoBuf.ProtoMember(34)> Public Property ForceFeed As Boolean
    <ProtoBuf.ProtoMember(35)> Public Property AllowHotKeyChange As Boolean
    <ProtoBuf.ProtoMember(44)> Public Property ShowConversationAttachedData As Boolean
    <ProtoBuf.ProtoMember(45)> Public Property Theme As String
    ''' <summary>
    ''' Initialize sets this to an empty list, and equality compares it as an unordered collection
    ''' through CheckFilters, where Nothing and an empty list count as different.
    ''' </summary>
    <ProtoBuf.ProtoMember(46)> Public Property URLFilters As List(Of String)
    <ProtoBuf.ProtoMember(47)> Public Property Culture As String
    <ProtoBuf.ProtoMember(48)> Public Property AllowCultureChange As Boolean
    <ProtoBuf.ProtoMember(49)> Public Property StartPage As String
    <ProtoBuf.ProtoMember(57)> Public Property UsePBXRichPresenceOnWrapup As Boolean
    <ProtoBuf.ProtoMember(58)> Public Property UsePBXRichPresenceOnActivity As Boolean
    <ProtoBuf.ProtoMember(65)> Public Property AllowCallRecording As Boolean
    <ProtoBuf.ProtoMember(70)> Public Property UseForwardOnBusy As Boolean
    <ProtoBuf.ProtoMember(71)> Public Property UseForwardOnNoAnswer As Boolean
    <ProtoBuf.ProtoMember(72)> Public Property UseForwardDefault As Boolean
    <ProtoBuf.ProtoMember(73)> Public Property UseDoNotDisturb As Boolean
    <ProtoBuf.ProtoMember(74)> Public Property UseAway As Boolean
    ''' <summary>
    ''' Keyed by an integer id; each entry carries EMail, Fax and Phonecall values, which ToString
    ''' prints and the = operator compares. Initialize replaces it with an empty map.
    ''' </summary>
    <ProtoBuf.ProtoMember(75)> Public Property QualifiedContactMatrix As New Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry)
    <ProtoBuf.ProtoMember(76)> Public Property BreakOnScreenSave As Boolean
    <ProtoBuf.ProtoMember(77)> Public Property BreakOnSessionLock As Boolean
    <ProtoBuf.ProtoMember(78)> Public Property WarnOnRichPresenceState As Boolean
    <ProtoBuf.ProtoMember(79)> Public Property AllowQuickAgentTransfer As Boolean
    <ProtoBuf.ProtoMember(80)> Public Property AllowQuickACDTransfer As Boolean
    ''' <summary>
    ''' HotKeys and ChannelAvailability are public fields rather than properties but are still
    ''' serialized by their tags. Initialize changes them in place instead of replacing them, and
    ''' equality relies on their own &lt;&gt; operators.
    ''' </summary>
    <ProtoBuf.ProtoMember(85)> Public HotKeys As New HotKeyConfiguration
    <ProtoBuf.ProtoMember(86)> Public ChannelAvailability As New ChannelAvailabilityConfiguration
    <ProtoBuf.ProtoMember(90)> Public Property IsEMailSupervised As Boolean
    <ProtoBuf.ProtoMember(92)> Public Property PermitResetLayout As Boolean
    <ProtoBuf.ProtoMember(93)> Public Property IsSupervisor As Boolean
    ''' <summary>
    ''' These enum-keyed maps start empty from their initializers. Initialize replaces them with
    ''' maps holding one entry per enum value, so lookups by any enum value succeed afterwards.
    ''' </summary>
    <ProtoBuf.ProtoMember(94)> Public Property SkillQualificationChangePermissions As New Dictionary(Of SkillQualificationType, Permission)
    <ProtoBuf.ProtoMember(95)> Public Property QualifiedConversationsVisibility As New Dictionary(Of SkillQualificationType, Boolean)
    <ProtoBuf.ProtoMember(96)> Public Property PrivateConversationsVisibility As New Dictionary(Of SkillQualificationType, Boolean)
    <ProtoBuf.ProtoMember(97)> Public Property ConversationStatisticsVisibility As New Dictionary(Of SeriesType, Boolean)
    ''' <summary>
    ''' ToString prints this value under the label AllowChangeLanguages.
    ''' </summary>
    <ProtoBuf.ProtoMember(98)> Public Property LanguageChangePermission As Permission
    <ProtoBuf.ProtoMember(99)> Public Property PermitGraphicalInterface As Boolean
    <ProtoBuf.ProtoMember(100)> Public Property PermitSearchModule As Boolean
    <ProtoBuf.ProtoMember(101)> Public Property PermitAgentScripting As Boolean
    <ProtoBuf.ProtoMember(102)> Public Property PermitReportExecution As Boolean
    <ProtoBuf.ProtoMember(103)> Public Property PermitReportDesigner As Boolean
    <ProtoBuf.ProtoMember(104)> Public Property UseIntegratedSofphone As Boolean
    <ProtoBuf.ProtoMember(105)> Public Property AllowChangeOutgoingNumberSuppressState As Boolean
    <ProtoBuf.ProtoMember(106)> Public Property MandatoryOutgoingNumberSuppressState As Boolean
    <ProtoBuf.ProtoMember(107)> Public Property MandatoryAudioSignalingConversations As Boolean
    <ProtoBuf.ProtoMember(108)> Public Property AllowChangeAudioSignalingConversations As Boolean
    <ProtoBuf.ProtoMember(109)> Public Property AudioSignalingConversations As Boolean
    <ProtoBuf.ProtoMember(110)> Public Property AllowChangeHighlightAndDialImmediately As Boolean
    <ProtoBuf.ProtoMember(111)> Public Property MandatoryHighlightAndDialImmediately As Boolean
    <ProtoBuf.ProtoMember(112)> Public Property PermitManualConversations As Boolean
    <ProtoBuf.ProtoMember(113)> Public Property PermitClassification As Boolean
    <ProtoBuf.ProtoMember(114)> Public Property PermitTableGrouping As Boolean
    <ProtoBuf.ProtoMember(115)> Public Property PermitTableSorting As Boolean
    <ProtoBuf.ProtoMember(116)> Public Property PermitTableAddRemoveColumns As Boolean
    <ProtoBuf.ProtoMember(117)> Public Property PermitTableMoveColumns As Boolean
    <ProtoBuf.ProtoMember(118)> Public Property PermitTableFilters As Boolean
    <ProtoBuf.ProtoMember(119)> Public Property PermitStatisticsChartConfiguration As Boolean
    <ProtoBuf.ProtoMember(120)> Public Property PermitSizeAndMoveLayoutElements As Boolean
    <ProtoBuf.ProtoMember(121)> Public Property ShowClassifierTopMost As Boolean
    <ProtoBuf.ProtoMember(122)> Public Property PermitUnqualifiedTransferToAgent As Boolean
    <ProtoBuf.ProtoMember(123)> Public Property PermitUnqualifiedTransferToQueue As Boolean
    <ProtoBuf.ProtoMember(124)> Public Property PermitChangeSignallingPOPUp As Boolean
    <ProtoBuf.ProtoMember(125)> Public Property ShowSignallingPOPUP As Boolean

    ''' <summary>
    ''' Keyed by integer rather than by an enum, so Initialize neither resets nor fills it. Equality
    ''' compares it key by key through hasSameSkillVisibility.
    ''' </summary>
    <ProtoBuf.ProtoMember(126)> Public Property SkillVisibility As New Dictionary(Of Integer, Boolean)

    <ProtoBuf.ProtoMember(127)> Public Property PermitLayoutModule As Boolean
    <ProtoBuf.ProtoMember(128)> Public Property PermitAttachedDataChange As Boolean
    <ProtoBuf.ProtoMember(129)> Public Property FindConversationsOfAllAgents As Boolean

    ''' <summary>
    ''' Puts the profile into its default state by overwriting every setting it assigns. It builds
    ''' fresh maps rather than adding to the existing ones, so calling it twice raises no
    ''' duplicate-key error. Members it does not assign, such as the Mandatory switches,
    ''' IsSupervisor, IsEMailSupervised, SkillVisibility and the last few Permit and Find flags,
    ''' keep their current values, which on a new instance is False or an empty map.
    ''' </summary>
    Public Sub Initialize()
        With ChannelAvailability
            ' Caps the total at 1 and sets 1 for each of e-mail, fax and web chat. Any other
            ' channel types keep whatever ChannelAvailability already holds for them.
            .MaxTotalChannels = 1
            .Item(ChannelType.EMail) = 1
            .Item(ChannelType.Fax) = 1
            .Item(ChannelType.WebChat) = 1
        End With
        QualifiedConversationsVisibility = New Dictionary(Of SkillQualificationType, Boolean)
        SkillQualificationChangePermissions = New Dictionary(Of SkillQualificationType, Permission)
        PrivateConversationsVisibility = New Dictionary(Of SkillQualificationType, Boolean)
        ' GetValues yields every declared value, including a zero member, so each map receives an
        ' entry per value: visibility True and change permission Full.
        For Each T As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
            QualifiedConversationsVisibility.Add(T, True)
            PrivateConversationsVisibility.Add(T, True)
            SkillQualificationChangePermissions.Add(T, Permission.Full)
        Next
        ConversationStatisticsVisibility = New Dictionary(Of SeriesType, Boolean)
        ' Every SeriesType value starts visible. ToString lists all of these, with no value
        ' skipped.
        For Each T As SeriesType In [Enum].GetValues(GetType(SeriesType))
            ConversationStatisticsVisibility.Add(T, True)
        Next
        ' Most permissions below default to True. Forwarding, PBX rich presence, force feed and
        ' the two ignore-constraint switches default to False, and PermitResetLayout and
        ' ShowClassifierTopMost are set False explicitly.
        AllowQuickACDTransfer = True
        AllowQuickAgentTransfer = True
        PermitResetLayout = False
        AllowChangeHighlightAndDialImmediately = True
        AllowChangeOutgoingNumberSuppressState = True
        AllowChangeAudioSignalingConversations = True
        AudioSignalingConversations = True
        PermitClassification = True
        PermitManualConversations = True
        PermitGraphicalInterface = True
        PermitSearchModule = True
        PermitAgentScripting = True
        PermitReportExecution = True
        PermitReportDesigner = True
        UseIntegratedSofphone = True
        PermitTableAddRemoveColumns = True
        PermitTableFilters = True
        PermitTableGrouping = True
        PermitTableMoveColumns = True
        PermitTableSorting = True
        PermitStatisticsChartConfiguration = True
        PermitSizeAndMoveLayoutElements = True
        ShowClassifierTopMost = False
        WarnOnRichPresenceState = False
        BreakOnScreenSave = True
        BreakOnSessionLock = True
        StartPage = ""
        AllowCallRecording = True
        AllowCultureChange = True
        AllowHotKeyChange = True
        AllowInternalChat = True
        AllowWebBrowsing = True
        AllowQuickPick = True
        ForceFeed = False
        AllowChangeForceFeed = True
        Culture = "en"
        ' Only the modifier and the active flag are set; any other hotkey settings already on the
        ' object are left as they are.
        HotKeys.ModifierKey = MODKEY.MOD_ALT
        HotKeys.HotkeysActive = True
        IgnoreActivityConstraints = False
        IgnoreWrapupConstraints = False
        AgentTimeUsageStatisticsVisibility = True
        LanguageChangePermission = Permission.Full
        ShowPresenceInformation = True
        TrayNotifyOn = True
        AllowChangeTrayNotify = True
        AllowChangeColorscheme = True
        ShowConversationAttachedData = True
        Theme = "Whiteprint"
        ' An empty list rather than Nothing, so a defaulted profile compares unequal to one whose
        ' URLFilters is Nothing (see CheckFilters).
        URLFilters = New List(Of String)
        UsePBXRichPresenceOnActivity = False
        UsePBXRichPresenceOnWrapup = False
        UseAway = True
        UseDoNotDisturb = True
        UseForwardDefault = False
        UseForwardOnBusy = False
        UseForwardOnNoAnswer = False
        QualifiedContactMatrix = New Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry)
    End Sub

    ''' <summary>
    ''' Builds a multi-line human-readable dump: one "Name : value" line per scalar setting, then
    ''' bracketed lines for the keyed maps. It covers only part of the properties; for example the
    ''' Permit and Mandatory flags do not appear, and some labels differ from the property names,
    ''' such as AgentTimeUsageStatisticsVisibility printed as ShowAgentTimeUsageStatistics.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim tmp As String = String.Empty
        tmp &= String.Format("ShowAgentTimeUsageStatistics : {0}{1}", AgentTimeUsageStatisticsVisibility, vbNewLine)
        tmp &= String.Format("AllowChangeLanguages : {0}{1}", LanguageChangePermission.ToString, vbNewLine)
        tmp &= String.Format("ShowPresenceInformation : {0}{1}", ShowPresenceInformation, vbNewLine)
        tmp &= String.Format("AllowWebBrowsing : {0}{1}", AllowWebBrowsing, vbNewLine)
        tmp &= String.Format("IgnoreActivityConstraints : {0}{1}", IgnoreActivityConstraints, vbNewLine)
        tmp &= String.Format("IgnoreWrapupConstraints : {0}{1}", IgnoreWrapupConstraints, vbNewLine)
        tmp &= String.Format("AllowChangeForceFeed : {0}{1}", AllowChangeForceFeed, vbNewLine)
        tmp &= String.Format("AllowQuickPick : {0}{1}", AllowQuickPick, vbNewLine)
        tmp &= String.Format("AllowChangeTrayNotify : {0}{1}", AllowChangeTrayNotify, vbNewLine)
        tmp &= String.Format("AllowChangeColorscheme : {0}{1}", AllowChangeColorscheme, vbNewLine)
        tmp &= String.Format("TrayNotifyOn : {0}{1}", TrayNotifyOn, vbNewLine)
        tmp &= String.Format("AllowInternalChat : {0}{1}", AllowInternalChat, vbNewLine)
        tmp &= String.Format("ForceFeed : {0}{1}", ForceFeed, vbNewLine)
        tmp &= String.Format("AllowHotKeyChange : {0}{1}", AllowHotKeyChange, vbNewLine)
        tmp &= String.Format("ShowConversationAttachedData : {0}{1}", ShowConversationAttachedData, vbNewLine)
        tmp &= String.Format("Theme : {0}{1}", Theme, vbNewLine)
        ' Filters are joined with ", ", and Nothing prints as an empty value.
        tmp &= String.Format("URLFilters : {0}{1}", If(URLFilters IsNot Nothing, String.Join(", ", URLFilters), String.Empty), vbNewLine)
        tmp &= String.Format("Culture : {0}{1}", Culture, vbNewLine)
        tmp &= String.Format("AllowCultureChange : {0}{1}", AllowCultureChange, vbNewLine)
        tmp &= String.Format("StartPage : {0}{1}", StartPage, vbNewLine)
        tmp &= String.Format("UsePBXRichPresenceOnWrapup : {0}{1}", UsePBXRichPresenceOnWrapup, vbNewLine)
        tmp &= String.Format("UsePBXRichPresenceOnActivity : {0}{1}", UsePBXRichPresenceOnActivity, vbNewLine)
        tmp &= String.Format("AllowCallRecording : {0}{1}", AllowCallRecording, vbNewLine)
        tmp &= String.Format("UseForwardOnBusy : {0}{1}", UseForwardOnBusy, vbNewLine)
        tmp &= String.Format("UseForwardOnNoAnswer : {0}{1}", UseForwardOnNoAnswer, vbNewLine)
        tmp &= String.Format("UseForwardDefault : {0}{1}", UseForwardDefault, vbNewLine)
        tmp &= String.Format("UseDoNotDisturb : {0}{1}", UseDoNotDisturb, vbNewLine)
        tmp &= String.Format("UseAway : {0}{1}", UseAway, vbNewLine)
        ' Prints the dictionary object's own ToString rather than its contents; the entries are
        ' listed, three lines per key, in the loop at the end of the method.
        tmp &= String.Format("QualifiedContactMatrix : {0}{1}", If(QualifiedContactMatrix IsNot Nothing, QualifiedContactMatrix.ToString, String.Empty), vbNewLine)
        tmp &= String.Format("BreakOnScreenSave : {0}{1}", BreakOnScreenSave, vbNewLine)
        tmp &= String.Format("BreakOnSessionLock : {0}{1}", BreakOnSessionLock, vbNewLine)
        tmp &= String.Format("WarnOnRichPresenceState : {0}{1}", WarnOnRichPresenceState, vbNewLine)
        tmp &= String.Format("AllowQuickAgentTransfer : {0}{1}", AllowQuickAgentTransfer, vbNewLine)
        tmp &= String.Format("AllowQuickACDTransfer : {0}{1}", AllowQuickACDTransfer, vbNewLine)
        ' HotKeys and ChannelAvailability supply their own text, and Nothing prints as an empty
        ' value.
        tmp &= String.Format("HotKeys : {0}{1}", If(HotKeys IsNot Nothing, HotKeys.ToString, String.Empty), vbNewLine)
        tmp &= String.Format("ChannelAvailability : {0}{1}", If(ChannelAvailability IsNot Nothing, ChannelAvailability.ToString, String.Empty), vbNewLine)
        For Each sqt As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
            ' The SkillQualificationType member with numeric value 0 is skipped here, so it never
            ' appears in the dump even though Initialize gives it entries.
            If CInt(sqt) = 0 Then Continue For
            ' A missing key falls back to 0 before the CType, so it prints as the Permission whose
            ' numeric value is 0; the two visibility lines fall back to False. For example, empty
            ' maps show every type as that permission and False.
            tmp &= String.Format("SkillQualificationChangePermission     [{0}] = {1}{2}", sqt.ToString, CType(If(SkillQualificationChangePermissions.ContainsKey(sqt), SkillQualificationChangePermissions(sqt), 0), Permission), vbNewLine)
            tmp &= String.Format("SkillQualificationPrivateVisibility    [{0}] = {1}{2}", sqt.ToString, If(PrivateConversationsVisibility.ContainsKey(sqt), PrivateConversationsVisibility(sqt), False), vbNewLine)
            tmp &= String.Format("SkillQualificationQualifiedVisibility  [{0}] = {1}{2}", sqt.ToString, If(QualifiedConversationsVisibility.ContainsKey(sqt), QualifiedConversationsVisibility(sqt), False), vbNewLine)
        Next
        For Each sqt As SeriesType In [Enum].GetValues(GetType(SeriesType))
            tmp &= String.Format("StatisticsVisibility                   [{0}] = {1}{2}", sqt.ToString, If(ConversationStatisticsVisibility.ContainsKey(sqt), ConversationStatisticsVisibility(sqt), False), vbNewLine)
        Next
        ' Three lines per matrix key. For example, key 5 yields EMail, Fax and Call Creation lines
        ' tagged [5], each showing that entry's value.
        For Each kvp As KeyValuePair(Of Integer, Struct_QualifiedContactMatrixEntry) In QualifiedContactMatrix
            tmp &= String.Format("EMail Creation                   [{0}] = {1}{2}", kvp.Key, kvp.Value.EMail, vbNewLine)
            tmp &= String.Format("Fax   Creation                   [{0}] = {1}{2}", kvp.Key, kvp.Value.Fax, vbNewLine)
            tmp &= String.Format("Call  Creation                   [{0}] = {1}{2}", kvp.Key, kvp.Value.Phonecall, vbNewLine)
        Next

        Return tmp
    End Function

    ''' <summary>
    ''' Visual Basic requires = and &lt;&gt; to be declared as a pair. This one negates =, so the
    ''' two can never disagree.
    ''' </summary>
    Public Shared Operator <>(ProfileA As Struct_AgentProfile, ProfileB As Struct_AgentProfile) As Boolean
        Return Not (ProfileA = ProfileB)
    End Operator

    ''' <summary>
    ''' Value equality over the profile's settings rather than reference identity, so two distinct
    ''' objects with identical settings compare equal. Checks run in a fixed order and stop at the
    ''' first mismatch. A property takes part in equality only if a check for it is written here.
    ''' </summary>
    Public Shared Operator =(ProfileA As Struct_AgentProfile, ProfileB As Struct_AgentProfile) As Boolean
        ' Two Nothing profiles are equal, and exactly one Nothing means unequal. Past these two
        ' lines both profiles are non-null. The non-short-circuit And/Or only evaluate null tests.
        If ProfileA Is Nothing And ProfileB Is Nothing Then Return True
        If (ProfileA Is Nothing And Not ProfileB Is Nothing) _
            Or (ProfileB Is Nothing And Not ProfileA Is Nothing) Then Return False

        If Not ProfileA.MandatoryAudioSignalingConversations = ProfileB.MandatoryAudioSignalingConversations Then Return False
        If Not ProfileA.AllowChangeAudioSignalingConversations = ProfileB.AllowChangeAudioSignalingConversations Then Return False
        If Not ProfileA.AudioSignalingConversations = ProfileB.AudioSignalingConversations Then Return False

        If Not ProfileA.AllowChangeHighlightAndDialImmediately = ProfileB.AllowChangeHighlightAndDialImmediately Then Return False
        If Not ProfileA.MandatoryHighlightAndDialImmediately = ProfileB.MandatoryHighlightAndDialImmediately Then Return False

        ' The Visual Basic String <> treats Nothing and "" as equal, so an unset StartPage matches
        ' an empty one; the same holds for Theme and Culture below.
        If ProfileA.StartPage <> ProfileB.StartPage Then Return False

        If Not ProfileA.AllowQuickACDTransfer = ProfileB.AllowQuickACDTransfer Then Return False
        If Not ProfileA.AllowQuickAgentTransfer = ProfileB.AllowQuickAgentTransfer Then Return False

        If Not ProfileA.AllowChangeForceFeed = ProfileB.AllowChangeForceFeed Then Return False

        If Not ProfileA.AllowQuickPick = ProfileB.AllowQuickPick Then Return False
        If Not ProfileA.AllowWebBrowsing = ProfileB.AllowWebBrowsing Then Return False
        If Not ProfileA.IgnoreActivityConstraints = ProfileB.IgnoreActivityConstraints Then Return False
        If Not ProfileA.IgnoreWrapupConstraints = ProfileB.IgnoreWrapupConstraints Then Return False
        If Not ProfileA.ShowPresenceInformation = ProfileB.ShowPresenceInformation Then Return False
        If Not ProfileA.AgentTimeUsageStatisticsVisibility = ProfileB.AgentTimeUsageStatisticsVisibility Then Return False

        If Not ProfileA.AllowHotKeyChange = ProfileB.AllowHotKeyChange Then Return False
        ' Delegates to HotKeyConfiguration's own <> operator, so what counts as a hotkey
        ' difference is decided there.
        If ProfileA.HotKeys <> ProfileB.HotKeys Then Return False

        If Not ProfileA.AllowCultureChange = ProfileB.AllowCultureChange Then Return False

        If Not ProfileA.AllowChangeTrayNotify = ProfileB.AllowChangeTrayNotify Then Return False
        If Not ProfileA.AllowChangeColorscheme = ProfileB.AllowChangeColorscheme Then Return False
        If Not ProfileA.TrayNotifyOn = ProfileB.TrayNotifyOn Then Return False
        If Not ProfileA.AllowInternalChat = ProfileB.AllowInternalChat Then Return False
        If Not ProfileA.ForceFeed = ProfileB.ForceFeed Then Return False
        If Not ProfileA.ShowConversationAttachedData = ProfileB.ShowConversationAttachedData Then Return False

        If ProfileA.Theme <> ProfileB.Theme Then Return False
        If Not CheckFilters(ProfileA.URLFilters, ProfileB.URLFilters) Then Return False

        If Not ProfileA.UsePBXRichPresenceOnActivity = ProfileB.UsePBXRichPresenceOnActivity Then Return False
        If Not ProfileA.UsePBXRichPresenceOnWrapup = ProfileB.UsePBXRichPresenceOnWrapup Then Return False

        If ProfileA.Culture <> ProfileB.Culture Then Return False
        If Not ProfileA.AllowCallRecording = ProfileB.AllowCallRecording Then Return False

        If Not ProfileA.UseAway = ProfileB.UseAway Then Return False
        If Not ProfileA.UseDoNotDisturb = ProfileB.UseDoNotDisturb Then Return False
        If Not ProfileA.UseForwardDefault = ProfileB.UseForwardDefault Then Return False
        If Not ProfileA.UseForwardOnNoAnswer = ProfileB.UseForwardOnNoAnswer Then Return False
        If Not ProfileA.UseForwardOnBusy = ProfileB.UseForwardOnBusy Then Return False
        ' When both maps exist, the counts must match and every key of A must be in B with equal
        ' EMail, Fax and Phonecall values; with equal counts, B then has no extra keys. Example:
        ' A={1,2} and B={1,3} both have count 2, but key 2 is missing from B, so the result is
        ' False.
        If ProfileA.QualifiedContactMatrix IsNot Nothing AndAlso ProfileB.QualifiedContactMatrix IsNot Nothing Then
            If Not ProfileA.QualifiedContactMatrix.Count = ProfileB.QualifiedContactMatrix.Count Then Return False
            For Each kvp As KeyValuePair(Of Integer, Struct_QualifiedContactMatrixEntry) In ProfileA.QualifiedContactMatrix
                If ProfileB.QualifiedContactMatrix.ContainsKey(kvp.Key) Then
                    If Not ProfileB.QualifiedContactMatrix(kvp.Key).EMail = kvp.Value.EMail Then Return False
                    If Not ProfileB.QualifiedContactMatrix(kvp.Key).Fax = kvp.Value.Fax Then Return False
                    If Not ProfileB.QualifiedContactMatrix(kvp.Key).Phonecall = kvp.Value.Phonecall Then Return False
                Else
                    Return False
                End If
            Next
        Else
            ' Reached when at least one map is Nothing: a single Nothing map is a difference,
            ' while two Nothing maps count as equal.
            If ProfileA.QualifiedContactMatrix IsNot Nothing OrElse ProfileB.QualifiedContactMatrix IsNot Nothing Then Return False
        End If
        If Not ProfileA.BreakOnScreenSave = ProfileB.BreakOnScreenSave Then Return False
        If Not ProfileA.BreakOnSessionLock = ProfileB.BreakOnSessionLock Then Return False
        If Not ProfileA.WarnOnRichPresenceState = ProfileB.WarnOnRichPresenceState Then Return False

        ' Uses ChannelAvailabilityConfiguration's own operator, so the channel limits are compared
        ' there.
        If ProfileA.ChannelAvailability <> ProfileB.ChannelAvailability Then Return False

        ' Each enum-keyed map is walked from both sides instead of comparing counts: A's keys must
        ' exist in B with the same value, then B's keys in A. Example: A={x:Full} and B={x:Full,
        ' y:Full} pass the first loop but fail the second on y.
        For Each kvp As KeyValuePair(Of VellaTo.GeneralEnums.SkillQualificationType, Permission) In ProfileA.SkillQualificationChangePermissions
            If Not ProfileB.SkillQualificationChangePermissions.ContainsKey(kvp.Key) Then Return False
            If ProfileB.SkillQualificationChangePermissions(kvp.Key) <> kvp.Value Then Return False
        Next
        For Each kvp As KeyValuePair(Of VellaTo.GeneralEnums.SkillQualificationType, Permission) In ProfileB.SkillQualificationChangePermissions
            If Not ProfileA.SkillQualificationChangePermissions.ContainsKey(kvp.Key) Then Return False
            If ProfileA.SkillQualificationChangePermissions(kvp.Key) <> kvp.Value Then Return False
        Next

        For Each kvp As KeyValuePair(Of VellaTo.GeneralEnums.SkillQualificationType, Boolean) In ProfileA.PrivateConversationsVisibility
            If Not ProfileB.PrivateConversationsVisibility.ContainsKey(kvp.Key) Then Return False
            If ProfileB.PrivateConversationsVisibility(kvp.Key) <> kvp.Value Then Return False
        Next
        For Each kvp As KeyValuePair(Of VellaTo.GeneralEnums.SkillQualificationType, Boolean) In ProfileB.PrivateConversationsVisibility
            If Not ProfileA.PrivateConversationsVisibility.ContainsKey(kvp.Key) Then Return False
            If ProfileA.PrivateConversationsVisibility(kvp.Key) <> kvp.Value Then Return False
        Next

        For Each kvp As KeyValuePair(Of VellaTo.GeneralEnums.SkillQualificationType, Boolean) In ProfileA.QualifiedConversationsVisibility
            If Not ProfileB.QualifiedConversationsVisibility.ContainsKey(kvp.Key) Then Return False
            If ProfileB.QualifiedConversationsVisibility(kvp.Key) <> kvp.Value Then Return False
        Next
        For Each kvp As KeyValuePair(Of VellaTo.GeneralEnums.SkillQualificationType, Boolean) In ProfileB.QualifiedConversationsVisibility
            If Not ProfileA.QualifiedConversationsVisibility.ContainsKey(kvp.Key) Then Return False
            If ProfileA.QualifiedConversationsVisibility(kvp.Key) <> kvp.Value Then Return False
        Next

        ' The same two-way key and value check, applied to the SeriesType statistics map.
        For Each kvp As KeyValuePair(Of SeriesType, Boolean) In ProfileA.ConversationStatisticsVisibility
            If Not ProfileB.ConversationStatisticsVisibility.ContainsKey(kvp.Key) Then Return False
            If ProfileB.ConversationStatisticsVisibility(kvp.Key) <> kvp.Value Then Return False
        Next
        For Each kvp As KeyValuePair(Of SeriesType, Boolean) In ProfileB.ConversationStatisticsVisibility
            If Not ProfileA.ConversationStatisticsVisibility.ContainsKey(kvp.Key) Then Return False
            If ProfileA.ConversationStatisticsVisibility(kvp.Key) <> kvp.Value Then Return False
        Next

        If Not ProfileA.LanguageChangePermission = ProfileB.LanguageChangePermission Then Return False
        If Not ProfileA.PermitGraphicalInterface = ProfileB.PermitGraphicalInterface Then Return False
        If Not ProfileA.PermitSearchModule = ProfileB.PermitSearchModule Then Return False
        If Not ProfileA.PermitAgentScripting = ProfileB.PermitAgentScripting Then Return False
        If Not ProfileA.PermitReportExecution = ProfileB.PermitReportExecution Then Return False
        If Not ProfileA.PermitReportDesigner = ProfileB.PermitReportDesigner Then Return False
        If Not ProfileA.UseIntegratedSofphone = ProfileB.UseIntegratedSofphone Then Return False
        If Not ProfileA.PermitClassification = ProfileB.PermitClassification Then Return False
        If Not ProfileA.PermitManualConversations = ProfileB.PermitManualConversations Then Return False
        If Not ProfileA.MandatoryOutgoingNumberSuppressState = ProfileB.MandatoryOutgoingNumberSuppressState Then Return False
        If Not ProfileA.AllowChangeOutgoingNumberSuppressState = ProfileB.AllowChangeOutgoingNumberSuppressState Then Return False
        If Not ProfileA.PermitTableAddRemoveColumns = ProfileB.PermitTableAddRemoveColumns Then Return False
        If Not ProfileA.PermitTableFilters = ProfileB.PermitTableFilters Then Return False
        If Not ProfileA.PermitTableGrouping = ProfileB.PermitTableGrouping Then Return False
        If Not ProfileA.PermitTableMoveColumns = ProfileB.PermitTableMoveColumns Then Return False
        If Not ProfileA.PermitTableSorting = ProfileB.PermitTableSorting Then Return False
        If Not ProfileA.PermitStatisticsChartConfiguration = ProfileB.PermitStatisticsChartConfiguration Then Return False
        If Not ProfileA.PermitSizeAndMoveLayoutElements = ProfileB.PermitSizeAndMoveLayoutElements Then Return False
        If Not ProfileA.ShowClassifierTopMost = ProfileB.ShowClassifierTopMost Then Return False
        If Not ProfileA.PermitUnqualifiedTransferToAgent = ProfileB.PermitUnqualifiedTransferToAgent Then Return False
        If Not ProfileA.PermitUnqualifiedTransferToQueue = ProfileB.PermitUnqualifiedTransferToQueue Then Return False
        If Not ProfileA.PermitChangeSignallingPOPUp = ProfileB.PermitChangeSignallingPOPUp Then Return False
        If Not ProfileA.ShowSignallingPOPUP = ProfileB.ShowSignallingPOPUP Then Return False
        ' The helper reads Count directly on both maps, so both are expected to exist here.
        If Not hasSameSkillVisibility(ProfileA.SkillVisibility, ProfileB.SkillVisibility) Then Return False

        If Not ProfileA.PermitLayoutModule = ProfileB.PermitLayoutModule Then Return False
        If Not ProfileA.PermitAttachedDataChange = ProfileB.PermitAttachedDataChange Then Return False
        If Not ProfileA.FindConversationsOfAllAgents = ProfileB.FindConversationsOfAllAgents Then Return False

        Return True
    End Operator

    ''' <summary>
    ''' Returns True when both maps hold the same integer keys with the same Boolean values,
    ''' regardless of insertion order. Count is checked first as a quick exit, and the second loop
    ''' mirrors the first from B's side. Example: A={3:True, 7:False} and B={3:True, 7:True} fail at
    ''' key 7.
    ''' </summary>
    Private Shared Function hasSameSkillVisibility(VisibilityA As Dictionary(Of Integer, Boolean), VisibilityB As Dictionary(Of Integer, Boolean)) As Boolean
        If Not VisibilityA.Count = VisibilityB.Count Then Return False
        For Each kvp In VisibilityA
            If VisibilityB.ContainsKey(kvp.Key) Then
                If Not kvp.Value = VisibilityB(kvp.Key) Then
                    Return False
                End If
            Else
                Return False
            End If
        Next
        For Each kvp In VisibilityB
            If VisibilityA.ContainsKey(kvp.Key) Then
                If Not kvp.Value = VisibilityA(kvp.Key) Then
                    Return False
                End If
            Else
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Treats the lists as unordered collections: they are equal when both are Nothing, or when
    ''' their counts match and every item of A is found in B. Example: {"a","b"} and {"b","a"} are
    ''' equal, but {"a"} and {"A"} are not, because List.Contains uses the default case-sensitive
    ''' string equality. One Nothing and one list, even an empty list, are unequal.
    ''' </summary>
    Private Shared Function CheckFilters(FilterA As List(Of String), FilterB As List(Of String)) As Boolean
        If FilterA Is Nothing And FilterB Is Nothing Then Return True
        If FilterA Is Nothing Or FilterB Is Nothing Then Return False
        If FilterA IsNot Nothing And FilterB IsNot Nothing Then
            If Not FilterA.Count = FilterB.Count Then Return False
            For Each item As String In FilterA
                If Not FilterB.Contains(item) Then Return False
            Next
        Else
            Return False
        End If
        Return True
    End Function

End Class
End Namespace
