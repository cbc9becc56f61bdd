' Counts unique presented conversations for any mix of time stamp, agent, conversation type, skill
' and language filters, within a lower and upper bound. Every UniquePresented overload forwards
' its arguments by position to the seven-argument UniquePresented. Filters it does not take are
' passed as Nothing, and a missing conversation type is passed as ConversationType.Undefined. That
' core method builds a key from all seven values and looks it up in UniquePresentedResults. On a
' miss it sums the histogram counts of the entries returned by getConversationResultData and
' stores the sum under that key. The MaxUniquePresented overloads forward the same way to the
' seven-argument MaxUniquePresented, always with lower set to 0 and with upper set either to
' Integer.MaxValue or to the caller's value.
Option Explicit On
Option Strict On
Imports VellaTo.GeneralDefinitions
Imports System.Collections.Concurrent
Imports System.ServiceModel
Imports ProtoBuf
Imports RentaRen

Partial Public Class RealtimeAgentStatistics
#Region "Unique Presented"

#Region "UniquePresented(...)"

    ''' <summary>
    ''' Keeps the time stamp, agent and conversation type, and sends Nothing for both skill and
    ''' language. The core method therefore builds a key whose skill and language slots are empty,
    ''' and a later call with the same three filters and the same bounds reuses that cached entry.
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' When the conversation type is omitted, its slot is filled with ConversationType.Undefined.
    ''' Every overload in this file uses that same value for an omitted type, so calls that differ
    ''' only in which overload they used still build the same key.
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the conversation type is defaulted here. UniquePresented(ts, a, s, l, 1, 4) becomes
    ''' UniquePresented(ts, a, Undefined, s, l, 1, 4).
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill is passed as Nothing and language is kept, which is the mirror image of the overload
    ''' that takes a skill but no language.
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both conversation type and skill are kept, and only language is passed as Nothing.
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Conversation type and language are kept, and skill goes as Nothing in the fourth position.
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here the agent slot is Nothing, so these overloads filter by time stamp and the other
    ''' dimensions without naming one agent.
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the agent is omitted. The call becomes UniquePresented(ts, Nothing, t, s, l, lower,
    ''' upper).
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Both the agent and the skill positions are filled with Nothing.
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent is passed as Nothing and the conversation type as Undefined, leaving time stamp, skill
    ''' and language as the filters.
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' From here the time-stamp slot is Nothing, so the key carries no time stamp and the selection
    ''' depends only on the remaining filters and the bounds.
    ''' </summary>
    Public Overloads Function UniquePresented(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' The agent and skill are kept, while the type is Undefined and language is Nothing.
    ''' </summary>
    Public Overloads Function UniquePresented(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' UniquePresented(a, l, 0, 2) becomes UniquePresented(Nothing, a, Undefined, Nothing, l, 0,
    ''' 2).
    ''' </summary>
    Public Overloads Function UniquePresented(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are kept, and only the time stamp and the type are defaulted.
    ''' </summary>
    Public Overloads Function UniquePresented(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Language is the only filter left empty besides the time stamp.
    ''' </summary>
    Public Overloads Function UniquePresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and time stamp are left empty, while agent, type and language are passed through.
    ''' </summary>
    Public Overloads Function UniquePresented(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This overload sets every filter except the time stamp.
    ''' </summary>
    Public Overloads Function UniquePresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ' ---

    Public Overloads Function UniquePresented(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        ' Neither a time stamp nor an agent is given, so both of the first two positions are
        ' Nothing.
        Return UniquePresented(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only conversation type and language are kept.
    ''' </summary>
    Public Overloads Function UniquePresented(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' Type, skill and language are kept, and the time stamp and agent are Nothing.
    ''' </summary>
    Public Overloads Function UniquePresented(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Skill and language are kept, the type is Undefined, and the time stamp and agent are
    ''' Nothing.
    ''' </summary>
    Public Overloads Function UniquePresented(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' Single-filter overloads start here. UniquePresented(a, 1, 3) becomes
    ''' UniquePresented(Nothing, a, Undefined, Nothing, Nothing, 1, 3).
    ''' </summary>
    Public Overloads Function UniquePresented(agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the conversation type is set, and every other filter slot is Nothing.
    ''' </summary>
    Public Overloads Function UniquePresented(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the skill is set. The type goes as Undefined and the other three filters as Nothing.
    ''' </summary>
    Public Overloads Function UniquePresented(skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' Only the language is set, and it lands in the fifth position.
    ''' </summary>
    Public Overloads Function UniquePresented(language As Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' This is the method all the overloads above reach. Inside it, the parameter named
    ''' ConversationType hides the type of the same name, so the key is built from the caller's
    ''' value. Because lower and upper are part of the key, a call with bounds 0 to 10 and one with
    ''' 0 to 20 for the same filters are cached as two separate entries.
    ''' </summary>
    Public Overloads Function UniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
        ' own optimized search
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
        ' The variable receives the stored value on a cache hit, or the freshly computed sum on a
        ' miss.
        Dim result As Integer
        ' On a hit for an equal key, the stored number is returned without calling
        ' getConversationResultData or touching any histogram.
        If Not UniquePresentedResults.TryGetValue(key, result) Then
            ' The whole key, bounds included, is handed over, so the entries are selected by the
            ' same values the result is cached under.
            Dim data = getConversationResultData(key)
            ' When no entries match, the result is 0, and that 0 is still stored so the next equal
            ' call hits the cache.
            If data.Count() > 0 Then
                ' Each entry contributes its histogram's count between lower and upper. For
                ' example, entries giving 2, 0 and 5 produce 7. LINQ Sum over Integer uses checked
                ' arithmetic, so a total above Integer.MaxValue throws OverflowException before
                ' anything is stored.
                result = data.Sum(Function(entry) entry.Value.ConversationHistogram.UniquePresented(lower, upper))
            Else
                result = 0
            End If
            ' If another caller stored a value for an equal key between the lookup and this line,
            ' the update function replaces it with this call's result. The later computation
            ' therefore wins instead of the add failing.
            UniquePresentedResults.AddOrUpdate(key, result, Function(akey, oldvalue) result)
        End If
        ' The returned value is the same one left in UniquePresentedResults for this key.
        Return result
    End Function

#End Region
#Region "MaxUniquePresented(...)"

    ''' <summary>
    ''' All MaxUniquePresented overloads pass lower as 0. Those without an upper argument pass
    ''' Integer.MaxValue, covering 0 to the largest Integer. This one leaves every filter empty and
    ''' the type Undefined.
    ''' </summary>
    Public Function MaxUniquePresented() As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload filters by time stamp only.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload filters by time stamp and agent, with the type Undefined and skill and
    ''' language Nothing.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload filters by time stamp and conversation type, with the agent slot Nothing.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The skill goes in the fourth position and language stays Nothing.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, language As Struct_Language) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' MaxUniquePresented(ts, a, t) becomes MaxUniquePresented(ts, a, t, Nothing, Nothing, 0,
    ''' Integer.MaxValue).
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxUniquePresented(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Every filter except the conversation type is kept.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only language is left empty.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniquePresented(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniquePresented(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' The agent slot is Nothing and the type and skill are kept.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language are kept, and the type is Undefined.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here the time stamp is Nothing, so these overloads use only agent and dimension
    ''' filters.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(agent As Struct_Agent, skill As Struct_Skill) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(agent As Struct_Agent, language As Struct_Language) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Agent, skill and language are kept, with the time stamp Nothing and the type Undefined.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' This overload sets every filter except the time stamp, still over the full 0 to
    ''' Integer.MaxValue range.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ' ---

    Public Function MaxUniquePresented(conversationType As ConversationType, skill As Struct_Skill) As Integer
        ' Neither a time stamp nor an agent is given.
        Return MaxUniquePresented(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(conversationType As ConversationType, language As Struct_Language) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Skill and language are kept, and the type is Undefined.
    ''' </summary>
    Public Function MaxUniquePresented(skill As Struct_Skill, language As Struct_Language) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Single-filter overloads over the full range start here.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the conversation type is set.
    ''' </summary>
    Public Function MaxUniquePresented(conversationType As ConversationType) As Integer
        Return MaxUniquePresented(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    Public Function MaxUniquePresented(skill As Struct_Skill) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Only the language is set.
    ''' </summary>
    Public Function MaxUniquePresented(language As Struct_Language) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' From here each overload takes an upper bound, while lower stays 0. A call with one Integer
    ''' argument resolves here rather than to a filter overload. MaxUniquePresented(25) becomes
    ''' MaxUniquePresented(Nothing, Nothing, Undefined, Nothing, Nothing, 0, 25).
    ''' </summary>
    Public Function MaxUniquePresented(upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' This overload takes a time stamp and an upper bound, with every other filter empty.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp and agent are kept, and the caller's upper replaces Integer.MaxValue.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, agent and type are kept, with skill and language Nothing.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Every filter but the type is kept, together with the caller's upper.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Only language is Nothing, and the range runs from 0 to upper.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' The agent is Nothing, and type and skill are kept.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    Public Function MaxUniquePresented(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Time stamp, skill and language are kept, and the type is Undefined.
    ''' </summary>
    Public Function MaxUniquePresented(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' From here the time stamp is Nothing. MaxUniquePresented(a, t, 30) becomes
    ''' MaxUniquePresented(Nothing, a, t, Nothing, Nothing, 0, 30).
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    Public Function MaxUniquePresented(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' Agent and language are kept, and skill is Nothing in the fourth position.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, skill and language are kept with the caller's upper.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' Agent, type and skill are kept, and only the time stamp and language are Nothing.
    ''' </summary>
    Public Function MaxUniquePresented(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
        Return MaxUniquePresented(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

#End Region
#End Region

End Class
