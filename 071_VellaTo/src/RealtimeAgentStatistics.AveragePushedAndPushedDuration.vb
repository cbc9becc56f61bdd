' Answers statistics queries over conversation histograms. Each query can be narrowed by a time
' stamp, agent, conversation type, skill, language and a lower..upper range. Every overload fills
' the criteria it does not take with Nothing, or with ConversationType.Undefined for the type, and
' forwards to one full seven-argument form, so all the real work happens in those full forms. The
' full AveragePushed builds a RealtimeAgentConversationStatisticsKey from its arguments and looks
' it up in AveragePushedResults; only on a miss does it fetch matching entries through
' getConversationResultData, average them and store the result. The PushedDuration family defaults
' the range to 0..Integer.MaxValue unless bounds are passed.
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Passes Nothing for time stamp, agent, skill and language. A call with type X and range 0..5
    ''' is therefore looked up under the key (Nothing, Nothing, X, Nothing, Nothing, 0, 5).
    ''' </summary>
    Overloads Function AveragePushed(conversationType As ConversationType, lower As Integer, upper As Integer) As Double
        Return AveragePushed(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Works like the conversation-type overload but narrows by skill instead. The type slot gets
    ''' ConversationType.Undefined rather than Nothing.
    ''' </summary>
    Overloads Function AveragePushed(skill As Struct_Skill, lower As Integer, upper As Integer) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Language-only counterpart in which skill stays Nothing and the type is Undefined. The three
    ''' short AveragePushed overloads differ only in which slot of the key they fill.
    ''' </summary>
    Overloads Function AveragePushed(language As Struct_Language, lower As Integer, upper As Integer) As Double
        Return AveragePushed(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Every other AveragePushed overload ends here, so a change to how the average is computed or
    ''' cached belongs in this method alone.
    ''' </summary>
    Overloads Function AveragePushed(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Double
        ' The key holds all seven arguments, including lower and upper. The same filters with a
        ' different range are therefore looked up and stored as a separate result.
        Dim conversationResultsKey As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        Dim average As Double
        ' On a hit the stored average is returned as is, and the entries are not read again. The
        ' value stored for a key is reused by every later call with an equal key.
        If Not Me.AveragePushedResults.TryGetValue(conversationResultsKey, average) Then
            ' Selects the entries that match the key's criteria. How Nothing or Undefined criteria
            ' take part in the match is decided by getConversationResultData.
            Dim toConsider As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = Me.getConversationResultData(conversationResultsKey)
            ' The count check is needed because LINQ's Average throws InvalidOperationException on
            ' an empty sequence. The check walks the sequence once, and Average then walks it
            ' again.
            If toConsider.Count > 0 Then
                ' Each entry gives its average pushed count over the bins in lower..upper, and the
                ' entries count equally. Example: two matching entries averaging 30 and 90 give
                ' 60.0.
                average = toConsider.Average(Function(cr) cr.Value.ConversationHistogram.AverageTotalPushed(lower, upper))
            Else
                ' With no matching entries the result is 0 rather than an exception. This 0 is
                ' cached like any other average, so a caller can't tell an empty match from a real
                ' average of zero.
                average = 0
            End If
            ' Stores the freshly computed value. If another caller stored a value under an equal
            ' key between the lookup and this line, the update function replaces it with this
            ' call's average.
            Me.AveragePushedResults.AddOrUpdate(conversationResultsKey, average, Function(key, oldValue) average)
        End If
        ' Returns either the value found by the lookup or the one just computed and stored.
        Return average
    End Function

    ''' <summary>
    ''' Pushed duration with no criteria at all. Every filter is Nothing, the type is Undefined, and
    ''' the range is 0 to Integer.MaxValue, the widest an Integer allows.
    ''' </summary>
    Function PushedDuration() As TimeSpan
        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The overloads from here to the language-only one take no bounds and always pass 0 and
    ''' Integer.MaxValue. Only the criteria they name are set.
    ''' </summary>
    Function PushedDuration(timeStamp As TimeStamp) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The conversation type always goes in the third slot, whatever its position in the overload's
    ''' own parameter list.
    ''' </summary>
    Function PushedDuration(timeStamp As TimeStamp, conversationType As ConversationType) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, skill As Struct_Skill) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, language As Struct_Language) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' A time stamp, agent and type forward as (timeStamp, agent, type, Nothing, Nothing, 0,
    ''' Integer.MaxValue). Skill and language are not parameters here, so they become Nothing.
    ''' </summary>
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return PushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Takes skill and language but no type, so the third slot is filled with
    ''' ConversationType.Undefined rather than Nothing.
    ''' </summary>
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Leaves only language unset among the criteria while still covering the whole range.
    ''' </summary>
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return PushedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return PushedDuration(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' The overloads from here to the language-only one drop the time stamp and forward it as
    ''' Nothing in the first slot. The other criteria keep their fixed positions.
    ''' </summary>
    Function PushedDuration(agent As Struct_Agent, conversationType As ConversationType) As TimeSpan
        Return PushedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(agent As Struct_Agent, skill As Struct_Skill) As TimeSpan
        Return PushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(agent As Struct_Agent, language As Struct_Language) As TimeSpan
        Return PushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return PushedDuration(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return PushedDuration(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Sets every criterion except the time stamp, so it differs from the full form only by the
    ''' leading Nothing and the default range.
    ''' </summary>
    Function PushedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PushedDuration(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(conversationType As ConversationType, skill As Struct_Skill) As TimeSpan
        Return PushedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(conversationType As ConversationType, language As Struct_Language) As TimeSpan
        Return PushedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PushedDuration(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(skill As Struct_Skill, language As Struct_Language) As TimeSpan
        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary>
    ''' Single-criterion shortcuts, each setting exactly one of agent, type, skill or language. The
    ''' rest are left as Nothing or Undefined.
    ''' </summary>
    Function PushedDuration(agent As Struct_Agent) As TimeSpan
        Return PushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(conversationType As ConversationType) As TimeSpan
        Return PushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(skill As Struct_Skill) As TimeSpan
        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    Function PushedDuration(language As Struct_Language) As TimeSpan
        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A lone Integer argument is the upper bound, not the lower, so PushedDuration(10) forwards
    ''' lower 0 and upper 10. Every overload from here through the language-plus-upper one keeps
    ''' lower at 0.
    ''' </summary>
    Function PushedDuration(upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' PushedDuration(ts, agent, type, 20) becomes (ts, agent, type, Nothing, Nothing, 0, 20). Only
    ''' the top of the range differs from the overload of the same criteria without bounds.
    ''' </summary>
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary>
    ''' With agent, skill and language but no type, Undefined fills the third slot. The range runs
    ''' from 0 to upper.
    ''' </summary>
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' As in the unbounded family, overloads without a time stamp pass Nothing first. These keep
    ''' lower at 0 and forward upper.
    ''' </summary>
    Function PushedDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Function PushedDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Function PushedDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    Function PushedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    Function PushedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    Function PushedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    Function PushedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function
    Function PushedDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    Function PushedDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    Function PushedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function
    Function PushedDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary>
    ''' Single-criterion overloads with an upper bound. For example, PushedDuration(skill, 15)
    ''' forwards (Nothing, Nothing, Undefined, skill, Nothing, 0, 15).
    ''' </summary>
    Function PushedDuration(agent As Struct_Agent, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    Function PushedDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    Function PushedDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    Function PushedDuration(language As Struct_Language, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary>
    ''' With two Integer arguments the first is lower and the second upper. PushedDuration(5, 10)
    ''' forwards 5 and 10 unchanged with every criterion unset, and the overloads below pass both
    ''' bounds through as given.
    ''' </summary>
    Function PushedDuration(lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' PushedDuration(ts, agent, type, 2, 8) forwards (ts, agent, type, Nothing, Nothing, 2, 8).
    ''' </summary>
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary>
    ''' Skill and language with no type again put Undefined in the third slot, and both bounds pass
    ''' through.
    ''' </summary>
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary>
    ''' Leaves only language unset. It differs from the seven-argument form it calls only by the
    ''' Nothing passed for language.
    ''' </summary>
    Function PushedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        Return PushedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

End Class
