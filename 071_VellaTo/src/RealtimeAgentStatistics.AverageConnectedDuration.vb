Imports System.Collections.Concurrent
Imports System.Linq.Expressions
Imports System.Runtime
Imports Microsoft.SqlServer
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports Microsoft.SqlServer.Server


Partial Public Class RealtimeAgentStatistics

#Region " Average Connected*Duration "

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, upper As Integer) As TimeSpan
        ' Overloads that take only upper always pass 0 as lower. Filters they do not take are
        ' passed as Nothing, or ConversationType.Undefined for the conversation type. A call here
        ' builds exactly the same key as the full overload called with those values, so both share
        ' one cache entry.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As TimeSpan
        ' Same as the timeStamp-only form with an agent added. conversationType stays Undefined
        ' and skill and language stay Nothing, so this key differs from one that also names a
        ' type, skill or language.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As TimeSpan
        ' The conversation type is the only filter besides timeStamp. Passing
        ' ConversationType.Undefined here builds the same key as the timeStamp-only overload
        ' above.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As TimeSpan
        ' Struct_Skill and Struct_Language are separate parameter types, so overload resolution
        ' picks skill or language by the argument's type, not its position.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        ' The skill/language pair with an agent and no conversation type. The two arguments keep
        ' the order skill then language in the full call, whichever overload is used.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        ' With three filters plus timeStamp, only language is left as Nothing. Note the argument
        ' order of the full call: agent, conversationType, skill, language.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As TimeSpan
        ' Overloads without a timeStamp pass Nothing for it, so their keys never match a key built
        ' with a real TimeStamp. A time-slotted result and an unslotted one are cached separately
        ' even when the other filters agree.
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        ' The widest form without a timeStamp: every filter except the time slot is given, and
        ' lower is still fixed at 0.
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(conversationType As ConversationType, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(skill As Struct_Skill, language As Struct_Language, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, upper As Integer) As TimeSpan
        ' Agent-only form: timeStamp and skill/language are Nothing, the type is Undefined, and
        ' lower is 0. Its cache entry is separate from any entry that includes a time slot.
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(conversationType As ConversationType, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(skill As Struct_Skill, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(language As Struct_Language, upper As Integer) As TimeSpan
        ' The last of the upper-only overloads. From here on, overloads take both bounds
        ' explicitly.
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(lower As Integer, upper As Integer) As TimeSpan
        ' The only overload where the bounds are the sole inputs. Every other filter is Nothing or
        ' Undefined, so the key varies only in lower and upper.
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, lower As Integer, upper As Integer) As TimeSpan
        ' From here, each overload mirrors one of the upper-only overloads above and passes lower
        ' through unchanged. Calling one of these with lower = 0 builds the same key as its
        ' upper-only counterpart and so returns the same cached value.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        ' The agent is forwarded with the caller's bounds. The conversation type stays Undefined
        ' and skill/language stay Nothing.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        ' Two filters plus timeStamp and both bounds. Skill and language are left Nothing, so this
        ' key is distinct from the five- and six-filter forms below.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' Agent, skill and language with explicit bounds. ConversationType.Undefined fills the
        ' type position of the full call.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' Everything except the agent, which is passed as Nothing between timeStamp and
        ' conversationType.
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        ' The forms from here to the end of the region take both bounds but no timeStamp.
        ' timeStamp is Nothing, so they share no cache entries with the time-slotted forms.
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' Every filter except the time slot, with caller-supplied bounds. This is the widest form
        ' without a timeStamp.
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="agent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(agent As Struct_Agent, lower As Integer, upper As Integer) As TimeSpan
        ' Single-filter forms with both bounds. The filters not taken keep the same placeholders
        ' used throughout: Nothing, or ConversationType.Undefined.
        AverageConnectedDuration = AverageConnectedDuration(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(conversationType As ConversationType, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(skill As Struct_Skill, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        AverageConnectedDuration = AverageConnectedDuration(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary>
    ''' returns the averageConnectedDuration of the conversations for the specified key
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="ConversationType"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AverageConnectedDuration(timeStamp As TimeStamp, agent As Struct_Agent, ConversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As TimeSpan
        ' This is the single overload that does the work; every other AverageConnectedDuration
        ' overload forwards here. All seven filter values, including lower and upper, go into the
        ' key. Two calls share a cached result only when their keys compare equal, so changing any
        ' one value, even just a bound, gives a separate cache entry and a fresh computation.
        Dim key As New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)

        ' The cache is checked first and written straight into the return value. On a hit, the
        ' stored TimeSpan is returned without calling getConversationResultData again, so this
        ' method never refreshes an existing entry. On a miss, TryGetValue leaves the return value
        ' at TimeSpan.Zero, and both branches below overwrite it.
        If Not AverageConnectedDurationResults.TryGetValue(key, AverageConnectedDuration) Then
            ' The data is fetched with the same key that is used for the cache, so the cached
            ' value and the data it was computed from always describe the same filter. Each item
            ' is read through .Value below, so the result is treated as a sequence of key/value
            ' pairs whose values hold a conversation histogram.
            Dim ConversationResult = Me.getConversationResultData(key)

            ' Enumerable.Average throws InvalidOperationException on an empty sequence, so this
            ' guard is needed. When no conversation matches the key, the result is TimeSpan.Zero.
            ' A caller therefore cannot tell "no conversations" from "conversations averaging
            ' zero"; the zero is also cached like any other result.
            If ConversationResult.Count > 0 Then
                ' Each entry counts once, however long it was: this is the mean of the per-entry
                ' average connected durations over the bins in lower..upper, not total time divided by some
                ' other count. Average over Long ticks returns a Double, and CLng rounds it back
                ' to whole ticks with VB's round-half-to-even rule. Example: averages of 90 s and
                ' 120 s are 900,000,000 and 1,200,000,000 ticks, their mean is 1,050,000,000
                ' ticks, giving 105 s. Averages of 1, 1 and 2 ticks give 1.33 and become 1 tick.
                AverageConnectedDuration = New TimeSpan(CLng(ConversationResult.Average(Function(item) item.Value.ConversationHistogram.AverageConnectedDuration(lower, upper).Ticks)))
            Else
                AverageConnectedDuration = TimeSpan.Zero
            End If

            ' Reached only after a miss. If two threads miss the same key at the same time, both
            ' compute, and the later AddOrUpdate replaces the earlier value. The update lambda
            ' ignores the stored value and returns this call's result, so each caller always gets
            ' the value it computed itself, even if the cache ends up holding the other thread's
            ' result.
            AverageConnectedDurationResults.AddOrUpdate(key, AverageConnectedDuration, Function(k, v) AverageConnectedDuration)
        End If
    End Function

#End Region

#Region " Ignored "

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored() As Integer
        ' Unlike AverageConnectedDuration, no Ignored overload takes bounds. Every one passes 0
        ' and Integer.MaxValue, so callers cannot narrow the count by the lower/upper values. This
        ' form also passes Nothing for timeStamp and every other filter, and Undefined for the
        ' type.
        Ignored = Ignored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp) As Integer
        ' Narrows the count only by time slot. The other filters use the same placeholders as
        ' above, and the bounds stay at 0 and Integer.MaxValue.
        Ignored = Ignored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
        ' With an agent given, the remaining filters stay Nothing or Undefined. The count covers
        ' that agent's unfinished conversations in the slot, across all types, skills and
        ' languages.
        Ignored = Ignored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
        ' The type-filtered count. ConversationType.Undefined, as used by the other overloads, is
        ' the value meaning "no type given", so passing it here gives the timeStamp-only count.
        Ignored = Ignored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
        Ignored = Ignored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp, language As Struct_Language) As Integer
        ' Skill and language are distinguished by parameter type, as in the average overloads.
        ' This is the last single-filter Ignored overload.
        Ignored = Ignored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
        ' From here, Ignored overloads combine an agent with one or two more filters. All of them
        ' take a timeStamp, and none take a bound.
        Ignored = Ignored(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
        Ignored = Ignored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="skill"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
        ' Agent with both skill and language. The type position is filled with
        ' ConversationType.Undefined in the full call.
        Ignored = Ignored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
        Ignored = Ignored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="skill"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
        ' With agent, type and skill given, only language is Nothing. The bounds stay fixed at 0
        ' and Integer.MaxValue.
        Ignored = Ignored(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function

    ''' <summary>
    ''' the number of non-finished conversations
    ''' </summary>
    ''' <param name="timeStamp"></param>
    ''' <param name="agent"></param>
    ''' <param name="conversationType"></param>
    ''' <param name="language"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Ignored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
        ' The last Ignored overload. Skill is Nothing and language is passed in the fifth
        ' position, matching the argument order of the full call.
        Ignored = Ignored(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function

#End Region

End Class
