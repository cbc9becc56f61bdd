' Computes the largest and smallest ignored-conversation figures for any mix of time stamp, agent,
' conversation type, skill, language and a lower/upper bound. Each MaxIgnored overload fills in
' the arguments it does not take and calls the seven-argument MaxIgnored. That method builds a
' RealtimeAgentConversationStatisticsKey, looks it up in the shared MaxIgnoredResults cache and,
' only on a miss, computes the value from getConversationResultData and stores it. The MinIgnored
' overloads work the same way: they fill in the missing arguments and pass all seven to the
' seven-argument MinIgnored. Omitted filters become Nothing, the conversation type becomes
' ConversationType.Undefined, and omitted bounds become 0 and Integer.MaxValue, so overloads that
' fill the same values make identical calls.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' The agent stays together with type, skill and language here, but the time stamp is passed as
    ''' Nothing. Apart from the full form, no MaxIgnored overload lets a caller supply a time stamp.
    ''' </summary>
    Public Function MaxIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType,
                               ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxIgnored(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This overload and the next two differ only in which of skill and language they pass. The one
    ''' left out is passed as Nothing, and the agent and time stamp are always Nothing.
    ''' </summary>
    Public Function MaxIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                               ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxIgnored(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxIgnored(ByVal conversationType As ConversationType, ByVal language As Struct_Language,
                               ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxIgnored(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Passes both skill and language together with the conversation type; only the agent and time
    ''' stamp are left as Nothing.
    ''' </summary>
    Public Function MaxIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language,
                               ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxIgnored(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Overloads without a conversationType parameter pass ConversationType.Undefined, which
    ''' becomes part of the cache key like any other filter value.
    ''' </summary>
    Public Function MaxIgnored(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This overload and the three below take one filter plus the two bounds and differ only in the
    ''' first parameter's type, so the compiler chooses by the argument's static type. A literal
    ''' Nothing as the first argument would fit all four and makes the call ambiguous.
    ''' </summary>
    Public Function MaxIgnored(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxIgnored(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the skill filter is set; agent, language and time stamp are all Nothing, and the
    ''' conversation type is Undefined.
    ''' </summary>
    Public Function MaxIgnored(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxIgnored(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Liefert das maximale Anzahl Gesprächsergebnisse an einem bestimmten Tag
    ''' </summary>
    Public Function MaxIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType,
                               ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' value receives the cached result on a hit and the computed result on a miss, so one
        ' Return serves both paths.
        Dim value As Integer
        Dim key As RealtimeAgentConversationStatisticsKey

        ' The key includes lower and upper as well as the five filters, so the same filters with a
        ' different range are cached separately. For example, (agent A, 0, 10) and (agent A, 0,
        ' 20) are two different entries in MaxIgnoredResults.
        key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit, the stored value is returned without calling getConversationResultData, so
        ' repeated identical queries cost only one dictionary lookup.
        If Not MaxIgnoredResults.TryGetValue(key, value) Then
            Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))
            ' Count and Max below each enumerate data, so a lazily evaluated sequence is filtered
            ' twice.
            data = getConversationResultData(key)
            ' Enumerable.Max over an empty sequence of Integer throws InvalidOperationException,
            ' so the empty case must be handled before Max is called.
            If data.Count > 0 Then
                ' Each matching entry contributes its histogram's MaxTotalIgnored for the same
                ' lower and upper that are in the key. For three entries yielding 2, 5 and 3,
                ' value becomes 5.
                value = data.Max(Function(x) x.Value.ConversationHistogram.MaxTotalIgnored(lower, upper))
            Else
                ' With no matching data the result is 0. That 0 is cached like any other value, so
                ' later identical calls keep returning 0 while the entry stays in
                ' MaxIgnoredResults.
                value = 0
            End If
            ' The update delegate ignores the existing value and writes this call's result. If two
            ' threads miss on the same key at once, both compute the value and the later write is
            ' the one that stays.
            MaxIgnoredResults.AddOrUpdate(key, value, Function(k, v) value)
        End If
        ' Returns either the cached or the freshly computed value; no exception from the empty
        ' case reaches the caller.
        Return value
    End Function

    ''' <summary>
    ''' With no arguments, every filter is Nothing, the type is Undefined and the range is the
    ''' widest possible, 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinIgnored() As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This group of overloads always passes the caller's time stamp first and the full range 0 to
    ''' Integer.MaxValue last. Only the middle filters vary between them.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the agent is added to the time stamp; conversation type, skill and language keep their
    ''' defaults.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload and the rest of the time-stamp group combine two or three filters. Any filter
    ''' a caller leaves out still reaches the seven-argument MinIgnored as Nothing or Undefined.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        Return MinIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language are passed, but not the conversation type, which is therefore
    ''' Undefined.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, type and skill are passed, and language is Nothing; the overload below swaps skill
    ''' for language.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinIgnored(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Without an agent parameter, the agent slot receives Nothing while the time stamp is still
    ''' passed through.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                               ByVal language As Struct_Language) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language without an agent or type: both of those slots receive their defaults.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the overloads take no time stamp and pass Nothing in its place, keeping the full
    ''' range 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        Return MinIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language are passed, and the conversation type is Undefined because the
    ''' overload has no parameter for it.
    ''' </summary>
    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinIgnored(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinIgnored(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This is the richest overload without a time stamp: only the time stamp is Nothing and the
    ''' range is full.
    ''' </summary>
    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType,
                               ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinIgnored(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The agent and time stamp are Nothing; the conversation type and skill are passed through.
    ''' </summary>
    Public Function MinIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Neither type nor agent is given, so the type is Undefined and the agent Nothing.
    ''' </summary>
    Public Function MinIgnored(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload and the three after it each take a single filter. As with MaxIgnored, a
    ''' literal Nothing argument matches all four and does not compile.
    ''' </summary>
    Public Function MinIgnored(ByVal agent As Struct_Agent) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal conversationType As ConversationType) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal skill As Struct_Skill) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinIgnored(ByVal language As Struct_Language) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads from here on take an upper bound but no lower bound and always pass 0 as
    ''' lower. MinIgnored(10) therefore asks for the range 0 to 10 with every filter at its default.
    ''' An Integer argument binds here, while a ConversationType argument binds to the
    ''' conversationType overload.
    ''' </summary>
    Public Function MinIgnored(ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same as the time-stamp-only overload, except that the range ends at the given upper instead
    ''' of Integer.MaxValue.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and type are passed with the caller's upper bound, and skill and language
    ''' are Nothing.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload passes agent, skill and language with the time stamp; the type is Undefined
    ''' and the lower bound is fixed at 0.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, type and skill are passed with a time stamp, language is Nothing and the lower bound
    ''' is 0.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The agent is the only filter left as Nothing; everything else comes from the caller, with
    ''' lower fixed at 0.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The upper-bounded overloads without a time stamp start here; they pass Nothing for the time
    ''' stamp and 0 for lower.
    ''' </summary>
    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language are kept with the agent, and the conversation type is Undefined.
    ''' </summary>
    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill,
                                 ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, type, skill and language are all passed with an upper bound, so only the time stamp
    ''' and the lower bound come from defaults.
    ''' </summary>
    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                               ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No agent or time stamp; type, skill, language and upper are passed through, with lower set
    ''' to 0.
    ''' </summary>
    Public Function MinIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill,
                               ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinIgnored(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This overload and the next three take one filter and an upper bound. They are told apart
    ''' only by the filter's static type.
    ''' </summary>
    Public Function MinIgnored(ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinIgnored(ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here the caller supplies both bounds, so the range is no longer fixed to start at 0.
    ''' Lower and upper are both Integer, so swapping them compiles silently and passes the swapped
    ''' values on unchanged.
    ''' </summary>
    Public Function MinIgnored(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp with an explicit range; all filters are Nothing and the type is Undefined.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type with an explicit range; agent, skill and language are Nothing.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and type with an explicit range; skill and language are Nothing.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Passes every filter except the conversation type, which is Undefined, together with the
    ''' caller's lower and upper bounds.
    ''' </summary>
    Public Function MinIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

End Class
