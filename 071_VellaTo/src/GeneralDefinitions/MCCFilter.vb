' Holds conversation filter criteria: sets of skill, language and agent IDs with "use all"
' overrides, an age limit and a time-of-day window, and per-kind and per-channel show flags, all
' serialized with protobuf-net through numbered members. It also decides whether conversations,
' skills, agents, languages and timestamps pass. MatchesConversation chains the channel, kind,
' agent, language, time and skill checks with AndAlso, so the first failing check ends evaluation.
' Nearly every check catches exceptions, logs them through the instance Trace and returns False,
' so an error makes an item not match instead of propagating. DeepClone copies through a protobuf
' round trip, which carries only tagged members.
Imports wellevex
Namespace GeneralDefinitions
    <ProtoBuf.ProtoContract()> _
    Public Class MCCFilter

#Region "Private Members"

        ''' <summary>
        ''' Used only to log exceptions caught below; it has no ProtoMember tag, so it is not
        ''' serialized.
        ''' </summary>
        Private ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility,
                                                            wellevex.Tracing.TraceSwitches.DefaultTraceSwitch,
                                                            Versioning.AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly()))

#End Region

#Region "Public Constructor"

        Public Sub New()
        End Sub

#End Region

#Region "Basic Filters"

        ''' <summary>
        ''' The ProtoMember numbers define the wire layout: changing an existing number would make
        ''' previously serialized data load into a different member.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)> _
        Public Property Skills As New HashSet(Of Int32)
        <ProtoBuf.ProtoMember(3)> _
        Public Property Languages As New HashSet(Of Int32)
        <ProtoBuf.ProtoMember(4)> _
        Public Property Agents As New HashSet(Of Int64)

        ''' <summary>
        ''' TimeSpan is the maximum age of a timestamp measured back from the current time, and Zero
        ''' disables that check; FirstDataTime and LastDataTime form a time-of-day window, which is
        ''' disabled when both are Zero.
        ''' </summary>
        <ProtoBuf.ProtoMember(5)> _
        Public Property TimeSpan As TimeSpan
        <ProtoBuf.ProtoMember(6)> _
        Public Property FirstDataTime As TimeSpan
        <ProtoBuf.ProtoMember(7)> _
        Public Property LastDataTime As TimeSpan
        <ProtoBuf.ProtoMember(12)> _
        Public Property MaxLanguageQualification() As Int32
            Get
                Return _maxLanguageQualification
            End Get
            Set(ByVal value As Int32)
                ' Only a value that KnowledgeLevel.IsQualified accepts against Int32.MaxValue is
                ' stored; any other value stores -1, which matches the field's initial value.
                _maxLanguageQualification = If(KnowledgeLevel.IsQualified(value, Int32.MaxValue), value, -1)
            End Set
        End Property
        Private _maxLanguageQualification As Int32 = -1

#End Region

#Region "Use all's"

        ''' <summary>
        ''' When a use-all flag is True, the matching checks accept any ID, including Nothing,
        ''' without looking at the corresponding set.
        ''' </summary>
        <ProtoBuf.ProtoMember(13)> _
        Public Property UseAllSkills As Boolean
        <ProtoBuf.ProtoMember(15)> _
        Public Property UseAllLanguages As Boolean
        <ProtoBuf.ProtoMember(16)> _
        Public Property UseAllAgents As Boolean
        ''' <summary>
        ''' In this class it is read only by TraceStringMaxLevel, where it replaces the per-type
        ''' level listing.
        ''' </summary>
        <ProtoBuf.ProtoMember(17)> _
        Public Property UseMaxEscalationLevel As Boolean

#End Region

