Partial Public Class RealtimeAgentStatistics

    ''' <summary>
    ''' Gives back the Minimum of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Each MinRejected shortcut fills the dimensions it does not take with the same
        ' placeholders: Nothing for timeStamp, agent, skill or language, and
        ' ConversationType.Undefined for the conversation type. What these placeholders select is
        ' decided by the key and by getConversationResultData. In this family lower and upper are
        ' always supplied by the caller and are passed through unchanged.
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' The two- and three-filter shortcuts keep the argument order of the seven-argument form:
        ' timeStamp, agent, conversation type, skill, language, then lower and upper. Each
        ' argument a shortcut does take therefore lands in its own slot. New overloads have to
        ' keep this order, or a value ends up under the wrong filter in the cache key.
        Return MinRejected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' The overloads from here on pass Nothing as the timeStamp. Their results are cached under
        ' keys whose timeStamp is Nothing, not under the key of any call that names a timeStamp.
        Return MinRejected(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' The single-filter shortcuts without a timeStamp differ only in the type of their first
        ' argument, so which one runs is chosen by that argument's declared type. The other
        ' dimensions get the usual placeholders.
        Return MinRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        Return MinRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Gives back the Min of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function MinRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal ConversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer
        ' Inside this method the name ConversationType refers to the parameter, not the type,
        ' because Visual Basic names are case-insensitive and the parameter hides the type name.
        Dim l_Result As Integer
        ' All seven arguments go into the key, including lower and upper. So calls that differ
        ' only in the range, or in a single filter, are looked up separately. Whether two keys
        ' count as the same entry is decided by how RealtimeAgentConversationStatisticsKey
        ' compares them. The same key object is used for the cache lookup and for the data query,
        ' so in this method a stored value always belongs to the filter it was computed for.
        Dim keyToGetData As RealtimeAgentConversationStatisticsKey = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' The cache is checked before any data is read. On a miss TryGetValue leaves l_Result at
        ' 0, and one of the branches below then overwrites it.
        If Not MinRejectedResults.TryGetValue(keyToGetData, l_Result) Then
            Dim l_Data = getConversationResultData(keyToGetData)
            ' Min is only reached when there is at least one entry, because Enumerable.Min over an
            ' empty sequence of plain numbers throws. Without this check, a filter that matches
            ' nothing would raise an exception instead of returning 0.
            If l_Data.Count > 0 Then
                ' Only each entry's smallest rejected count is compared. For example, matching
                ' entries with Rejected 3, 1 and 4 give 1, which is then cached and returned.
                l_Result = l_Data.Min(Function(x) x.Value.ConversationHistogram.MinTotalRejected(lower, upper))
            Else
                ' An empty result is reported as 0, so a caller cannot tell "no matching
                ' conversations" from a real minimum of 0. This 0 is cached like any other result.
                l_Result = 0
            End If
            ' On a miss the computed value is stored under the key, and that includes 0 for an
            ' empty result. Later calls with an equal key then skip getConversationResultData
            ' entirely. Nothing in this method removes or refreshes an entry, so a stored minimum
            ' is returned as it is even if the conversation data behind it changes. Two callers
            ' can miss the same key at the same time. In that case both compute, the update
            ' function lets the later write replace the earlier one, and each caller still returns
            ' the value it computed itself.
            MinRejectedResults.AddOrUpdate(keyToGetData, l_Result, Function(key As RealtimeAgentConversationStatisticsKey, value As Integer) l_Result)
        End If
        ' On a hit the value comes from the cache and may be older than the current conversation
        ' data. On a miss it is the value just computed.
        Return l_Result
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected() As Double
        ' The parameterless average passes every placeholder together with lower 0 and upper
        ' Integer.MaxValue. That is the widest range any shortcut in this file asks for.
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp) As Double
        ' None of the AverageRejected shortcuts lets the caller set lower; every overload shown
        ' here passes 0. Overloads without an upper argument pass Integer.MaxValue, the largest
        ' Integer, so they set no upper limit below that.
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Double
        Return AverageRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageRejected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function


    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType) As Double
        ' From here the timeStamp is Nothing, as in the matching MinRejected overloads, while the
        ' agent, type, skill and language slots keep their usual positions.
        Return AverageRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageRejected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal conversationType As ConversationType) As Double
        Return AverageRejected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal skill As GeneralDefinitions.Struct_Skill) As Double
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal language As GeneralDefinitions.Struct_Language) As Double
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal upper As Integer) As Double
        ' A lone Integer argument binds to this overload as upper, not to the overload taking a
        ' ConversationType, because an Integer is an exact match here. Pass a ConversationType
        ' value to filter by type instead. The range passed on is lower 0 and this upper.
        Return AverageRejected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Double
        ' This works like the shortcuts above but takes the caller's upper in place of
        ' Integer.MaxValue. For example, upper 5 passes lower 0 and upper 5, with the named
        ' filters set and the rest left at their placeholders.
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal timeStamp As TimeStamp, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageRejected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function


    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal conversationType As ConversationType, ByVal upper As Integer) As Double
        ' These last overloads pair an agent with one more filter and a caller-given upper. Like
        ' the others here, they pass lower 0 and Nothing for timeStamp.
        Return AverageRejected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal skill As GeneralDefinitions.Struct_Skill, ByVal upper As Integer) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Gives back the Average of all conversations for a given timeStamp
    ''' </summary>
    Public Overloads Function AverageRejected(ByVal agent As GeneralDefinitions.Struct_Agent, ByVal language As GeneralDefinitions.Struct_Language, ByVal upper As Integer) As Double
        Return AverageRejected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
End Class
