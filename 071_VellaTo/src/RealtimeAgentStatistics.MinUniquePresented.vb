' Answers minimum-unique-presented and average-unique-presented queries over realtime agent
' conversation statistics. Queries can be filtered by any mix of time stamp, agent, conversation
' type, skill and language, and are bounded by a lower and upper count. Each public
' MinUniquePresented overload passes Nothing for the filters it does not take,
' ConversationType.Undefined for an omitted type and 0 for an omitted lower bound, then calls the
' seven-argument form. That form builds a key from all seven values and checks
' MinUniquePresentedResults. On a miss it asks getConversationResultData for matching entries,
' takes the smallest histogram minimum among them and stores it. The AverageUniquePresented
' overloads forward the same way, with the range fixed to 0 through Int32.MaxValue.
Imports VellaTo.Interfaces

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Only a language and an upper bound are given, and lower starts at 0. Language L with upper
    ''' 10 is therefore answered over the range 0 to 10 for L alone, with every other filter empty.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Arguments always land in the core's fixed slot order: timeStamp, agent, type, skill,
    ''' language. The overload a caller picks only decides which slots stay empty, never the order
    ''' they are read in.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' An omitted conversation type is passed as ConversationType.Undefined rather than Nothing,
    ''' and every overload in this file does the same. A missing type therefore always gives the
    ''' same key field.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' With agent, skill and language supplied, only the type slot takes its default. Lower is 0
    ''' here, as in every overload that has no lower parameter.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Both conversationType and skill pass through unchanged. A caller who passes
    ''' ConversationType.Undefined here builds the same key as the overload taking agent and skill
    ''' without a type, so the two calls share one cached value.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With no agent argument, the agent slot receives Nothing. The key and the lookup then see the
    ''' agent field at its empty value, together with the given type and skill.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language together, under a time stamp; skill and agent stay empty.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The overloads from here on leave out timeStamp, which reaches the core as Nothing. Such a
    ''' call and one that supplies a time stamp build keys that differ in the time stamp field even
    ''' when every other argument matches.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the fullest overload without a time stamp: all four remaining filters pass through,
    ''' leaving only timeStamp empty and lower at 0.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language only; agent and time stamp stay Nothing and the type is
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Each single-filter overload restricts one dimension and leaves the rest empty. Agent A with
    ''' upper 5, for example, gives the smallest of the matching entries' histogram minima for the
    ''' range 0 to 5.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Passing ConversationType.Undefined here leaves every filter empty. It then builds the same
    ''' key as MinUniquePresented(0, upper), so the two calls read and write one cache entry.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Two Integer arguments bind here as an exact match rather than to a single-filter overload.
    ''' MinUniquePresented(3, 9) therefore asks for the range 3 to 9 with no filters at all.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The overloads from here take an explicit lower bound as well as upper. They mirror the
    ''' upper-only forms but let the range start above 0.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' To query a time stamp and an agent bounded only from above, pass 0 as lower here.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' When lower is 0, this builds the same key as MinUniquePresented(timeStamp, Agent, skill,
    ''' upper), so both calls share one cached result.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, type and skill under a time stamp, with a caller-chosen range; language stays
    ''' Nothing.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Agent, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except agent is supplied, so the agent slot receives Nothing while the range is
    ''' passed as given.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' The ranged forms without a time stamp start here; as in the upper-only group, timeStamp
    ''' reaches the core as Nothing.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the widest ranged overload without a time stamp. For agent A, type T, skill S,
    ''' language L, lower 2 and upper 6, the core sees every filter set except timeStamp.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Lower and upper are forwarded in the order given without reordering, so a call with 10 and 2
    ''' reaches the histogram as lower 10 and upper 2.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function MinUniquePresented(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Language alone with a caller-chosen range; every other slot is empty.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every overload in this file reaches this method. It returns the stored value when the same
    ''' seven inputs were answered before, and otherwise computes and stores a fresh one.
    ''' </summary>
    Public Overloads Function MinUniquePresented(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        ' The key carries all seven inputs, so cached results are separated by range as well as
        ' filters. Lower 0 and lower 1 with the same upper and filters are stored apart.
        Dim key As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim result As Integer

        ' On a hit, TryGetValue fills result and the whole computation is skipped, so
        ' getConversationResultData is called only on a miss.
        If Not Me.MinUniquePresentedResults.TryGetValue(key, result) Then
            ' The same key that indexes the cache also selects the entries, so the stored value
            ' and the data it came from are chosen by identical fields.
            Dim AgentResults = getConversationResultData(key)

            ' This guard is needed because LINQ Min over an empty sequence of Integer throws
            ' InvalidOperationException rather than returning a value.
            If AgentResults.Count > 0 Then
                ' This is the minimum across entries of each entry's own smallest unique presented count.
                ' For example, entries holding 4, 2 and 7 give 2.
                result = AgentResults.Min(Function(q) q.Value.ConversationHistogram.MinUniquePresented(lower, upper))
            Else
                ' When no entries match, the result is 0. A caller cannot tell this apart from a
                ' real minimum of 0.
                result = 0
            End If

            ' AddOrUpdate stores result whether or not another call stored this key in the
            ' meantime. The update lambda's first parameter receives the key and its second the
            ' old value, and both are ignored so that the freshly computed value wins.
            Me.MinUniquePresentedResults.AddOrUpdate(key, result, Function(value As RealtimeAgentConversationStatisticsKey, oldvalue As Integer) result)
        End If

        ' This is either the cached value from the lookup or the value just computed and stored.
        Return result
    End Function

    ''' <summary>
    ''' No AverageUniquePresented form here takes range parameters; each fixes lower at 0 and upper
    ''' at Int32.MaxValue (2147483647). This parameterless form also leaves every filter empty.
    ''' </summary>
    Public Overloads Function AverageUniquePresented() As Double
        Return AverageUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' A time stamp alone, with every other filter empty and the full range.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp and agent; type, skill and language take their empty values.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent) As Double
        Return AverageUniquePresented(timeStamp, Agent, ConversationType.Undefined, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and type; skill and language stay Nothing.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Double
        Return AverageUniquePresented(timeStamp, Agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageUniquePresented(timeStamp, Agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(timeStamp, Agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(timeStamp, Agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, type and skill; only language stays Nothing, and the range is again 0 to
    ''' Int32.MaxValue.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageUniquePresented(timeStamp, Agent, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(timeStamp, Agent, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, skill, language, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(timeStamp, Nothing, conversationType, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp with skill and language; agent stays Nothing and the type is
    ''' ConversationType.Undefined.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads from here omit timeStamp and pass Nothing for it, just as the
    ''' MinUniquePresented forms without a time stamp do.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Double
        Return AverageUniquePresented(Nothing, Agent, conversationType, Nothing, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageUniquePresented(Nothing, Agent, ConversationType.Undefined, skill, Nothing, 0, Int32.MaxValue)
    End Function

    Public Overloads Function AverageUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(Nothing, Agent, ConversationType.Undefined, Nothing, language, 0, Int32.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language with no time stamp or type, over the full range from 0 to
    ''' Int32.MaxValue.
    ''' </summary>
    Public Overloads Function AverageUniquePresented(ByVal Agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageUniquePresented(Nothing, Agent, ConversationType.Undefined, skill, language, 0, Int32.MaxValue)
    End Function
End Class