#Region "Show flags (correspond to Struct_Conversation.FlagFlags)"

        ''' <summary>
        ''' No code in this class reads the _OBSOLETE flags; the kind checks use
        ''' ShowQualifiedConversations and ShowPrivateConversations, and the channel checks use
        ''' ShowConversations.
        ''' </summary>
        <ProtoBuf.ProtoMember(18)> _
        Public Property ShowPrivateCalls_OBSOLETE As Boolean
        <ProtoBuf.ProtoMember(19)> _
        Public Property ShowPrivateEMails_OBSOLETE As Boolean
        <ProtoBuf.ProtoMember(20)> _
        Public Property ShowPrivateFaxes_OBSOLETE As Boolean
        <ProtoBuf.ProtoMember(21)> _
        Public Property ShowManualConversations As Boolean
        <ProtoBuf.ProtoMember(22)> _
        Public Property ShowQualifiedCalls_OBSOLETE As Boolean
        <ProtoBuf.ProtoMember(23)> _
        Public Property ShowQualifiedEMails_OBSOLETE As Boolean
        <ProtoBuf.ProtoMember(24)> _
        Public Property ShowQualifiedFaxes_OBSOLETE As Boolean
        <ProtoBuf.ProtoMember(25)> _
        Public Property ShowManuallyClosedAlarms As Boolean
        <ProtoBuf.ProtoMember(26)> _
        Public Property ShowUnconfiguredUsers As Boolean
        <ProtoBuf.ProtoMember(27)> _
        Public Property ShowQualifiedWebChats_OBSOLETE As Boolean
        ''' <summary>
        ''' TraceStringMaxLevel reads it indexed by SkillQualificationType.
        ''' </summary>
        <ProtoBuf.ProtoMember(28)> _
        Public Property MaxSkillQualification As New Struct_SkillQualificationLevel
        <ProtoBuf.ProtoMember(29)> _
        Public Property ShowPrivateConversations As Boolean
        <ProtoBuf.ProtoMember(30)> _
        Public Property ShowQualifiedConversations As Boolean

#Region "ShowConversations.initializeShowConversations"

        ''' <summary>
        ''' Enabled channel types are stored as their integer values; the member is private but
        ''' still serialized as tag 31.
        ''' </summary>
        <ProtoBuf.ProtoMember(31)> _
        Private _showConversations As New ThreadsafeHashSet(Of Int32)()

        ''' <summary>
        ''' An indexed property: Get reports whether the channel is in the set, and Set adds it or
        ''' removes it.
        ''' </summary>
        Public Property ShowConversations(channelType As GeneralEnums.ChannelType) As Boolean
            Get
                Try
                    Return _showConversations.Contains(CType(channelType, Int32))
                Catch e As Exception
                    Trace.[Error](e)
                    Return False
                End Try
            End Get
            Set(value As Boolean)
                Try
                    ' Channel values of zero or less are ignored on Set, so they cannot be enabled
                    ' through this property.
                    If Not CType(channelType, Int32) > 0 Then Return
                    If value Then
                        _showConversations.Add(CType(channelType, Int32))
                    Else
                        _showConversations.Remove(CType(channelType, Int32))
                    End If
                Catch e As Exception
                    Trace.[Error](e)
                End Try
            End Set

        End Property

#End Region

#End Region

