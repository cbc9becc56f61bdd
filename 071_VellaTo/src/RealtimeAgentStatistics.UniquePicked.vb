Option Strict On

Imports System.Collections.Concurrent
Imports ProtoBuf

Partial Class RealtimeAgentStatistics


#Region "Multiple in"

#Region "1 in"

#Region "sub 1 in, total 3"

#End Region

#Region "sub 1 in, total 30"

    ''' <summary> Statistics (total) of the current week up to now. </summary>
    ''' <returns> Statistics since today's beginning of week. </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        ' Overloads without a range argument pass lower 0 and upper Integer.MaxValue. They build
        ' the same key as the explicit-range overloads called with 0 and Integer.MaxValue, so both
        ' share one cached count. A filter that is left out is passed as Nothing, or as
        ' ConversationType.Undefined for the conversation type, and goes into the key unchanged.
        Return UniquePicked(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of the current week up to now. </summary>
    ''' <returns> Statistics since today's beginning of week. </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniquePicked(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of the current week up to now. </summary>
    ''' <returns> Statistics since today's beginning of week. </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary> Statistics (total) of the current week up to now. </summary>
    ''' <returns> Statistics since today's beginning of week. </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType) As Integer
        Return UniquePicked(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of the current week up to now. </summary>
    ''' <returns> Statistics since today's beginning of week. </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of the current week up to now. </summary>
    ''' <returns> Statistics since today's beginning of week. </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of the current week up to now. </summary>
    ''' <returns> Statistics since today's beginning of week. </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary> Statistics (total) of the current week up to now. </summary>
    ''' <returns> Statistics since today's beginning of week. </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniquePicked(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of the current week up to now. </summary>
    ''' <returns> Statistics since today's beginning of week. </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniquePicked(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of the current week up to now. </summary>
    ''' <returns> Statistics since today's beginning of week. </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniquePicked(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary> Statistics (total) of all times. </summary>
    ''' <returns> Statistics since the start of saving statistic data. </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniquePicked(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of all times. </summary>
    ''' <returns> Statistics since the start of saving statistic data. </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniquePicked(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of all times. </summary>
    ''' <returns> Statistics since the start of saving statistic data. </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniquePicked(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
    End Function

    ''' <summary> Statistics (total) of all times. </summary>
    ''' <returns> Statistics since the start of saving statistic data. </returns>
    Public Overloads Function UniquePicked(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language) As Integer
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
    End Function


    ''' <summary> Statistics (total) of all times. </summary>
    ''' <returns> Statistics since the start of saving statistic data. </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent) As Integer
        ' This builds the seven values (Nothing, agent, ConversationType.Undefined, Nothing,
        ' Nothing, 0, Integer.MaxValue). UniquePicked(agent, 0, Integer.MaxValue) builds exactly
        ' the same values, so the first of the two calls fills the cache entry that the other then
        ' reads.
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of all times. </summary>
    ''' <returns> Statistics since the start of saving statistic data. </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType) As Integer
        ' A ConversationType argument resolves to this overload and an Integer argument resolves
        ' to UniquePicked(upper). Under Option Strict an Integer does not narrow to the enum, so
        ' passing an Integer variable never selects this overload.
        Return UniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
    End Function


    ''' <summary> Statistics (total) of all times. </summary>
    ''' <returns> Statistics since the start of saving statistic data. </returns>
    Public Overloads Function UniquePicked(skill As GeneralDefinitions.Struct_Skill) As Integer
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
    End Function
    ''' <summary> Statistics (total) of all times. </summary>
    ''' <returns> Statistics since the start of saving statistic data. </returns>
    Public Overloads Function UniquePicked(language As GeneralDefinitions.Struct_Language) As Integer
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
    End Function

#End Region

#Region "sub 1 in, total 30"

    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(upper As Integer) As Integer
        ' Overloads that take only upper fix lower at 0. For example, UniquePicked(10) builds the
        ' key with lower 0 and upper 10, the same key as UniquePicked(0, 10), so the two share one
        ' cached count.
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns>  Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, conversationType, skill, language, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
	''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
	''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
	Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, conversationType, skill, language, 0, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, upper As Integer) As Integer
        ' A ConversationType in first place picks this overload. An Integer there picks
        ' UniquePicked(lower, upper) instead, and that value is then read as the lower bound
        ' rather than as a filter.
        Return UniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(skill As GeneralDefinitions.Struct_Skill, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics (+1 entry) stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (+1 entry) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(language As GeneralDefinitions.Struct_Language, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
    End Function

#End Region

#End Region

#Region "2 in"

#Region "sub 2 in, total 5"

    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(lower As Integer, upper As Integer) As Integer
        ' Every distinct pair of bounds is cached separately. UniquePicked(0, 10) and
        ' UniquePicked(1, 10) compute and store two entries even when they return the same count.
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, agent, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, conversationType, skill, language, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function


    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
	''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
	''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
	Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, conversationType, skill, language, lower, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
    End Function

    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(agent As GeneralDefinitions.Struct_Agent, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(skill As GeneralDefinitions.Struct_Skill, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
    End Function
    ''' <summary> Only the last 2 weeks statistics stay in memory, older statistics must be read from the database (on demand). </summary>
    ''' <returns> Statistics only (2 weeks) in the current memory (2 weeks). </returns>
    Public Overloads Function UniquePicked(language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
        Return UniquePicked(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
    End Function

#End Region

#End Region


#Region "All 6 in"
#Region "sub all 6 in, total 1"
    ''' <summary>
    ''' Every overload in this file ends here with all seven values filled in. The first call with a
    ''' given combination computes the count. Every later call with an equal key returns the stored
    ''' number without recomputing it. Each distinct combination, including each distinct lower and
    ''' upper pair, adds one entry to UniquePickedResults, and this method never removes one. Inside
    ''' this method ConversationType names the parameter, not the enum type.
    ''' </summary>
    Public Overloads Function UniquePicked(timeStamp As TimeStamp, agent As GeneralDefinitions.Struct_Agent, ConversationType As ConversationType, skill As GeneralDefinitions.Struct_Skill, language As GeneralDefinitions.Struct_Language, lower As Integer, upper As Integer) As Integer
		' No check orders lower and upper. A pair with lower above upper goes into the key as
		' given and is cached like any other.
		' The key holds all seven values in this order. A cache hit depends on the key type
		' treating keys built from equal values as equal. Without that, every call misses and adds
		' another entry.
		Dim key = New RealtimeAgentConversationStatisticsKey(timeStamp, agent, ConversationType, skill, language, lower, upper)
		Dim resultData As Integer
		 ' Between this check and AddOrUpdate another thread may compute and store the same key.
		 ' Both calls then do the full computation, and the later write is the one kept.
		 If Not Me.UniquePickedResults.TryGetValue(key, resultData) Then
			' The same key object serves both as the cache key and as the argument passed to
			' getConversationResultData. The returned sequence is enumerated twice, once by Count
			' and once by Sum. It has to yield the same entries both times for the check and the
			' total to agree.
			Dim conversationResults As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey, RealtimeAgentConversationStatisticsEntry)) = getConversationResultData(key)
			' Count walks the whole sequence unless it exposes a stored count, so a long result is
			' read completely before the sum starts.
			If conversationResults.Count > 0 Then
				' The total is the sum, over all entries, of each entry's UniquePicked count, with
				' no check across entries for repeats. For example, three entries whose counts are
				' 3, 0 and 5 give 8. LINQ's Integer Sum is checked, so a total above
				' Integer.MaxValue throws OverflowException and nothing is cached for the key.
				resultData = conversationResults.Sum(Function(x) x.Value.ConversationHistogram.UniquePicked(lower, upper))
			Else
				' An empty result is stored as 0 like any other result. A combination with no data
				' is therefore answered from the cache on the next call instead of being queried
				' again.
				resultData = 0
			End If
			' AddOrUpdate overwrites any value that a concurrent call stored for the same key in
			' the meantime. The update function ignores the old value and always stores this
			' call's result.
			UniquePickedResults.AddOrUpdate(key, resultData, Function(k, old) resultData)
		End If
		' On a hit this is the cached value, and on a miss it is the value just computed. Either
		' way the same key gives back the same number until the entry is replaced.
		Return resultData
	End Function
#End Region
#End Region

#End Region

End Class
