' Finds the largest on-hold value among the realtime conversation statistics entries chosen by
' timestamp, agent, conversation type, skill, language and a lower/upper range, and caches each
' answer. Every MaxOnHold overload only fills in the arguments the caller left out and forwards to
' the seven-argument MaxOnHold, which holds the only logic. The defaults are Nothing,
' ConversationType.Undefined, 0 for lower and Integer.MaxValue for upper. The seven-argument
' method builds one RealtimeAgentConversationStatisticsKey, checks the shared MaxOnHoldResults
' cache, and on a miss reduces the entries from getConversationResultData with MaxTotalOnHold. The
' MinOnHold overloads at the end fill their defaults the same way and forward to a seven-argument
' MinOnHold.
Option Strict On

Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' This overload and every one down to the language-only overload send timeStamp as Nothing and
    ''' use the full range 0 to Integer.MaxValue. They differ only in which of agent, conversation
    ''' type, skill and language they pass through. For example, MaxOnHold(a, s, l) becomes
    ''' (Nothing, a, Undefined, s, l, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Language is omitted here and goes through as Nothing. The caller's conversation type is
    ''' forwarded unchanged, including ConversationType.Undefined if that is what the caller passes.
    ''' </summary>
    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Overloads that start with a conversation type and take no agent send Nothing as the agent.
    ''' Skill and language are forwarded only when they appear in the parameter list.
    ''' </summary>
    Public Function MaxOnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' With no conversation type parameter, ConversationType.Undefined is sent. A caller passing
    ''' Undefined explicitly to the seven-argument method therefore builds its key from exactly the
    ''' same values.
    ''' </summary>
    Public Function MaxOnHold(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the agent is supplied; type, skill and language fall back to Undefined and Nothing, and
    ''' the range is the full 0 to Integer.MaxValue.
    ''' </summary>
    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Public Function MaxOnHold(conversationType As ConversationType) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxOnHold(language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' A single Integer argument is read as the upper bound, never the lower. MaxOnHold(30)
    ''' forwards lower 0 and upper 30, while MaxOnHold(5, 30) further down sets both bounds.
    ''' </summary>
    Public Function MaxOnHold(upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' From here to the language-plus-upper overload, the caller supplies the upper bound and lower
    ''' is fixed at 0. The overloads that begin with timeStamp forward it; the later ones send
    ''' Nothing.
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' MaxOnHold(ts, a, 45) becomes (ts, a, Undefined, Nothing, Nothing, 0, 45). The agent is kept
    ''' and every other dimension takes its default.
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' With timestamp, agent and type given, skill and language both go through as Nothing.
    ''' MaxOnHold(ts, a, t, 45) becomes (ts, a, t, Nothing, Nothing, 0, 45).
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' The parameter order here is timeStamp, agent, skill, language, upper. Conversation type is
    ''' not among them and is forwarded as Undefined.
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads that start with timeStamp and a conversation type but have no agent send Nothing
    ''' in the agent position, between the timestamp and the type.
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' This block repeats the timestamp block above with timeStamp forwarded as Nothing. Agent,
    ''' type, skill, language and upper are passed in the same positions, and lower is still 0.
    ''' </summary>
    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Without an agent or timestamp, only the conversation type, the listed skill or language, and
    ''' the upper bound reach the key. Everything else takes its default.
    ''' </summary>
    Public Function MaxOnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function MaxOnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxOnHold(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The four two-argument overloads here each start with a different parameter type, agent,
    ''' conversation type, skill or language. The overload is chosen by the declared type of the
    ''' first argument; the trailing Integer is always the upper bound.
    ''' </summary>
    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(conversationType As ConversationType, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxOnHold(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function


    ''' <summary>
    ''' Two Integers are lower then upper, so MaxOnHold(5, 20) forwards (Nothing, Nothing,
    ''' Undefined, Nothing, Nothing, 5, 20). Nothing here checks that lower does not exceed upper;
    ''' both go unchanged into the key and into MaxTotalOnHold.
    ''' </summary>
    Public Function MaxOnHold(lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' From here to the language-lower-upper overload, the caller supplies both bounds. The
    ''' overloads that begin with timeStamp forward it, and the rest send Nothing.
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' MaxOnHold(ts, a, 10, 60) becomes (ts, a, Undefined, Nothing, Nothing, 10, 60). Agent and
    ''' both bounds are kept, and the other filters take their defaults.
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This is the widest timestamp overload without a conversation type. Agent, skill, language
    ''' and both bounds are forwarded, and the type is sent as Undefined.
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' With a timestamp and a type but no agent, Nothing fills the agent slot. Skill, language and
    ''' the two bounds keep the positions the seven-argument method expects.
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' This block mirrors the timestamp-with-bounds block above, sending Nothing as timeStamp.
    ''' MaxOnHold(a, t, 10, 60) becomes (Nothing, a, t, Nothing, Nothing, 10, 60).
    ''' </summary>
    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This matches the seven-argument method except that timeStamp is Nothing. Every other
    ''' argument is passed straight through in the same order.
    ''' </summary>
    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxOnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    Public Function MaxOnHold(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    Public Function MaxOnHold(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' As with the two-argument overloads, the first parameter's type picks between the agent,
    ''' conversation type, skill and language variants. The two Integers are always lower then
    ''' upper.
    ''' </summary>
    Public Function MaxOnHold(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function MaxOnHold(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return MaxOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This method carries every overload's result, first checking the shared MaxOnHoldResults
    ''' cache and computing only on a miss. The parameter named ConversationType shares its name
    ''' with the enum, so inside this body that name means the argument. When no entries come back
    ''' the result is 0, which a caller cannot tell apart from a real maximum of 0.
    ''' </summary>
    Public Function MaxOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType,
        skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer

        ' One key describes the whole request, including lower and upper. The same filters with a
        ' different range are therefore cached separately. The same key is handed to
        ' getConversationResultData, so the lookup and the stored answer share one description.
        Dim MaxOnHoldKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim result As Integer

        ' On a hit, TryGetValue writes the stored number into result and the method returns it
        ' without reading any data. A value computed once is served to every later call whose key
        ' matches.
        If Not MaxOnHoldResults.TryGetValue(MaxOnHoldKey, result) Then

            Dim conversationResultData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry))

            ' The selection rules belong to getConversationResultData; this method only reduces
            ' whatever pairs it returns.
            conversationResultData = getConversationResultData(MaxOnHoldKey)
            ' Enumerable.Max throws InvalidOperationException on an empty Integer sequence, which
            ' this guard avoids. Count and Max each walk the sequence, so both passes must see the
            ' same entries for the guard to hold.
            If conversationResultData.Count > 0 Then
                ' The largest per-entry maximum of the on-hold count is the result; for entry
                ' values 40, 125 and 90 it is 125.
                result = conversationResultData.Max(Function(p) p.Value.ConversationHistogram.MaxTotalOnHold(lower, upper))
            Else
                ' The 0 stored here is cached like any computed value, so later calls with this
                ' key also get 0 without asking for the data again.
                result = 0
            End If

            ' The update delegate ignores the existing value and returns this call's result. If
            ' another thread stored the same key after this thread's TryGetValue missed, the later
            ' write wins. Unlike TryAdd, this call never fails because the key already exists.
            MaxOnHoldResults.AddOrUpdate(MaxOnHoldKey, result, Function(_key, _value) result)

        End If

        ' Both paths end here, returning either the cached value or the one just computed and
        ' stored.
        Return result

    End Function


    ''' <summary>
    ''' MinOnHold uses the same defaults as MaxOnHold, Nothing, ConversationType.Undefined, 0 and
    ''' Integer.MaxValue. The parameterless call forwards all seven of them.
    ''' </summary>
    Public Function MinOnHold() As Integer
        Return MinOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the timestamp is supplied; every other filter and both bounds take the defaults.
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp) As Integer
        Return MinOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' MinOnHold(ts, a) becomes (ts, a, Undefined, Nothing, Nothing, 0, Integer.MaxValue).
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MinOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The caller's type is forwarded as given, and agent, skill and language go through as
    ''' Nothing.
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return MinOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill is placed in the fourth position, so the agent slot gets Nothing and the type is
    ''' Undefined, with the full range.
    ''' </summary>
    Public Function MinOnHold(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MinOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

End Class