#Region "Trace string"

        ''' <summary>
        ''' Builds six lines, each starting with header, which covers skills, languages, agents, max
        ''' levels, time settings and show flags; if anything fails, it returns a single error line.
        ''' </summary>
        Public ReadOnly Property TraceString(Optional header As String = "") As String
            Get
                Try
                    Return wellevex.Tracing.Trace.CreateString(header, "Filter ", "ACDs: ", ACDsDescription, " (", UseAllSkills, ")", Environment.NewLine,
                                                              header, "Filter ", "Languages: ", LanguagesDescription, " (", UseAllLanguages, ")", Environment.NewLine,
                                                              header, "Filter ", "Agents: ", AgentsDescription, " (", UseAllAgents, ")", Environment.NewLine,
                                                              header, "Filter ", TraceStringMaxLevel, Environment.NewLine,
                                                              header, "Filter ", "FirstDataTime: ", FirstDataTime, ", LastDataTime: ", LastDataTime, ", TimeSpan: ", TimeSpan, Environment.NewLine,
                                                              header, "Filter ", TraceShowFlags)
                Catch e As Exception
                    Trace.[Error](e)
                    Return wellevex.Tracing.Trace.CreateString(header, "Filter: error")
                End Try
            End Get
        End Property

        Private ReadOnly Property TraceStringMaxLevel As String
            Get
                Try
                    ' When the escalation-level flag is set, both the per-type skill levels and
                    ' the language level are left out of the text.
                    If UseMaxEscalationLevel Then Return "Max level: as defined in ACD / Campaign."
                    Dim Result = "Max skill level: "
                    Dim IsFirst As Boolean = True
                    ' Walks every SkillQualificationType value except zero and joins the values
                    ' with ", ": for values A=1 and B=2 the result reads "Max skill level: A is x,
                    ' B is y; max language level: -1".
                    For Each qualificationType As GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(GeneralEnums.SkillQualificationType))
                        If Not qualificationType = 0 Then
                            If Not IsFirst Then
                                Result += ", "
                            End If
                            Result += String.Format("{0} is {1}", qualificationType, MaxSkillQualification(qualificationType))
                            IsFirst = False
                        End If
                    Next
                    Return wellevex.Tracing.Trace.CreateString(Result, "; max language level: ", MaxLanguageQualification)
                Catch e As Exception
                    Trace.[Error](e)
                    Return "Max Level: error"
                End Try
            End Get
        End Property

        Private ReadOnly Property TraceShowFlags As String
            Get
                Try
                    ' Only the four listed channels are reported; the obsolete flags do not
                    ' appear.
                    Return wellevex.Tracing.Trace.CreateString("Show - Qualified conversations: ", ShowQualifiedConversations,
                                                              ", Private conversations: ", ShowPrivateConversations,
                                                              ", Manual conversations: ", ShowManualConversations,
                                                              ", Phone calls: ", ShowConversations(GeneralEnums.ChannelType.PhoneCall),
                                                              ", Emails: ", ShowConversations(GeneralEnums.ChannelType.EMail),
                                                              ", Faxes: ", ShowConversations(GeneralEnums.ChannelType.Fax),
                                                              ", Web chats: ", ShowConversations(GeneralEnums.ChannelType.WebChat),
                                                              ", Unconfigured users: ", ShowUnconfiguredUsers,
                                                              ", Manually closed alarms: ", ShowManuallyClosedAlarms)
                Catch e As Exception
                    Trace.[Error](e)
                    Return "Show flags: error"
                End Try
            End Get
        End Property

#End Region

#Region "Convenience Properties"

        Public ReadOnly Property ACDsDescription() As String
            Get
                ' Describes the Skills set, the same set that SkillsDescription describes.
                Return HashSetHelpers.CreateSkillsDescription(Skills, UseAllSkills)
            End Get
        End Property

        Public ReadOnly Property SkillsDescription() As String
            Get
                ' Skills is already a HashSet, so this copy holds exactly the same IDs.
                Dim usedSkills = New HashSet(Of Int32)
                For Each skillId In Skills
                    If Not usedSkills.Contains(skillId) Then usedSkills.Add(skillId)
                Next
                Return HashSetHelpers.CreateSkillsDescription(usedSkills, UseAllSkills)
            End Get
        End Property

        Public ReadOnly Property LanguagesDescription() As String
            Get
                Return HashSetHelpers.CreateLanguagesDescription(Languages, UseAllLanguages)
            End Get
        End Property

        Public ReadOnly Property AgentsDescription() As String
            Get
                Return HashSetHelpers.CreateAgentsDescription(Agents, UseAllAgents)
            End Get
        End Property

#End Region

