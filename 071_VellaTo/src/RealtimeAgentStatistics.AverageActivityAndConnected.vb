' Computes averaged activity figures per time stamp and agent, plus a large family of Connected
' counts, as part of RealtimeAgentStatistics. Both average metrics build a
' RealtimeAgentActionStatisticsKey from an optional time stamp and agent and look it up in that
' metric's own result cache. Only on a miss do they fetch the matching entries through
' getActionResultData, average a value from each entry's ActionHistogram and store the result. The
' caches are instance state shared by every call with an equal key, so once a value is stored,
' later calls get it back. Every Connected overload forwards to the seven-argument Connected,
' filling each omitted filter with Nothing or ConversationType.Undefined and each omitted bound
' with 0 or Integer.MaxValue.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeAgentStatistics
    ''' <summary>
    ''' Unlike AverageActivityDuration, there is no parameterless or time-stamp-only form; this one
    ''' builds its key with Nothing as the time stamp.
    ''' </summary>
    Public Function AverageActivity(agent As Struct_Agent) As Double
        Return getAverageActivity(Nothing, agent)
    End Function
    Public Function AverageActivity(timeStamp As TimeStamp, agent As Struct_Agent) As Double
        Return getAverageActivity(timeStamp, agent)
    End Function
    ''' <summary>
    ''' Shared worker for both public AverageActivity forms: a cache lookup first, then computation
    ''' and storage on a miss, so repeated calls with an equal key cost one dictionary read.
    ''' </summary>
    Private Function getAverageActivity(timeStamp As TimeStamp, agent As Struct_Agent) As Double
        Dim value As Double
        Dim key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        ' A hit returns the stored value as is; this method never recomputes or refreshes an entry
        ' once it is stored, so later changes to the underlying data are not seen for that key.
        If Not AverageActivityResults.TryGetValue(key, value) Then
            Dim matchedEntries = getActionResultData(key)
            If matchedEntries.Count > 0 Then
                ' The result is an unweighted mean of each matched entry's own AverageActivity, so
                ' every entry counts once regardless of how much activity lies behind it; for
                ' example, entries averaging 0.2 and 0.6 give 0.4.
                value = matchedEntries.Average(Function(Entry) Entry.Value.ActionHistogram.AverageActivity())
            Else
                ' No matching entries yields 0 rather than an exception from Average on an empty
                ' sequence, and that 0 is cached like any other result.
                value = 0
            End If

            ' If another call stored a value for this key after the TryGetValue above, the update
            ' function ignores both the key and the existing value and writes this call's value,
            ' so the last writer wins.
            AverageActivityResults.AddOrUpdate(key, value, Function(k, v) value)
        End If

        Return value
    End Function


    ''' <summary>
    ''' Passing Nothing for both parts of the key gives the broadest lookup this file offers; it is
    ''' cached under its own key like every other combination.
    ''' </summary>
    Public Function AverageActivityDuration() As TimeSpan
        Return getAverageActivityDuration(Nothing, Nothing)
    End Function
    Public Function AverageActivityDuration(timeStamp As TimeStamp) As TimeSpan
        Return getAverageActivityDuration(timeStamp, Nothing)
    End Function
    Public Function AverageActivityDuration(agent As Struct_Agent) As TimeSpan
        Return getAverageActivityDuration(Nothing, agent)
    End Function
    Public Function AverageActivityDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Return getAverageActivityDuration(timeStamp, agent)
    End Function
    ''' <summary>
    ''' Follows the same lookup-then-compute pattern as getAverageActivity, but against a separate
    ''' cache, so the two metrics never share stored results.
    ''' </summary>
    Private Function getAverageActivityDuration(timeStamp As TimeStamp, agent As Struct_Agent) As TimeSpan
        Dim value As TimeSpan
        Dim key As New RealtimeAgentActionStatisticsKey(timeStamp, agent)

        If Not AverageActivityDurationResults.TryGetValue(key, value) Then
            Dim matchedEntries = getActionResultData(key)
            If matchedEntries.Count > 0 Then
                ' The durations are averaged as tick counts, which Average returns as a Double,
                ' and CLng converts the mean back to whole ticks with banker's rounding. For
                ' example, 10 and 15 ticks average to 12.5, which becomes 12 ticks.
                value = New TimeSpan(CLng(matchedEntries.Average(Function(Entry) Entry.Value.ActionHistogram.AverageActivityDuration().Ticks)))
            Else
                ' An empty match gives a zero duration instead of failing, and the zero is cached
                ' for the key.
                value = TimeSpan.Zero
            End If

            ' As with AverageActivity, the update function overwrites any concurrently stored
            ' value with this call's result.
            AverageActivityDurationResults.AddOrUpdate(key, value, Function(k, v) value)
        End If

        Return value
    End Function

