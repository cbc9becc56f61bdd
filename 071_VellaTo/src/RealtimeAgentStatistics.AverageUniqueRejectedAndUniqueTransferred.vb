' Computes conversation statistics, narrowed by an optional time stamp, agent, conversation type,
' skill and language plus a lower and upper bound: a Double average of unique rejected values and
' an Integer UniqueTransferred figure. Each short overload fills the filters it does not take with
' Nothing, or with ConversationType.Undefined for the type, and forwards to one seven-argument
' method, so all real work happens there. The rejected average is built by fetching matching
' conversation data through getConversationResultData, averaging each element's histogram value,
' and storing the result in AverageUniqueRejectedResults. That store is keyed by all seven
' arguments, so a repeated identical call reads the stored value back. The transferred overloads
' forward to the seven-argument UniqueTransferred, always with a lower bound of 0.
Partial Public Class RealtimeAgentStatistics

    'Rejected
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Double
        ' Filters on agent only, with the caller's time stamp; the type becomes Undefined and
        ' skill and language become Nothing. For example, AverageUniqueRejected(ts, agent, 5, 30)
        ' reaches the core as (ts, agent, Undefined, Nothing, Nothing, 5, 30).
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Conversation type alone with a time stamp; agent, skill and language are forwarded as
    ''' Nothing.
    ''' </summary>
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill alone; the type is forwarded as Undefined, so Undefined is the value the core sees
    ''' whenever no type was chosen.
    ''' </summary>
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Each forwarding call puts its arguments at fixed positions: time stamp first, agent second,
    ''' type third, skill fourth, language fifth, then lower and upper. A new overload that shifts
    ''' one of these applies the value to the wrong filter, and with Nothing the compiler may not
    ''' object.
    ''' </summary>
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Three filters with a time stamp; only the type falls back to Undefined.
    ''' </summary>
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent, type and skill; language alone is left as Nothing.
    ''' </summary>
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Type, skill and language; only agent is forwarded as Nothing.
    ''' </summary>
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with a time stamp, which is the last overload here that takes a time
    ''' stamp.
    ''' </summary>
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' From here on the overloads take no time stamp and forward Nothing in its place. Because the
    ''' time stamp is part of the cache key, these results are stored apart from any call that
    ''' supplies one.
    ''' </summary>
    Public Function AverageUniqueRejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageUniqueRejected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Public Function AverageUniqueRejected(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' All filters except time stamp and type. For example, (agent, skill, lang, 0, 60) forwards
    ''' (Nothing, agent, Undefined, skill, lang, 0, 60).
    ''' </summary>
    Public Function AverageUniqueRejected(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Public Function AverageUniqueRejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageUniqueRejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every filter except the time stamp is supplied.
    ''' </summary>
    Public Function AverageUniqueRejected(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    Public Function AverageUniqueRejected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Function AverageUniqueRejected(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Function AverageUniqueRejected(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language without time stamp, agent or type.
    ''' </summary>
    Public Function AverageUniqueRejected(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Single-filter overloads without a time stamp follow. Each passes Nothing or Undefined for
    ''' the other four filters, so they give the widest selection this method offers for one filter.
    ''' </summary>
    Public Function AverageUniqueRejected(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageUniqueRejected(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Public Function AverageUniqueRejected(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language alone. Like every overload here, it passes lower and upper through unchanged; no
    ''' default range is applied on the rejected side.
    ''' </summary>
    Public Function AverageUniqueRejected(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double
        Return AverageUniqueRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every overload above ends here. Filters that were not chosen arrive as Nothing or
    ''' ConversationType.Undefined, and what those match is decided by the key and
    ''' getConversationResultData, not in this body. Inside this body the parameter named
    ''' ConversationType hides the enum type of the same name.
    ''' </summary>
    Public Function AverageUniqueRejected(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Double

        ' Holds the stored value when the lookup hits. On a miss it is assigned on both branches
        ' below before being stored and returned.
        Dim averageResult As Double

        ' The key carries all seven arguments, including lower and upper. The same filters with a
        ' different range are therefore computed and stored under a separate entry; when two keys
        ' count as equal is set by RealtimeAgentConversationStatisticsKey.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' A hit returns the stored value without fetching data or averaging again. The answer
        ' therefore reflects the data as it stood when this key was first computed, unless
        ' AverageUniqueRejectedResults is changed by other code.
        If Not AverageUniqueRejectedResults.TryGetValue(key, averageResult) Then
            ' The whole key is passed, so the data fetched depends on everything the key holds;
            ' lower and upper are also passed again to each histogram below.
            Dim data = getConversationResultData(key)
            ' Average throws InvalidOperationException on an empty sequence, so the case with no
            ' data must be handled before averaging.
            If data.Count > 0 Then
                ' Each element contributes its histogram's AverageUniqueRejected value once, and all
                ' elements are weighted equally. For three elements with 2, 3 and 7, the result is
                ' 4.0.
                averageResult = data.Average(Function(element) element.Value.ConversationHistogram.AverageUniqueRejected(lower, upper))
            Else
                ' No data gives 0, which cannot be told apart from data whose histograms average
                ' to 0. This 0 is stored like any other result, so a later call with the same key
                ' returns it without asking for data again.
                averageResult = 0
            End If
            ' AddOrUpdate is used because another caller may have stored this key after the failed
            ' TryGetValue. The update delegate returns its second argument, the value already
            ' held, so an existing entry is kept. This call still returns its own averageResult,
            ' so two overlapping first calls may each return a separately computed value.
            AverageUniqueRejectedResults.AddOrUpdate(key, averageResult, Function(item1, item2) item2)
        End If

        Return averageResult
    End Function

    'Transferred
    Public Function UniqueTransferred() As Integer
        ' No filters and the widest range: lower 0 and upper Integer.MaxValue. Every overload
        ' without an upper argument passes these same bounds.
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Time stamp only; every other filter is forwarded as Nothing or Undefined.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Filter arguments are forwarded at the same fixed positions as on the rejected side: agent
    ''' second, type third, skill fourth, language fifth.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill with a time stamp. For example, (ts, skill) forwards (ts, Nothing, Undefined, skill,
    ''' Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return UniqueTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language with a time stamp; only the type is left Undefined.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, type and skill; language is forwarded as Nothing.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniqueTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Type, skill and language with a time stamp; agent alone is forwarded as Nothing.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language with a time stamp, which is the last time-stamped overload without an
    ''' upper bound.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here on the overloads take no time stamp and forward Nothing in its place, still with
    ''' the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Function UniqueTransferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language without a time stamp or type.
    ''' </summary>
    Public Function UniqueTransferred(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' All four filters without a time stamp.
    ''' </summary>
    Public Function UniqueTransferred(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language only.
    ''' </summary>
    Public Function UniqueTransferred(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter overloads without a time stamp follow, each using the full range.
    ''' </summary>
    Public Function UniqueTransferred(agent As GeneralDefinitions.Struct_Agent) As Integer
        Return UniqueTransferred(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Conversation type alone. A ConversationType value binds here, while a plain Integer binds to
    ''' the upper-only overload below.
    ''' </summary>
    Public Function UniqueTransferred(conversationType As ConversationType) As Integer
        Return UniqueTransferred(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function UniqueTransferred(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Language alone, which is the last overload taking the default upper bound.
    ''' </summary>
    Public Function UniqueTransferred(language As GeneralDefinitions.Struct_Language) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only the upper bound is chosen, and lower stays 0, so UniqueTransferred(10) forwards
    ''' (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 10). An Integer argument picks this
    ''' overload over the ConversationType one because it matches the parameter type exactly.
    ''' </summary>
    Public Function UniqueTransferred(upper As Integer) As Integer
        Return UniqueTransferred(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' From here every overload takes a time stamp and a caller-chosen upper bound, with lower
    ''' still fixed at 0. As above, an Integer second argument resolves to this overload rather than
    ''' the time stamp and type one.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and time stamp with a chosen upper bound; type, skill and language fall back to
    ''' Undefined or Nothing.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Skill with a chosen upper bound. For example, (ts, skill, 50) forwards (ts, Nothing,
    ''' Undefined, skill, Nothing, 0, 50).
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent and type with a chosen upper bound; skill and language are forwarded as Nothing.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, skill and language with a chosen upper bound; the type is forwarded as Undefined.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Agent, type and skill with a chosen upper bound; language is forwarded as Nothing.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type and skill with a chosen upper bound; agent and language are forwarded as Nothing.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Public Function UniqueTransferred(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Type and language with a chosen upper bound; agent and skill are forwarded as Nothing.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' Skill and language with a time stamp and a chosen upper bound; agent is Nothing and the type
    ''' is Undefined.
    ''' </summary>
    Public Function UniqueTransferred(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniqueTransferred(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

End Class
