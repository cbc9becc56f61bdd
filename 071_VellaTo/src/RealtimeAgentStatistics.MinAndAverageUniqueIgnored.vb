' Looks up the smallest unique ignored count for a set of filters, and averages the unique ignored
' count through a wide family of overloads. MinUniqueIgnored builds a
' RealtimeAgentConversationStatisticsKey from its seven arguments and first checks the
' MinUniqueIgnoredResults cache. On a miss it fetches the matching entries with
' getConversationResultData, takes the minimum over their histograms, and stores the result under
' that key. Every AverageUniqueIgnored overload only fills in defaults and forwards to the
' seven-argument form. The defaults are Nothing for an unused filter, ConversationType.Undefined
' for no type, and a range of 0 to Integer.MaxValue, or 0 to upper when only upper is given.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Filters on skill alone. The time stamp, agent and language become Nothing and the type
    ''' becomes Undefined, while the caller's lower and upper pass through unchanged. Every call
    ''' with the same skill and range therefore builds an equal key and shares one cache entry.
    ''' </summary>
    Public Function MinUniqueIgnored(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Mirrors the skill form with language as the only filter. Because both short forms take three
    ''' arguments, the compiler chooses between them by the static type of the first argument.
    ''' </summary>
    Public Function MinUniqueIgnored(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Full form of the minimum: time stamp, agent, conversation type, skill and language
    ''' select the data, and lower and upper select the histogram bins that are counted. The
    ''' result is always 0 or more.
    ''' </summary>
    Public Function MinUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Serves both as the out target of TryGetValue and as the computed result. TryGetValue
        ' sets it to 0 on a miss, but both branches below overwrite it before it is stored.
        Dim intMinUniqueIgnored As Integer
        ' In this method, ConversationType names the parameter, not the type. The key carries all
        ' seven values, lower and upper included, so the same filters with a different range get a
        ' separate cache entry.
        Dim conversationStatisticsKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' A hit returns the stored number at once, without reading data or histograms again. A
        ' result stored earlier for an equal key is reused from then on, because this method only
        ' ever adds or replaces entries.
        If Not MinUniqueIgnoredResults.TryGetValue(conversationStatisticsKey, intMinUniqueIgnored) Then
            ' The data is selected by the same key that names the cache entry, so the stored value
            ' and the data it came from always match on all seven arguments.
            Dim data As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(conversationStatisticsKey)
            ' Enumerable.Min over an empty sequence of Integer throws InvalidOperationException,
            ' so this check keeps a filter that matches nothing from throwing. That case takes the
            ' 0 branch instead.
            If data.Count > 0 Then
                ' Each entry scores the smallest unique ignored count of its histogram bins in
                ' lower..upper. The smallest score across all entries is kept. For example,
                ' an entry with bins holding 3 and 7 scores 3, and an entry with bins holding
                ' 1 and 9 scores 1, so the result is 1.
                intMinUniqueIgnored = data.Min(Function(x) x.Value.ConversationHistogram.MinUniqueIgnored(lower, upper))
            Else
                ' With no matching entries, 0 is both returned and cached. A later call with an
                ' equal key returns 0 from the cache without checking whether data has since
                ' appeared.
                intMinUniqueIgnored = 0
            End If
            ' AddOrUpdate covers the case where another caller stored the same key after the
            ' TryGetValue miss. The update delegate ignores the old value and writes this call's
            ' result. The dictionary's return value is discarded, so this call returns its own
            ' number either way.
            MinUniqueIgnoredResults.AddOrUpdate(conversationStatisticsKey, intMinUniqueIgnored, Function(key, oldvalue) intMinUniqueIgnored)
        End If
        ' The caller gets either the cached number from the TryGetValue hit or the freshly
        ' computed one.
        Return intMinUniqueIgnored
    End Function

    ''' <summary>
    ''' With no arguments the average uses no filters and the range 0 to Integer.MaxValue. No
    ''' Integer exceeds Integer.MaxValue, so every non-negative bin falls inside the
    ''' range.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored() As Double
        ' The default range 0 to Integer.MaxValue is repeated in every overload that takes no
        ' Integer. Changing the default means editing each of them, not just this one.
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the time stamp filters. The agent, skill and language stay Nothing, and the type stays
    ''' Undefined.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Arguments always follow one order in every overload here: time stamp, agent, conversation
    ''' type, skill, language, then any Integers. An argument can therefore only be supplied in its
    ''' own slot.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Double
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads taking a time stamp plus one filter differ only in the type of that second
    ''' parameter, so the compiler picks one by the argument's static type. A bare Nothing there
    ''' fits each of them equally, so none of them can be chosen.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The skill goes into the fourth slot of the full form, and the conversation type stays
    ''' Undefined.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The language goes into the fifth slot, and the skill in the fourth slot stays Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Combines agent and type filters under a time stamp. Skill and language are left as Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
        Return AverageUniqueIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The type slot stays Undefined here because this overload takes a skill instead of a
    ''' conversation type.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skips only the conversation type, passing Undefined for it, and keeps all four other
    ''' filters.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and language stay set, while the skill between them in the full form is passed as
    ''' Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Four filters with language omitted. The fixed parameter order is what separates this
    ''' overload from the one below with language in the last position.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Same filters as the overload above, except the last value goes into the language slot
    ''' instead of the skill slot.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The agent slot is Nothing because the filtering here is by type and skill only.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter but the agent applies.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language apply, and the skill slot is left as Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language apply, and the type falls back to Undefined.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on no time stamp is taken, and the full form receives Nothing in its first slot.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and skill apply, with the type Undefined.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and language apply, and skill is passed as Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language apply, with no time stamp and an Undefined type.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, type and skill apply, and language stays Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, type and language apply, and skill stays Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter but the time stamp applies.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and skill apply with neither time stamp nor agent.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type and language apply, and the skill slot is Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Type, skill and language apply, and the first two slots are Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language apply, and the type is Undefined.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter overloads start here. Each one sets exactly one of the five filter slots and
    ''' leaves the rest at their defaults.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Passing ConversationType.Undefined here produces the same arguments as the parameterless
    ''' overload.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the skill slot is set.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal skill As Struct_Skill) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the language slot is set. This is the last overload that uses the full default range.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal language As Struct_Language) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A single Integer is taken as upper, with lower fixed at 0. A call with 5 counts
    ''' the bins whose upper edges lie in (0, 5].
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal upper As Integer) As Double
        ' Every overload taking one trailing Integer passes lower as 0 and forwards upper
        ' unchanged. A caller who needs a different lower bound must use an overload with two
        ' Integers.
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' An Integer argument binds here as upper, and a ConversationType argument binds to the
    ''' two-argument type overload, since each is an exact match for its own parameter.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent apply, and 0 to upper is the range.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and type apply, and 0 to upper is the range.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill apply, with the type Undefined.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language apply, and the skill slot is Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and type apply, and upper comes last after the filters.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill apply, with the type Undefined.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter but the type applies, and the range is 0 to upper.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language apply, and skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, type and skill apply, and language is Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, type and language apply, and skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and skill apply, and the agent is Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter but the agent applies, with the range 0 to upper.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, type and language apply.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language apply, and the type is Undefined.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' No time stamp from here. Agent and type apply, with the range 0 to upper.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and skill apply, with the type Undefined.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and language apply, and skill is Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language apply.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, type and skill apply.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, type and language apply.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter but the time stamp applies, and the range is 0 to upper.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type and skill apply, and the range is 0 to upper.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Type and language apply.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language apply.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language apply, and the type is Undefined.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only the agent and upper are given. Compare the agent-only overload, which passes
    ''' Integer.MaxValue as upper instead.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only the type and upper are given.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only the skill and upper are given.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal skill As Struct_Skill, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Only the language and upper are given. This ends the family that fixes lower at 0.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal language As Struct_Language, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With two Integers, the first is lower and the second is upper. A call with 3 and 3
    ''' selects no bin, as the range (lower, upper] is then empty.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Overloads ending in two Integers pass both through unchanged, so lower is no longer
        ' fixed at 0.
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' With a time stamp, the two trailing Integers are still read in order as lower and then
        ' upper.
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Time stamp and agent apply, with the caller's own range.
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Time stamp and type apply, with the caller's own range.
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Time stamp and skill apply, and the type is Undefined.
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Time stamp and language apply, and the skill slot is Nothing.
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Time stamp, agent and type apply, with the caller's lower and upper.
        Return AverageUniqueIgnored(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Time stamp, agent and skill apply.
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Every filter but the type applies, with the caller's lower and upper.
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Time stamp, agent and language apply, and skill is Nothing.
        Return AverageUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' Time stamp, agent, type and skill apply, and language is Nothing. All seven values reach
        ' the full form, with only the language filled in by default.
        Return AverageUniqueIgnored(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

End Class