#Region "Match Functions"

        Public Function MatchesConversation(conversation As Struct_Conversation) As Boolean
            Try
                ' Checks are ordered so that Nothing is rejected first and the cheap flag and set
                ' lookups run before the time and skill checks.
                Return (conversation IsNot Nothing) AndAlso MatchesChannelType(conversation.ChannelType) AndAlso MatchesKindOfConversation(conversation) AndAlso MatchesAgent(conversation.Agent) AndAlso MatchesLanguage(conversation.Language) AndAlso MatchesTimeStamp(conversation.StartTime) AndAlso MatchesSkill(conversation)
            Catch e As Exception
                Trace.[Error](e)
                Return False
            End Try
        End Function

        Public Function MatchesKindOfConversation(conversation As Struct_Conversation) As Boolean
            Try
                ' A manually created conversation must pass ShowManualConversations and then also
                ' the qualified or private flag below.
                If conversation.IsManuallyCreated AndAlso Not ShowManualConversations Then Return False
                ' A qualified conversation depends on ShowQualifiedConversations, and any other
                ' conversation depends on ShowPrivateConversations.
                Return If(conversation.IsQualified, ShowQualifiedConversations, ShowPrivateConversations)
            Catch e As Exception
                Trace.[Error](e)
            End Try
            Return False
        End Function

        Public Function MatchesSkill(conversation As Struct_Conversation) As Boolean
            Try
                ' Passes through MatchesSkills(Struct_Skill), which calls
                ' MatchesSkill(Struct_Skill); UseAllSkills is tested at both levels.
                Return MatchesSkills(conversation.Skill)
            Catch e As Exception
                Trace.[Error](e)
                Return False
            End Try
        End Function

        Public Function MatchesSkills(skill As Struct_Skill) As Boolean
            Try
                ' UseAllSkills is tested before the null check, so a Nothing skill passes whenever
                ' all skills are used.
                Return UseAllSkills OrElse (skill IsNot Nothing AndAlso MatchesSkill(skill))
            Catch e As Exception
                Trace.[Error](e)
                Return False
            End Try
        End Function

        Public Function MatchesSkills(skills As IEnumerable(Of Int32)) As Boolean
            Try
                ' One matching ID is enough; an empty sequence gives False unless UseAllSkills is
                ' set.
                Return UseAllSkills OrElse (skills IsNot Nothing AndAlso skills.Any(Function(acd) MatchesSkill(acd)))
            Catch e As Exception
                Trace.[Error](e)
                Return False
            End Try
        End Function

        Public Function MatchesSkill(skill As Struct_Skill) As Boolean
            Try
                Return UseAllSkills OrElse (skill IsNot Nothing AndAlso Skills IsNot Nothing AndAlso Skills.Contains(skill.ID))
            Catch e As Exception
                Trace.[Error](e)
                Return False
            End Try
        End Function

        Public Function MatchesSkill(skillId As Int32) As Boolean
            Try
                ' IDs of zero or less never match unless UseAllSkills is set.
                Return UseAllSkills OrElse (skillId > 0 AndAlso Skills IsNot Nothing AndAlso Skills.Contains(skillId))
            Catch e As Exception
                Trace.[Error](e)
                Return False
            End Try
        End Function

        Public Function MatchesAgent(agent As Struct_Agent) As Boolean
            Try
                Return UseAllAgents OrElse (agent IsNot Nothing AndAlso Agents IsNot Nothing AndAlso Agents.Contains(agent.ID))
            Catch e As Exception
                Trace.[Error](e)
                Return False
            End Try
        End Function

        Public Function MatchesAgent(agentId As Int64) As Boolean
            Try
                ' Unlike the skill and language ID overloads, this overload has no positivity
                ' check on the ID.
                Return UseAllAgents OrElse (Agents IsNot Nothing AndAlso Agents.Contains(agentId))
            Catch e As Exception
                Trace.[Error](e)
                Return False
            End Try
        End Function

        Public Function MatchesLanguage(language As Struct_Language) As Boolean
            Try
                Return UseAllLanguages OrElse (language IsNot Nothing AndAlso Languages IsNot Nothing AndAlso Languages.Contains(language.ID))
            Catch e As Exception
                Trace.[Error](e)
                Return False
            End Try
        End Function

        Public Function MatchesLanguage(languageId As Int32) As Boolean
            Try
                ' IDs of zero or less never match unless UseAllLanguages is set.
                Return UseAllLanguages OrElse (languageId > 0 AndAlso Languages IsNot Nothing AndAlso Languages.Contains(languageId))
            Catch e As Exception
                Trace.[Error](e)
                Return False
            End Try
        End Function

        Public Function MatchesTimeStamp(timeStamp As DateTime) As Boolean
            ' Uses server time as the reference point, so the result depends on when the check is
            ' called.
            Return MatchesTimeStamp(timeStamp, wellevex.ServerTime.Now)
        End Function

        Public Function MatchesTimeStamp(timeStamp As DateTime, currentDateTime As DateTime) As Boolean
            Try
                ' Age check: with TimeSpan set to 1h, current time 10:00 and timestamp 08:30, the
                ' age is 1.5h, so the result is False; a future timestamp has a negative age and
                ' passes.
                If Not TimeSpan = TimeSpan.Zero AndAlso (currentDateTime - timeStamp) > TimeSpan Then Return False
                If FirstDataTime = TimeSpan.Zero AndAlso LastDataTime = TimeSpan.Zero Then Return True
                Dim currentDay = currentDateTime.[Date]

                ' Same-day window, with an exclusive start and an inclusive end: with 08:00 to
                ' 17:00, a timestamp at 08:00 fails and one at 17:00 passes.
                If LastDataTime >= FirstDataTime Then Return timeStamp > currentDay.Add(FirstDataTime) AndAlso Not timeStamp > currentDay.Add(LastDataTime)
                ' The window crosses midnight (First 22:00, Last 06:00) and the current time is
                ' 03:00, so the window runs from yesterday 22:00 to today 06:00.
                If currentDateTime.TimeOfDay <= LastDataTime Then Return timeStamp > currentDay.AddDays(-1).Add(FirstDataTime) AndAlso Not timeStamp > currentDay.Add(LastDataTime)
                ' For the same window with the current time at 23:00, it runs from today 22:00 to
                ' tomorrow 06:00.
                If currentDateTime.TimeOfDay >= FirstDataTime Then Return timeStamp > currentDay.Add(FirstDataTime) AndAlso Not timeStamp > currentDay.AddDays(1).Add(LastDataTime)

            Catch e As Exception
                Trace.[Error](e)
            End Try
            ' Reached when the current time lies between an overnight window's end and start (for
            ' example 12:00 with 22:00 to 06:00), and also after an exception; both cases give
            ' False.
            Return False
        End Function

        Public Function MatchesConversationType(conversationType As ConversationType) As Boolean
            ' Conversation types that getChannelType does not map become Undefined and are then
            ' looked up in the show set like any other channel.
            Return Me.ShowConversations(getChannelType(conversationType))
        End Function

        Public Function MatchesChannelType(channeltype As GeneralEnums.ChannelType) As Boolean
            Return Me.ShowConversations(channeltype)
        End Function

        Private Function getChannelType(conversationType As ConversationType) As GeneralEnums.ChannelType
            ' Inbound and outbound variants of each medium map to one channel, and all dialer and
            ' callback variants count as phone calls.
            Select Case conversationType

                Case ConversationType.InboundFax,
                     ConversationType.OutboundFax

                    Return GeneralEnums.ChannelType.Fax

                Case ConversationType.InboundEMail, ConversationType.OutboundEMail

                    Return GeneralEnums.ChannelType.EMail

                Case ConversationType.InboundCall,
                     ConversationType.PreviewDialer,
                     ConversationType.PredictiveDialer,
                     ConversationType.PredictiveBroadcast,
                     ConversationType.OutboundCall,
                     ConversationType.CallBack,
                     ConversationType.DialIn,
                     ConversationType.WebCallBack

                    Return GeneralEnums.ChannelType.PhoneCall

                Case ConversationType.WebChat

                    Return GeneralEnums.ChannelType.WebChat

                Case Else
                    Return GeneralEnums.ChannelType.Undefined
            End Select
        End Function
#End Region

        Public Function DeepClone() As MCCFilter
            ' The clone holds only ProtoMember-tagged state, including the private channel set.
            Return wellevex.Serializer.ProtoBufSerializer.DeepClone(Me)
        End Function

    End Class

End Namespace
