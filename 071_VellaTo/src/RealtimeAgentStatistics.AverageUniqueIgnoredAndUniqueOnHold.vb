' Answers two families of realtime agent statistics queries, each filtered by any mix of time
' stamp, agent, conversation type, skill and language, plus a lower and an upper bound. Each short
' overload fills the filters it does not take with Nothing, which VB treats as the type's default
' value, and with ConversationType.Undefined. It then forwards to a seven-argument form whose
' argument order is always timeStamp, agent, conversationType, skill, language, lower, upper. The
' seven-argument AverageUniqueIgnored packs those arguments into a
' RealtimeAgentConversationStatisticsKey and answers from the AverageUniqueIgnoredResults cache
' when that key is present. On a miss it averages per-entry histogram figures from
' getConversationResultData and stores the result under the key. The UniqueOnHold overloads
' default the bounds to 0 and Integer.MaxValue, and the ones that take upper still fix lower at 0.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Every AverageUniqueIgnored overload requires both lower and upper, so none of them supplies
    ''' a default range, unlike the UniqueOnHold forms further down. This form leaves only the skill
    ''' filter as Nothing.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and language go through as Nothing, so this key differs from the next overload's key
    ''' only in the language slot.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Only timeStamp, conversationType and language are set, so skill is passed as Nothing and is
    ''' not used to narrow the selection.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' With no conversation type argument, ConversationType.Undefined is passed. Every overload
    ''' here that omits a conversation type uses that same value.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' This and the later AverageUniqueIgnored forms take no time stamp and pass Nothing in its
    ''' place. What a default time slot selects is decided by the key type and
    ''' getConversationResultData, not here.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' The conversation type falls back to ConversationType.Undefined, while agent and skill are
    ''' carried into the key unchanged.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function


    ''' <summary>
    ''' Skill is Nothing and the conversation type is Undefined, so the key keeps only the agent and
    ''' language filters besides the bounds.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Language is the only filter left as Nothing here, besides the absent time stamp.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' This is the fullest form without a time stamp: every filter except timeStamp reaches the key
    ''' as given.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Agent is Nothing from here on in this family, so the following forms select across agents by
    ''' the remaining filters.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' With neither time stamp, agent nor conversation type given, this key narrows by skill and
    ''' language only.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary>
    ''' Single-filter forms start here. Each sets one filter and passes defaults for the other four.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal agent As Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the conversation type is carried into the key, with the caller's bounds.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the skill is carried into the key, with the caller's bounds.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Only the language is carried into the key, with the caller's bounds.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        Return AverageUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' The result is computed at most once per distinct key while that key stays in
    ''' AverageUniqueIgnoredResults. The inner AverageUniqueIgnored call on each histogram receives
    ''' the same lower and upper that are stored in the key. That keeps the cached value consistent
    ''' with the range it was filed under.
    ''' </summary>
    Public Overloads Function AverageUniqueIgnored(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Double
        ' TryGetValue fills this variable with the cached value on a hit. On a miss it holds the
        ' Double default, 0.0, until one of the branches below assigns it.
        Dim result As Double
        ' Because lower and upper are part of the key, the same filters with the range 0 to 10 and
        ' with the range 0 to 20 are cached as two separate entries. Inside this method the
        ' parameter named ConversationType shadows the type name, so the identifier on this line
        ' is the caller's argument.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' A hit returns the stored number without calling getConversationResultData. A figure
        ' cached here is therefore returned unchanged by this method for as long as its entry
        ' remains in the dictionary.
        If AverageUniqueIgnoredResults.TryGetValue(key, result) = False Then
            ' The key object is handed over whole, so the selection uses exactly the filters and
            ' bounds that the cache entry will be filed under.
            Dim conversationResultData = getConversationResultData(key)
            ' Enumerable.Average throws InvalidOperationException on an empty sequence, so the
            ' empty case is branched off before Average is called.
            If conversationResultData.Count > 0 Then
                ' Each entry contributes one histogram figure, and all figures are weighted
                ' equally. For example, entries giving 2.0 and 4.0 produce 3.0, however many
                ' conversations lie behind each one.
                result = conversationResultData.Average(Function(e) e.Value.ConversationHistogram.AverageUniqueIgnored(lower, upper))
            Else
                ' An empty selection yields 0, the same value a genuine average of zero would
                ' give, and this 0 is cached like any other result.
                result = 0
            End If
            ' Between the TryGetValue miss and this line, another thread may already have stored
            ' the key. The update delegate ignores the value already there and returns this call's
            ' result, so when misses run concurrently the last writer's figure is the one kept.
            AverageUniqueIgnoredResults.AddOrUpdate(key, result, Function(c, e) result)
        End If
        Return result
    End Function

    ''' <summary>
    ''' With no arguments, this counts over every filter left at its default and over the full range
    ''' 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function UniqueOnHold() As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads without an upper argument pass lower 0 and upper Integer.MaxValue, the widest
    ''' range two Integer bounds can express here.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent joins the time stamp as a filter; the conversation type stays Undefined and skill and
    ''' language stay Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only skill and the time stamp narrow the count; agent and language are passed as Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' From here the time-stamped forms set two or more further filters. Whichever of them a
    ''' signature lacks is passed as Nothing or Undefined.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        Return UniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language are both given while the conversation type falls back to Undefined.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' This and the next overload set four of the five filters, differing only in whether skill or
    ''' language is supplied.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return UniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent is Nothing in this and the following time-stamped forms, so they count across agents.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Skill and language narrow the count for the given time stamp; agent is Nothing and the
    ''' conversation type is Undefined.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Forms without a time stamp pass Nothing in its place, with the full 0 to Integer.MaxValue
    ''' range.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent, skill and language are given and the conversation type is Undefined.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Every filter except the time stamp is given here, over the full range.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Agent is Nothing in this and the following untimed forms.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Only skill and language narrow this count.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-filter forms start here: one filter is set, the other four are defaulted, and the
    ''' range is full.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal conversationType As ConversationType) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal skill As Struct_Skill) As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Public Overloads Function UniqueOnHold(ByVal language As Struct_Language) As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only an upper bound can be chosen. Lower stays 0 in this and every later overload, so a
    ''' range such as 5 to 10 cannot be requested through these forms.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Same time-stamp-only filter as the earlier form, but the range is 0 to the caller's upper
    ''' instead of 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent filter the count, with the range capped at upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The conversation type is taken from the caller and agent is Nothing, with the range capped
    ''' at upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is the only filter besides the time stamp, with the range capped at upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language is the only filter besides the time stamp, with the range capped at upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Each capped form below mirrors an uncapped one above with the same filters, differing only
    ''' in passing upper instead of Integer.MaxValue.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are given with a time stamp, the conversation type is Undefined,
    ''' and the range runs from 0 to upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' These two capped forms set four filters each and differ only in whether skill or language is
    ''' supplied.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent is Nothing in this and the next two capped time-stamped forms.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Skill and language narrow the count for the time stamp, with the range capped at upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Capped forms without a time stamp pass Nothing for it. Otherwise they mirror the untimed
    ''' uncapped forms above.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are given and the conversation type is Undefined, with the range
    ''' capped at upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' This is the fullest untimed capped form: four filters are given and the range runs from 0 to
    ''' upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal agent As Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent is Nothing in this and the remaining forms, so they count across agents within 0 to
    ''' upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Overloads Function UniqueOnHold(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language narrow the count, with agent and time stamp defaulted
    ''' and the range from 0 to upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

End Class
