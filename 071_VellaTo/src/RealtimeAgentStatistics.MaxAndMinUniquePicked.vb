' Returns the largest and the smallest unique picked count in the conversation statistics,
' narrowed by time stamp, agent, conversation type, skill and language and bounded by a lower and
' an upper value. Each short overload fills the filters it doesn't take with Nothing or
' ConversationType.Undefined and passes everything, in one fixed slot order, to a seven-argument
' form, so filtering and caching happen in one place for each statistic. The seven-argument
' MaxUniquePicked packs its arguments into a RealtimeAgentConversationStatisticsKey and looks that
' key up in MaxUniquePickedResults. Only on a miss does it fetch the matching entries through
' getConversationResultData and ask each entry's histogram for its maximum within the bounds.
' MinUniquePicked overloads that omit the bounds use 0 and Integer.MaxValue, and those that take
' only an upper bound keep lower at 0.
Imports System.Linq.Expressions

Partial Public Class RealtimeAgentStatistics

#Region "MaxUniquePicked"

    ''' <summary>
    ''' Conversation type is set to Undefined and time stamp to Nothing. Every MaxUniquePicked
    ''' overload requires both lower and upper, so unlike the MinUniquePicked family there is no
    ''' default range. Only the seven-argument form accepts a time stamp.
    ''' </summary>
    Public Function MaxUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                        ByVal skill As GeneralDefinitions.Struct_Skill,
                                        ByVal language As GeneralDefinitions.Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer
        Return Me.MaxUniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Language goes in as Nothing. This overload and the next share the shape (agent, conversation
    ''' type, X, Integer, Integer), and the static type of the third argument, a skill or a language
    ''' struct, decides which of the two is chosen.
    ''' </summary>
    Public Function MaxUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal lower As Integer,
                                    ByVal upper As Integer) As Integer
        Return Me.MaxUniquePicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                        ByVal conversationType As ConversationType,
                                        ByVal language As GeneralDefinitions.Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        Return Me.MaxUniquePicked(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp comes from the caller, so this is the most specific
    ''' overload without a time stamp.
    ''' </summary>
    Public Function MaxUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                        ByVal conversationType As ConversationType,
                                        ByVal skill As GeneralDefinitions.Struct_Skill,
                                        ByVal language As GeneralDefinitions.Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        Return Me.MaxUniquePicked(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' With no agent, the agent slot of the key is Nothing, and getConversationResultData decides
    ''' from the key how widely that reads.
    ''' </summary>
    Public Function MaxUniquePicked(ByVal conversationType As ConversationType,
                                        ByVal skill As GeneralDefinitions.Struct_Skill,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        Return Me.MaxUniquePicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxUniquePicked(ByVal conversationType As ConversationType,
                                        ByVal language As GeneralDefinitions.Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        Return Me.MaxUniquePicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Same as the two overloads above, but skill and language are both set at once.
    ''' </summary>
    Public Function MaxUniquePicked(ByVal conversationType As ConversationType,
                                        ByVal skill As GeneralDefinitions.Struct_Skill,
                                        ByVal language As GeneralDefinitions.Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        Return Me.MaxUniquePicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' No conversation type argument, so Undefined fills that slot. A call with and a call without
    ''' a conversation type therefore build different keys and are cached separately.
    ''' </summary>
    Public Function MaxUniquePicked(ByVal skill As GeneralDefinitions.Struct_Skill,
                                        ByVal language As GeneralDefinitions.Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        Return Me.MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Each of the four single-filter overloads from here on sets exactly one of agent,
    ''' conversation type, skill or language. For example, MaxUniquePicked(skill, 1, 10) becomes the
    ''' key (Nothing, Nothing, Undefined, skill, Nothing, 1, 10).
    ''' </summary>
    Public Function MaxUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        Return Me.MaxUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This overload shares the shape (X, Integer, Integer) with its neighbours, and a
    ''' ConversationType value as the first argument selects it.
    ''' </summary>
    Public Function MaxUniquePicked(ByVal conversationType As ConversationType,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        Return Me.MaxUniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' Selected when the first argument is a skill struct. Conversation type stays Undefined here,
    ''' not Nothing, because it is an enum slot.
    ''' </summary>
    Public Function MaxUniquePicked(ByVal skill As GeneralDefinitions.Struct_Skill,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        Return Me.MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Selected when the first argument is a language struct. The other three filters and the time
    ''' stamp are left empty.
    ''' </summary>
    Public Function MaxUniquePicked(ByVal language As GeneralDefinitions.Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer

        Return Me.MaxUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Holds all the work. All seven values, including lower and upper, go into the cache key, so
    ''' calls that differ only in their bounds are computed and stored separately. How Nothing
    ''' filters and Undefined narrow the data is left to getConversationResultData, which receives
    ''' only the key.
    ''' </summary>
    Public Function MaxUniquePicked(ByVal timeStamp As TimeStamp,
                                        ByVal agent As GeneralDefinitions.Struct_Agent,
                                        ByVal ConversationType As ConversationType,
                                        ByVal skill As GeneralDefinitions.Struct_Skill,
                                        ByVal language As GeneralDefinitions.Struct_Language,
                                        ByVal lower As Integer,
                                        ByVal upper As Integer) As Integer


        ' The key is built before the lookup because it serves as both the dictionary key and the
        ' only input to getConversationResultData. This keeps the filter used to read data and the
        ' filter used to cache the result identical.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' On a hit, TryGetValue fills this value. On a miss, the branch below fills it.
        Dim result As Integer

        ' Only a miss reads conversation data. Once a key is stored, later calls with an equal key
        ' return the stored number without reading again, so in this method a stored maximum does
        ' not follow later changes to the data. Example: if the entries give 3, 7 and 5, 7
        ' is returned and cached, and the next identical query returns 7 straight from the
        ' dictionary.
        If Not Me.MaxUniquePickedResults.TryGetValue(key, result) Then
            ' Only the key is passed here. The bounds are used again from the parameters in the
            ' histogram call below, and they are the same values packed into the key.
            Dim resultData = Me.getConversationResultData(key)

            ' Enumerable.Max throws InvalidOperationException on an empty sequence, so the case
            ' with no matching entries must be handled before calling it.
            If resultData.Count > 0 Then
                ' Max asks each entry's histogram for its largest unique picked count and keeps the largest.
                result = resultData.Max(Function(x) x.Value.ConversationHistogram.MaxUniquePicked(lower, upper))
            Else
                ' No matching data yields 0. That 0 is stored like any computed value, and callers
                ' can't tell it apart from entries whose largest count really is 0.
                result = 0
            End If
            ' The update function ignores the stored value and returns this call's result. If
            ' another call stored a number for an equal key between the lookup and this line, this
            ' call's number replaces it. On a plain miss the value is simply added.
            Me.MaxUniquePickedResults.AddOrUpdate(key, result, Function(k As RealtimeAgentConversationStatisticsKey, v As Integer) result)
        End If

        ' Either the cached number or the one just computed and stored.
        Return result
    End Function


#End Region

#Region "MinUniquePicked"

    ''' <summary>
    ''' Every MinUniquePicked overload ends in the seven-argument form with the slot order time
    ''' stamp, agent, conversation type, skill, language, lower, upper. Overloads without bounds
    ''' pass 0 and Integer.MaxValue, which covers every non-negative Integer. This one leaves every
    ''' filter empty.
    ''' </summary>
    Public Function MinUniquePicked() As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The overloads from here through the time stamp, skill and language variant all take a time
    ''' stamp first. This one sets nothing else.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A ConversationType second argument selects this overload, which keeps the full 0 to
    ''' Integer.MaxValue range. An Integer second argument goes to the (timeStamp, upper) overload
    ''' further down instead.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The skill and language variants below are told apart from each other, and from the
    ''' conversation type variant, only by the static type of the second argument.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Two filters with a time stamp. Skill and language stay Nothing, and the range is the full
    ''' default.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The richest time stamp overload with default bounds. It sets agent, skill and language, but
    ''' conversation type stays Undefined.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill are set, with the language slot left Nothing.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' No agent here, so the agent slot is Nothing while conversation type and skill narrow the
    ''' query.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The last overload with a time stamp and default bounds. It narrows only by skill and
    ''' language.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here on, the overloads combine agent, conversation type, skill and language without a
    ''' time stamp and pass Nothing in its slot. Bounds stay 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType) As Integer
        Return Me.MinUniquePicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.MinUniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.MinUniquePicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' All four non-time filters are set here. No overload in this group also takes a time stamp
    ''' together with all four.
    ''' </summary>
    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The agent slot is Nothing, and the filters narrow only by conversation type and skill.
    ''' </summary>
    Public Function MinUniquePicked(ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal conversationType As ConversationType,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type is Undefined, so only skill and language narrow the data.
    ''' </summary>
    Public Function MinUniquePicked(ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A single agent struct selects this overload. The other single-argument overloads are told
    ''' apart by argument type.
    ''' </summary>
    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent) As Integer
        Return Me.MinUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' MinUniquePicked(5) passes an Integer, which matches the (upper) overload below rather than
    ''' this one. So 5 means an upper bound there, not a conversation type. Pass a ConversationType
    ''' value to reach this overload.
    ''' </summary>
    Public Function MinUniquePicked(ByVal conversationType As ConversationType) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal skill As GeneralDefinitions.Struct_Skill) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MinUniquePicked(ByVal language As GeneralDefinitions.Struct_Language) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#Region "Upper"
    ''' <summary>
    ''' Upper-only family: lower is fixed at 0. For example, MinUniquePicked(10) reaches the
    ''' seven-argument form with (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 10), which
    ''' searches 0 to 10 with no filters.
    ''' </summary>
    Public Function MinUniquePicked(ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same shape as the (timeStamp, conversationType) overload. An Integer second argument lands
    ''' here as the upper bound.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent plus time stamp, with the range cut off at upper. For example, upper 3 searches 0 to
    ''' 3.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The argument order mirrors the default-range overload of the same filters, with upper
    ''' appended last.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Like the default-range time stamp, agent and conversation type overload, but with a
    ''' caller-chosen upper bound.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' With bounds, this is the richest time stamp overload. Conversation type still stays
    ''' Undefined.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill with an upper bound. The language slot is Nothing.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No agent in this form, so the agent slot is Nothing.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The last time stamp overload in the upper-only family. It narrows only by skill and
    ''' language.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here on, the upper-only overloads have no time stamp and pass Nothing in that slot.
    ''' </summary>
    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language with an upper bound. Conversation type is Undefined.
    ''' </summary>
    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' All four non-time filters are set with an upper bound, and lower is still 0.
    ''' </summary>
    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The agent slot is Nothing, and only conversation type and skill narrow the data.
    ''' </summary>
    Public Function MinUniquePicked(ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal conversationType As ConversationType,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MinUniquePicked(ByVal conversationType As ConversationType,
                                    ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type is Undefined, so only skill and language narrow the data.
    ''' </summary>
    Public Function MinUniquePicked(ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' These four two-argument forms take one filter plus upper. The filter's static type picks the
    ''' overload, since all end in Integer.
    ''' </summary>
    Public Function MinUniquePicked(ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' For example, MinUniquePicked(someType, 4) searches 0 to 4 for that conversation type. It
    ''' differs from the single-argument conversation type overload only by the tighter upper bound.
    ''' </summary>
    Public Function MinUniquePicked(ByVal conversationType As ConversationType,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A skill struct and an Integer select this overload. Agent and language stay Nothing.
    ''' </summary>
    Public Function MinUniquePicked(ByVal skill As GeneralDefinitions.Struct_Skill,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' A language struct and an Integer select this overload. Conversation type stays Undefined.
    ''' </summary>
    Public Function MinUniquePicked(ByVal language As GeneralDefinitions.Struct_Language,
                                    ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
#End Region
#Region "Upper-Lower"

    ''' <summary>
    ''' Both bounds come from the caller. For example, MinUniquePicked(2, 8) searches 2 to 8 with no
    ''' filters. An explicit lower bound is offered here only with no filter, a time stamp, time
    ''' stamp with agent, or time stamp with conversation type.
    ''' </summary>
    Public Function MinUniquePicked(ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' With an Integer second argument, this overload is chosen over (timeStamp, conversationType,
    ''' upper). The second number is then read as lower and the third as upper.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent with both bounds. Conversation type, skill and language are left empty.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal agent As GeneralDefinitions.Struct_Agent,
                                    ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' A ConversationType second argument leads here. An Integer second argument would instead be
    ''' taken as lower by the (timeStamp, lower, upper) overload.
    ''' </summary>
    Public Function MinUniquePicked(ByVal timeStamp As TimeStamp,
                                    ByVal conversationType As ConversationType,
                                    ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return Me.MinUniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

#End Region
#End Region

End Class
