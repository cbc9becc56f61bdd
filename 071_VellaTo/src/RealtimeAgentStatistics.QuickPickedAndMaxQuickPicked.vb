' Computes quick-picked totals from realtime conversation statistics. Results can be narrowed by
' any mix of time stamp, agent, conversation type, skill and language, and bounded by a lower and
' upper value. Every QuickPicked overload forwards to the seven-parameter QuickPicked, which packs
' all seven values into a RealtimeAgentConversationStatisticsKey and checks the shared
' QuickPickedResults cache. Only on a miss does it fetch entries through getConversationResultData
' and sum their histograms. The MaxQuickPicked overloads use the same forwarding pattern into a
' seven-parameter MaxQuickPicked, filling the bounds with 0 and Integer.MaxValue unless the caller
' supplies upper.
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Overloads that take only upper fix lower at 0, so their range always starts at the first
    ''' bin; callers that need a different start must use the overloads that take both lower and
    ''' upper.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        ' Example: QuickPicked(agent, type, skill, language, 10) forwards (Nothing, agent, type,
        ' skill, language, 0, 10), leaving only the time stamp empty.
        Return QuickPicked(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, time stamp and language are passed as Nothing, so the key carries only the
    ''' conversation type, skill and range.
    ''' </summary>
    Public Function QuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        ' This call hands the key constructor the same arguments as the lower/upper overload with
        ' the same filters and lower set to 0, so both reach the same cache lookup path.
        Return QuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Mirrors the skill form above but fills the language slot instead; skill goes through as
    ''' Nothing.
    ''' </summary>
    Public Function QuickPicked(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only the time stamp and agent are omitted here; both conversation type and language filters
    ''' travel with the skill.
    ''' </summary>
    Public Function QuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' When a caller gives no conversation type, ConversationType.Undefined is forwarded in its
    ''' place rather than Nothing, as in every overload here that lacks that parameter.
    ''' </summary>
    Public Function QuickPicked(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent-only form with upper: every other filter is empty and the range is 0 to upper.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Here a conversation type is the sole filter; skill, language, agent and time stamp are all
    ''' forwarded as Nothing.
    ''' </summary>
    Public Function QuickPicked(conversationType As ConversationType, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function QuickPicked(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Last of the upper-only forms; the overloads after it take an explicit lower bound as well.
    ''' </summary>
    Public Function QuickPicked(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only the range is given, so every filter slot is empty. Because lower and upper are part of
    ''' the key, QuickPicked(0, 5) and QuickPicked(0, 6) construct keys with different upper values
    ''' and are looked up separately.
    ''' </summary>
    Public Function QuickPicked(lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here on, each overload forwards whichever filters it receives in fixed positional
    ''' order: timeStamp, agent, conversation type, skill, language, lower, upper. Omitted slots get
    ''' Nothing or ConversationType.Undefined.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent together; conversation type falls back to Undefined, and skill and
    ''' language stay empty.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Combines time stamp, agent and conversation type; only the skill and language slots are left
    ''' as Nothing.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Of the time-stamped overloads, this one omits only the conversation type, which is forwarded
    ''' as Undefined.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function QuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill are kept; language is the single omitted
    ''' filter.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function QuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the agent is supplied, so the key is narrowed across all agents by time
    ''' stamp, type, skill and language.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function QuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp with skill and language; both agent and conversation type are left at their empty
    ''' values.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads from here to the end of the QuickPicked group drop the time stamp, forwarding
    ''' Nothing in the first slot.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language without a time stamp or conversation type.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The fullest overload without a time stamp; it differs from the core method only by that
    ''' first slot.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function QuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' No agent or time stamp; conversation type, skill and language all narrow the key.
    ''' </summary>
    Public Function QuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function QuickPicked(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter forms with an explicit range follow, one each for agent, conversation type,
    ''' skill and language.
    ''' </summary>
    Public Function QuickPicked(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function QuickPicked(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language-only variant with both bounds; the remaining filters forward as Nothing and the
    ''' conversation type as Undefined.
    ''' </summary>
    Public Function QuickPicked(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return QuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Core of every QuickPicked overload. It memoizes its result per key, so the histogram sum for
    ''' a given set of arguments is computed on a cache miss and read back from QuickPickedResults
    ''' afterwards. Within this method the parameter ConversationType shares its name with the type
    ''' and refers to the caller's value.
    ''' </summary>
    Public Function QuickPicked(timeStamp As TimeStamp,
                                agent As GeneralDefinitions.Struct_Agent,
                                ConversationType As ConversationType,
                                skill As GeneralDefinitions.Struct_Skill,
                                language As GeneralDefinitions.Struct_Language,
                                lower As Integer,
                                upper As Integer) As Integer

        ' All seven arguments, both bounds included, go into the key, so calls that differ in any
        ' one of them construct different keys.
        Dim key As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp,
                                                             agent,
                                                             ConversationType,
                                                             skill,
                                                             language, lower, upper)

        ' Starts at 0 by default; TryGetValue overwrites it on a hit, and the miss branch assigns
        ' it explicitly before it is stored.
        Dim value As Integer
        ' On a hit, the stored total is returned directly and getConversationResultData is not
        ' called again for this key.
        If Not QuickPickedResults.TryGetValue(key, value) Then
            ' The result is the sum of each returned entry's quick-picked count over the bins in
            ' lower..upper, not a count of entries. Example: three entries with QuickPicked
            ' 2, 0 and 5 give 7.
            Dim entries = getConversationResultData(key)
            ' The entries come from the same key the cache uses, so the filters and range that
            ' pick the cache slot also pick the data that is summed.
            If entries.Count > 0 Then
                ' Each entry's ConversationHistogram is asked for its own total across the key's
                ' lower and upper bounds, and those totals are added.
                value = entries.Sum(Function(x) x.Value.ConversationHistogram.TotalQuickPicked(lower, upper))
            Else
                ' Zero is stored in the cache like any other total, so a key whose query returns
                ' no entries is not queried again on the next call.
                value = 0
            End If
            ' The update delegate ignores oldValue and returns this call's value. If another
            ' caller stored the same key between the TryGetValue above and this line, its entry is
            ' replaced rather than kept.
            QuickPickedResults.AddOrUpdate(key, value, Function(k, oldValue) value)
        End If
        ' On both a hit and a miss, the caller receives the same Integer that now sits in the
        ' cache for this key.
        Return value
    End Function

    ''' <summary>
    ''' Parameterless form: every filter is empty and the range is 0 to Integer.MaxValue, the widest
    ''' an Integer bound allows.
    ''' </summary>
    Public Function MaxQuickPicked() As Integer
        ' The full-range overloads, from here until the first one taking upper, all pass 0 and
        ' Integer.MaxValue as the last two arguments.
        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp is the only filter; agent, skill and language forward as Nothing and conversation
    ''' type as Undefined.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Adds the agent to the time stamp; the other filters stay empty.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Here too the parameter is named ConversationType, so the forwarded value is the caller's
    ''' argument, not a member of the type.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type, over the full Integer range.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except conversation type is given, and that slot is forwarded as Undefined.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill; language is the only empty slot.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxQuickPicked(timeStamp, agent, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(timeStamp, agent, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Drops the agent but keeps time stamp, conversation type and skill.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(timeStamp As TimeStamp, ConversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp with skill and language, leaving agent empty and conversation type Undefined.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads from here to the parameterless-by-filter forms below omit the time stamp,
    ''' which is forwarded as Nothing.
    ''' </summary>
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxQuickPicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language without a time stamp or conversation type.
    ''' </summary>
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxQuickPicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The fullest full-range form without a time stamp.
    ''' </summary>
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxQuickPicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No agent or time stamp; conversation type, skill and language narrow the query.
    ''' </summary>
    Public Function MaxQuickPicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms follow, one each for agent, conversation type, skill and language, all
    ''' with the full Integer range.
    ''' </summary>
    Public Function MaxQuickPicked(agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxQuickPicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(conversationType As ConversationType) As Integer
        Return MaxQuickPicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxQuickPicked(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language alone; every other slot takes its empty value.
    ''' </summary>
    Public Function MaxQuickPicked(language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads from here take an explicit upper bound while lower stays 0. Example:
    ''' MaxQuickPicked(10) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 10).
    ''' </summary>
    Public Function MaxQuickPicked(upper As Integer) As Integer
        Return MaxQuickPicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an explicit upper bound; all other filters are empty.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, upper As Integer) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent, range 0 to upper.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return MaxQuickPicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxQuickPicked(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill, range 0 to upper; agent and language are Nothing.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language, with skill and agent left empty.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxQuickPicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Last bounded form, combining time stamp, agent and conversation type with the range 0 to
    ''' upper.
    ''' </summary>
    Public Function MaxQuickPicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxQuickPicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

End Class