#Region "Overloads Connected"

    ''' <summary>
    ''' Counts with no filters at all: Nothing for time stamp, agent, skill and language,
    ''' ConversationType.Undefined for the type, and the bounds 0 through Integer.MaxValue.
    ''' </summary>
    Public Function Connected() As Integer
        ' Each overload in this region differs only in which of the seven arguments it passes
        ' through, so any change to the target's parameter order must be repeated in every
        ' forwarding call.
        Return Connected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads with no bound parameters all pass 0 and Integer.MaxValue as the last two
    ''' arguments.
    ''' </summary>
    Public Function Connected(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return Connected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Connected(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Connected(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Connected(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Connected(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Connected(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Connected(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Overloads from here on omit the time stamp and pass Nothing in its place, the same value a
    ''' caller could pass explicitly to a time-stamped form.
    ''' </summary>
    Public Function Connected(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return Connected(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(agent As Struct_Agent, language As Struct_Language) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Connected(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return Connected(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Connected(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return Connected(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(conversationType As ConversationType, language As Struct_Language) As Integer
        Return Connected(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return Connected(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function Connected(skill As Struct_Skill, language As Struct_Language) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter forms: because agent, conversation type, skill and language have distinct
    ''' parameter types, the argument's type alone picks which slot receives it.
    ''' </summary>
    Public Function Connected(agent As Struct_Agent) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(conversationType As ConversationType) As Integer
        Return Connected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(skill As Struct_Skill) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function Connected(language As Struct_Language) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' A lone Integer argument binds here and becomes the upper bound, while the lower bound stays
    ''' 0; Connected(5), for example, forwards 0 and 5.
    ''' </summary>
    Public Function Connected(upper As Integer) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Overloads with one trailing Integer always treat it as the upper bound and fix the lower
    ''' bound at 0.
    ''' </summary>
    Public Function Connected(timeStamp As TimeStamp, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Connected(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Connected(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Connected(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' The time-stamp-free upper-bound forms mirror the time-stamped ones above, with Nothing
    ''' forwarded as the time stamp.
    ''' </summary>
    Public Function Connected(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return Connected(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Connected(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Connected(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    Public Function Connected(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function Connected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Connected(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Connected(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Connected(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Connected(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Connected(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    Public Function Connected(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return Connected(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function Connected(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return Connected(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    Public Function Connected(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Connected(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function Connected(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Here the trailing Integer is again the upper bound; a second Integer is needed to set a
    ''' lower bound.
    ''' </summary>
    Public Function Connected(agent As Struct_Agent, upper As Integer) As Integer
        Return Connected(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function Connected(conversationType As ConversationType, upper As Integer) As Integer
        Return Connected(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function Connected(skill As Struct_Skill, upper As Integer) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function Connected(language As Struct_Language, upper As Integer) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The only lower-bound form without a time stamp; two Integers are read as lower then upper,
    ''' so Connected(2, 8) forwards 2 and 8.
    ''' </summary>
    Public Function Connected(lower As Integer, upper As Integer) As Integer
        Return Connected(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The remaining lower-bound forms all require a time stamp; a caller without one can pass
    ''' Nothing, which is what the time-stamp-free overloads forward anyway.
    ''' </summary>
    Public Function Connected(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Connected(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return Connected(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' This is the widest lower-bound form: it carries every filter except conversation type, which
    ''' is fixed at ConversationType.Undefined.
    ''' </summary>
    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Lower-bound forms combining conversation type with skill or language, or any filter without
    ''' a time stamp, do not exist here; such calls must go through the seven-argument Connected
    ''' directly.
    ''' </summary>
    Public Function Connected(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return Connected(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

#End Region

End Class
