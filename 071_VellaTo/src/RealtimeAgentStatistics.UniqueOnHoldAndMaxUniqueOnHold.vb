' Counts unique on-hold conversations for realtime agent statistics, filtered by any mix of time
' stamp, agent, conversation type, skill and language, and limited by a lower and upper bound
' passed to the conversation histogram. Every UniqueOnHold overload forwards to the seven-argument
' UniqueOnHold. Filters an overload does not take go on as Nothing, or as
' ConversationType.Undefined for the type, and a missing lower bound becomes 0. That core builds a
' RealtimeAgentConversationStatisticsKey from all seven values, returns a stored total from
' UniqueOnHoldResults when one exists, and otherwise sums the matching histograms and stores the
' result. Every MaxUniqueOnHold overload forwards to a seven-argument MaxUniqueOnHold with lower 0
' and upper set to either Integer.MaxValue or the caller's bound.
Imports System.Collections.Concurrent

Partial Public Class RealtimeAgentStatistics

#Region "Unique On Hold"

#Region "Overloads 9 -> 0"

#Region "0 Members"

#Region "6 Members"

    ''' <summary>
    ''' Lower is fixed at 0 here, so only upper limits the range; for example UniqueOnHold(skill,
    ''' language, 10) reaches the core as (Nothing, Nothing, Undefined, skill, language, 0, 10).
    ''' </summary>
    Public Overloads Function UniqueOnHold(skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language,
                                           upper As Integer) As Integer
        ' The cache key is built from all seven forwarded values, so this call shares its stored
        ' result with UniqueOnHold(skill, language, 0, upper), which forwards exactly the same
        ' arguments.
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent is the only filter and lower is 0; UniqueOnHold(agent, upper) and UniqueOnHold(agent,
    ''' 0, upper) forward identical arguments and so read and write the same cache entry.
    ''' </summary>
    Public Overloads Function UniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Conversation type is the only filter; time stamp, agent, skill and language go on as
    ''' Nothing, and the range starts at 0.
    ''' </summary>
    Public Overloads Function UniqueOnHold(conversationType As ConversationType,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Skill is the only filter, with the range running from 0 to upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(skill As GeneralDefinitions.Struct_Skill,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Language is the only filter, with the range running from 0 to upper.
    ''' </summary>
    Public Overloads Function UniqueOnHold(language As GeneralDefinitions.Struct_Language,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' No filter is set, so only the bounds vary; UniqueOnHold(2, 8) forwards (Nothing, Nothing,
    ''' Undefined, Nothing, Nothing, 2, 8), and each distinct pair of bounds gets its own cache
    ''' entry.
    ''' </summary>
    Public Overloads Function UniqueOnHold(lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

#End Region

#Region "7 Members"

    ''' <summary>
    ''' Every overload from here through the time stamp, skill and language form takes a time stamp
    ''' first and passes both bounds through unchanged. Any filter missing from the signature is
    ''' forwarded as Nothing, or as ConversationType.Undefined for the type.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus agent; conversation type, skill and language are left unset.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           agent As GeneralDefinitions.Struct_Agent,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus conversation type; agent, skill and language are left unset.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           conversationType As ConversationType,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus skill; agent, conversation type and language are left unset.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp plus language; agent, conversation type and skill are left unset.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type; skill and language go on as Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           agent As GeneralDefinitions.Struct_Agent,
                                           conversationType As ConversationType,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill; conversation type stays Undefined and language is Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           agent As GeneralDefinitions.Struct_Agent,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

#End Region

#Region "8 Members"

    ''' <summary>
    ''' Sets every filter except conversation type, which is forwarded as Undefined.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           agent As GeneralDefinitions.Struct_Agent,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp,
                            agent, ConversationType.Undefined, skill, language,
                            lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language; conversation type is Undefined and skill is Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           agent As GeneralDefinitions.Struct_Agent,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill; only language is left as Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           agent As GeneralDefinitions.Struct_Agent,
                                           conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and language; only skill is left as Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           agent As GeneralDefinitions.Struct_Agent,
                                           conversationType As ConversationType,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill, with no agent filter.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Sets every filter except agent, which is forwarded as Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language; agent and skill are Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           conversationType As ConversationType,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language; agent is Nothing and conversation type is Undefined.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

#End Region

#End Region

#Region "1 Members"

#Region "6 Members"

    ''' <summary>
    ''' Every overload in this group takes an agent but no time stamp, so timeStamp reaches the key
    ''' as Nothing, while both bounds come from the caller.
    ''' </summary>
    Public Overloads Function UniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                           conversationType As ConversationType,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and skill; conversation type is Undefined and language is Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent and language; conversation type is Undefined and skill is Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language; conversation type is forwarded as Undefined.
    ''' </summary>
    Public Overloads Function UniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill; language is forwarded as Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                           conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language; skill is forwarded as Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                           conversationType As ConversationType,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Only the time stamp is left as Nothing, so this is the fullest set of filters available
    ''' without one.
    ''' </summary>
    Public Overloads Function UniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                           conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

#End Region

#Region "5 Members"

    ''' <summary>
    ''' Overloads from here on take neither a time stamp nor an agent, so both reach the key as
    ''' Nothing; this one filters by conversation type and skill.
    ''' </summary>
    Public Overloads Function UniqueOnHold(conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type and language; skill is Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(conversationType As ConversationType,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language all set, with time stamp and agent left as Nothing.
    ''' </summary>
    Public Overloads Function UniqueOnHold(conversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language with conversation type Undefined; this forwards the same arguments as the
    ''' (skill, language, upper) overload when lower is 0.
    ''' </summary>
    Public Overloads Function UniqueOnHold(skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Forwards like the (agent, upper) overload, except that the caller sets lower instead of it
    ''' being fixed at 0.
    ''' </summary>
    Public Overloads Function UniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Forwards like the (conversationType, upper) overload, except that the caller supplies lower.
    ''' </summary>
    Public Overloads Function UniqueOnHold(conversationType As ConversationType,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Forwards like the (skill, upper) overload, except that the caller supplies lower.
    ''' </summary>
    Public Overloads Function UniqueOnHold(skill As GeneralDefinitions.Struct_Skill,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Forwards like the (language, upper) overload, except that the caller supplies lower.
    ''' </summary>
    Public Overloads Function UniqueOnHold(language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer
        Return UniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Computes the on-hold total for one combination of filters and bounds and stores it in
    ''' UniqueOnHoldResults under a key made from all seven inputs. The first call for a key asks
    ''' getConversationResultData for the matching entries and adds up their histogram counts. Later
    ''' calls with an equal key return the stored number without looking at the data again. Nothing
    ''' in this file removes or refreshes a stored total.
    ''' </summary>
    Public Overloads Function UniqueOnHold(timeStamp As TimeStamp,
                                           agent As GeneralDefinitions.Struct_Agent,
                                           ConversationType As ConversationType,
                                           skill As GeneralDefinitions.Struct_Skill,
                                           language As GeneralDefinitions.Struct_Language,
                                           lower As Integer,
                                           upper As Integer) As Integer

        ' The anonymous object keeps the result and copies of the bounds together, so the With
        ' block can pass .onHold ByRef to TryGetValue and the Sum lambda can read .lower and
        ' .upper. onHold starts at 0.
        With New With {.onHold = 0, .lower = lower, .upper = upper}
            ' Both bounds are part of the key, so calls that differ only in range are stored
            ' separately; for example, (…, 0, 5) and (…, 0, 6) are computed and cached apart.
            Dim onHoldKey As New RealtimeAgentConversationStatisticsKey(timeStamp,
                                                                        agent, ConversationType, skill, language,
                                                                        .lower, .upper)
            ' On a hit, TryGetValue writes the stored total back into .onHold through VB's
            ' copy-back for ByRef properties, and the whole computation below is skipped.
            If Not Me.UniqueOnHoldResults.TryGetValue(onHoldKey, .onHold) Then
                ' The result lookup receives the same key that indexes the cache, so the stored
                ' total always matches the filters and bounds it was computed from.
                Dim onHold = getConversationResultData(onHoldKey)
                ' An empty collection is recorded as 0. That zero is stored like any other total,
                ' so later calls with this key return 0 from the cache and do not query the data
                ' again.
                If onHold.Count > 0 Then
                    ' Each entry in the returned collection adds its unique on-hold count over the
                    ' bins in lower..upper. For example, entries with 2, 0 and 1 give 3.
                    .onHold = onHold.Sum(Function(v) v.Value.ConversationHistogram.UniqueOnHold(.lower, .upper))
                Else
                    .onHold = 0
                End If
                ' When another thread has added the same key since the TryGetValue miss, the
                ' update function replaces that value with this thread's total, so the last
                ' writer's number is the one kept.
                UniqueOnHoldResults.AddOrUpdate(onHoldKey, .onHold, Function(k, v) .onHold)
            End If
            ' Assigning to the function name sets the return value, which is handed back when End
            ' Function is reached after the With block ends.
            UniqueOnHold = .onHold
        End With
    End Function

#End Region

#End Region

#Region "MaxUniqueOnHold"

#Region "Overloads 9 -> 0"

#Region "0 Members"

#Region "6 Members"

    ''' <summary>
    ''' With no arguments, every filter is empty and the range runs from 0 to Integer.MaxValue, the
    ''' widest bounds an Integer permits.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold() As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp is the only filter; agent, skill and language go on as Nothing and conversation
    ''' type as Undefined.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp plus agent, over the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp plus conversation type, over the full range.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              conversationType As ConversationType) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp plus skill, over the full range.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp plus language, over the full range.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "7 Members"

    ''' <summary>
    ''' Time stamp, agent and conversation type; skill and language are Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent,
                                              conversationType As ConversationType) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill; conversation type is Undefined and language is Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent,
                                              skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

#End Region

#Region "8 Members"

    ''' <summary>
    ''' Sets every filter except conversation type, which is forwarded as Undefined, with the range
    ''' fixed at 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent,
                                              skill As GeneralDefinitions.Struct_Skill,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(timeStamp,
                               agent, ConversationType.Undefined, skill, language,
                               0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent and language; skill is Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and skill; language is Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent,
                                              conversationType As ConversationType,
                                              skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, agent, conversation type and language; skill is Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent,
                                              conversationType As ConversationType,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and skill, with no agent filter.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              conversationType As ConversationType,
                                              skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Sets every filter except agent, which is forwarded as Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              conversationType As ConversationType,
                                              skill As GeneralDefinitions.Struct_Skill,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, conversation type and language; agent and skill are Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              conversationType As ConversationType,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language; conversation type is Undefined.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              skill As GeneralDefinitions.Struct_Skill,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

#End Region

#Region "1 Members"

#Region "6 Members"

    ''' <summary>
    ''' Overloads in this group take an agent but no time stamp, so timeStamp is forwarded as
    ''' Nothing and the range is 0 to Integer.MaxValue.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                              conversationType As ConversationType) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and skill, with conversation type Undefined and language Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                              skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent and language, with conversation type Undefined and skill Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language, with conversation type Undefined.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                              skill As GeneralDefinitions.Struct_Skill,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, conversation type and skill, with language Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                              conversationType As ConversationType,
                                              skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, conversation type and language, with skill Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                              conversationType As ConversationType,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the time stamp is set.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As GeneralDefinitions.Struct_Agent,
                                              conversationType As ConversationType,
                                              skill As GeneralDefinitions.Struct_Skill,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "5 Members"

    ''' <summary>
    ''' Neither a time stamp nor an agent is given from here on; this one filters by conversation
    ''' type and skill.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType,
                                              skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type and language; skill is Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type, skill and language; only time stamp and agent are Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType,
                                              skill As GeneralDefinitions.Struct_Skill,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language, with conversation type forwarded as Undefined.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(skill As GeneralDefinitions.Struct_Skill,
                                              language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent alone, over the full 0 to Integer.MaxValue range.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(agent As GeneralDefinitions.Struct_Agent) As Integer
        Return MaxUniqueOnHold(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Conversation type alone; every other filter is forwarded as Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(conversationType As ConversationType) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill alone; conversation type is Undefined.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Language alone; conversation type is Undefined.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(language As GeneralDefinitions.Struct_Language) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#End Region

#End Region

#Region "Upper Bound"

    ''' <summary>
    ''' The overloads in this group match the filter sets above, but the caller caps the range while
    ''' lower stays 0; MaxUniqueOnHold(20) forwards (Nothing, Nothing, Undefined, Nothing, Nothing,
    ''' 0, 20).
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(upper As Integer) As Integer
        Return MaxUniqueOnHold(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp filter with a caller-chosen upper bound.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent, with the range running from 0 to upper.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent,
                                              upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and conversation type, with the range running from 0 to upper.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              conversationType As ConversationType,
                                              upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and skill, with the range running from 0 to upper.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              skill As GeneralDefinitions.Struct_Skill,
                                              upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and language, with the range running from 0 to upper.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              language As GeneralDefinitions.Struct_Language,
                                              upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and conversation type, with skill and language Nothing and the range
    ''' running from 0 to upper.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent,
                                              conversationType As ConversationType,
                                              upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and skill, with conversation type Undefined and language Nothing.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent,
                                              skill As GeneralDefinitions.Struct_Skill,
                                              upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Sets every filter except conversation type, with the range running from 0 to upper; it
    ''' matches the four-filter overload above except for the cap.
    ''' </summary>
    Public Overloads Function MaxUniqueOnHold(timeStamp As TimeStamp,
                                              agent As GeneralDefinitions.Struct_Agent,
                                              skill As GeneralDefinitions.Struct_Skill,
                                              language As GeneralDefinitions.Struct_Language,
                                              upper As Integer) As Integer
        Return MaxUniqueOnHold(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

#End Region

#End Region

#End Region

End Class
