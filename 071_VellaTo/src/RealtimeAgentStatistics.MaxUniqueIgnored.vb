' Computes the largest and smallest unique-ignored figures over agent conversation statistics.
' Results can be filtered by any mix of time stamp, agent, conversation type, skill and language,
' and limited by a lower and upper integer bound. Each short MaxUniqueIgnored overload fills the
' filters it does not take with Nothing (or ConversationType.Undefined), sets lower to 0 and,
' where absent, upper to Integer.MaxValue, then calls the seven-argument form. That form alone
' does the work: it builds a RealtimeAgentConversationStatisticsKey from all seven values, answers
' from the shared MaxUniqueIgnoredResults cache when it can, and otherwise reads matching entries
' through getConversationResultData, takes the maximum of their histogram figures and stores it
' under the key. The MinUniqueIgnored overloads forward in the same positional order, always over
' the full range 0 to Integer.MaxValue.
Imports System.Collections.Concurrent
Partial Public Class RealtimeAgentStatistics


#Region "MaxUniqueIgnored"

  ''' <summary>
  ''' Language-only query over the whole range, from lower 0 to upper Integer.MaxValue. This is the
  ''' one MaxUniqueIgnored overload here with no bound parameter, so a caller who wants a language
  ''' filter with a smaller upper limit uses the (language, upper) form further down.
  ''' </summary>
  Public Function MaxUniqueIgnored(language As GeneralDefinitions.Struct_Language) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' A lone Integer is read as the upper bound, never as the lower one, and lower is fixed at 0.
  ''' For example, MaxUniqueIgnored(10) reaches the core form with bounds 0 and 10, whereas
  ''' MaxUniqueIgnored(10, 100) resolves to the (lower, upper) overload and passes bounds 10 and
  ''' 100.
  ''' </summary>
  Public Function MaxUniqueIgnored(upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' From here down to the (language, upper) overload, every form takes an upper bound but no lower
  ''' one. Lower is always forwarded as 0, and each filter the signature lacks goes in as Nothing,
  ''' or as ConversationType.Undefined in the third position.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function


  ''' <summary>
  ''' Time stamp and agent fill the first two positions of the core call. The third position
  ''' receives ConversationType.Undefined rather than a concrete type.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function


  ''' <summary>
  ''' The parameter shares its name with the enum type ConversationType. Inside this body that name
  ''' means the argument, which is passed through unchanged in the third position of the core call.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   ConversationType As ConversationType,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType, Nothing, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Skill belongs in the fourth position of the core call, so agent stays Nothing, the type stays
  ''' Undefined and language stays Nothing.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function


  ''' <summary>
  ''' Language always goes in the fifth position. Here it is the only filter besides the time stamp.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   language As GeneralDefinitions.Struct_Language,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   ConversationType As ConversationType,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, agent, ConversationType, Nothing, Nothing, 0, upper)
  End Function


  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  ''' <summary>
  ''' Four-filter form without a conversation type. Timestamp, agent, skill and language map to
  ''' positions one, two, four and five, and position three gets Undefined.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   language As GeneralDefinitions.Struct_Language,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function


  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   language As GeneralDefinitions.Struct_Language,
                                   upper As Integer) As Integer

    Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Keeps every filter except language, which is passed as Nothing in the fifth position.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   ConversationType As ConversationType,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   upper As Integer) As Integer

    Return MaxUniqueIgnored(timeStamp, agent, ConversationType, skill, Nothing, 0, upper)
  End Function


  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   ConversationType As ConversationType,
                                   language As GeneralDefinitions.Struct_Language,
                                   upper As Integer) As Integer

    Return MaxUniqueIgnored(timeStamp, agent, ConversationType, Nothing, language, 0, upper)
  End Function


  ''' <summary>
  ''' Time stamp, conversation type and skill, with agent left as Nothing. Dropping the agent
  ''' changes the key inputs, so this call and its agent-bearing sibling are cached under different
  ''' keys.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   ConversationType As ConversationType,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType, skill, Nothing, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   ConversationType As ConversationType,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   language As GeneralDefinitions.Struct_Language,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType, skill, language, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   ConversationType As ConversationType,
                                   language As GeneralDefinitions.Struct_Language,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Time stamp with both skill and language, and with agent and type unset. This is the last
  ''' time-stamped form with only an upper bound.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   language As GeneralDefinitions.Struct_Language,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Overloads that begin with an agent carry no time stamp, and position one is passed as Nothing.
  ''' A call with the same filters but with a time stamp therefore builds a different key and is
  ''' computed and cached separately.
  ''' </summary>
  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   conversationType As ConversationType,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   language As GeneralDefinitions.Struct_Language,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Agent, skill and language, with no time stamp and ConversationType.Undefined.
  ''' </summary>
  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   language As GeneralDefinitions.Struct_Language,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   conversationType As ConversationType,
                                        skill As GeneralDefinitions.Struct_Skill,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, conversationType, skill, Nothing, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   conversationType As ConversationType,
                                        language As GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, conversationType, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' The fullest form without a time stamp: four filters plus the upper bound, with lower 0.
  ''' </summary>
  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   conversationType As ConversationType,
                                        skill As GeneralDefinitions.Struct_Skill,
                                        language As GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, conversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Forms led by conversation type, skill or language pass Nothing for both time stamp and agent.
  ''' </summary>
  Public Function MaxUniqueIgnored(ConversationType As ConversationType,
                                        skill As GeneralDefinitions.Struct_Skill,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType, skill, Nothing, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(ConversationType As ConversationType,
                                        language As GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType, Nothing, language, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(ConversationType As ConversationType,
                                        skill As GeneralDefinitions.Struct_Skill,
                                        language As GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' Skill and language only. Positions one to three hold Nothing, Nothing and Undefined.
  ''' </summary>
  Public Function MaxUniqueIgnored(skill As GeneralDefinitions.Struct_Skill,
                                        language As GeneralDefinitions.Struct_Language,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' The (agent, upper), (ConversationType, upper), (skill, upper) and (language, upper) overloads
  ''' differ only in the type of their first parameter, so the compiler chooses by that type. A bare
  ''' Nothing as the first argument can fit several of them, and the two-integer (lower, upper) form
  ''' as well.
  ''' </summary>
  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(ConversationType As ConversationType,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType, Nothing, Nothing, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(skill As GeneralDefinitions.Struct_Skill,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function

  Public Function MaxUniqueIgnored(language As GeneralDefinitions.Struct_Language,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function

  ''' <summary>
  ''' Start of the forms that take both bounds. This one takes no filter, so all five filter
  ''' positions get their default values and only the range is set by the caller.
  ''' </summary>
  Public Function MaxUniqueIgnored(lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' From here to the end of the region, the caller's lower bound is forwarded instead of 0;
  ''' otherwise each form mirrors its upper-only twin above. MaxUniqueIgnored(ts, 0, 50) and
  ''' MaxUniqueIgnored(ts, 50) reach the core form with identical arguments, while
  ''' MaxUniqueIgnored(ts, 5, 50) builds a different key and is computed on its own.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function


  ''' <summary>
  ''' Time stamp and agent with an explicit range. Position three gets ConversationType.Undefined,
  ''' and positions four and five get Nothing.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function


  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   ConversationType As ConversationType,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function


  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   language As GeneralDefinitions.Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function


  ''' <summary>
  ''' Agent and conversation type with both bounds. Skill and language stay Nothing.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   ConversationType As ConversationType,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, agent, ConversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function


  ''' <summary>
  ''' Four filters and both bounds, with no conversation type. Position three receives Undefined.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   language As GeneralDefinitions.Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Integer

    Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   language As GeneralDefinitions.Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function


  ''' <summary>
  ''' Here the parameter is spelled conversationType in lower case. It is still passed in the third
  ''' position, with language Nothing in the fifth.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   conversationType As ConversationType,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Integer

    Return MaxUniqueIgnored(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   ConversationType As ConversationType,
                                   language As GeneralDefinitions.Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, agent, ConversationType, Nothing, language, lower, upper)
  End Function


  ''' <summary>
  ''' Time stamp, type and skill with both bounds, and with agent and language unset.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   ConversationType As ConversationType,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   ConversationType As ConversationType,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   language As GeneralDefinitions.Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType, skill, language, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   ConversationType As ConversationType,
                                   language As GeneralDefinitions.Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Time stamp, skill and language with both bounds. This is the last time-stamped forwarding form
  ''' in this region.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   language As GeneralDefinitions.Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Agent-first forms with both bounds begin here. The time stamp is always passed as Nothing in
  ''' position one.
  ''' </summary>
  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   conversationType As ConversationType,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   language As GeneralDefinitions.Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Agent, skill and language with an explicit range. Type stays Undefined.
  ''' </summary>
  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   language As GeneralDefinitions.Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   conversationType As ConversationType,
                                        skill As GeneralDefinitions.Struct_Skill,
                                        lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   conversationType As ConversationType,
                                        language As GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, conversationType, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' The fullest form without a time stamp. Every filter except the time stamp is set, along with
  ''' both bounds.
  ''' </summary>
  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                   conversationType As ConversationType,
                                        skill As GeneralDefinitions.Struct_Skill,
                                        language As GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Forms led by conversation type, skill or language pass Nothing for both time stamp and agent,
  ''' and forward the caller's lower and upper unchanged.
  ''' </summary>
  Public Function MaxUniqueIgnored(conversationType As ConversationType,
                                        skill As GeneralDefinitions.Struct_Skill,
                                        lower As Integer,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, conversationType, skill, Nothing, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(conversationType As ConversationType,
                                        language As GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, conversationType, Nothing, language, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(conversationType As ConversationType,
                                        skill As GeneralDefinitions.Struct_Skill,
                                        language As GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, conversationType, skill, language, lower, upper)
  End Function

  ''' <summary>
  ''' Skill and language with both bounds. Positions one to three are Nothing, Nothing and
  ''' Undefined.
  ''' </summary>
  Public Function MaxUniqueIgnored(skill As GeneralDefinitions.Struct_Skill,
                                        language As GeneralDefinitions.Struct_Language,
                                        lower As Integer,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(agent As GeneralDefinitions.Struct_Agent,
                                        lower As Integer,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(conversationType As ConversationType,
                                        lower As Integer,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function

  Public Function MaxUniqueIgnored(skill As GeneralDefinitions.Struct_Skill,
                                        lower As Integer,
                                        upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function

  ''' <summary>
  ''' Language with both bounds. For example, (lang, 2, 9) reaches the core form as (Nothing,
  ''' Nothing, Undefined, Nothing, lang, 2, 9).
  ''' </summary>
  Public Function MaxUniqueIgnored(language As GeneralDefinitions.Struct_Language,
                                   lower As Integer,
                                   upper As Integer) As Integer
    Return MaxUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function

  ''' <summary>
  ''' Core of every MaxUniqueIgnored overload. It returns the largest MaxUniqueIgnored(lower, upper)
  ''' reported by any matching entry's ConversationHistogram, or 0 when nothing matches, and caches
  ''' that number under a key made of all seven inputs. The same lower and upper go both into the
  ''' key and into each histogram call, so the bounds decide both which cache slot is used and what
  ''' each histogram reports.
  ''' </summary>
  Public Function MaxUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   ConversationType As ConversationType,
                                                   skill As GeneralDefinitions.Struct_Skill,
                                                   language As GeneralDefinitions.Struct_Language,
                                                   lower As Integer,
                                                   upper As Integer) As Integer

    ' All seven values, bounds included, form the key. The same filters with a different range are
    ' therefore looked up and stored separately, and the same key is what
    ' getConversationResultData receives to select entries.
    Dim conversationKey As New RealtimeAgentConversationStatisticsKey(timeStamp,
                                                                      agent,
                                                                      ConversationType,
                                                                      skill,
                                                                      language,
                                                                      lower,
                                                                      upper)

    ' Holds either the value found by TryGetValue or the freshly computed one. Both paths end at
    ' the single Return below.
    Dim result As Integer
    ' Assigned only on a cache miss; a hit reads no entry data at all.
    Dim conversationData As IEnumerable(Of KeyValuePair(Of RealtimeAgentConversationStatisticsKey,
                                                          RealtimeAgentConversationStatisticsEntry))
    ' On a hit, the stored number is returned without consulting entry data. A value stored for a
    ' key is served until something replaces or removes it in MaxUniqueIgnoredResults.
    If Not MaxUniqueIgnoredResults.TryGetValue(conversationKey, result) Then
      ' not calculated so far 
      conversationData = getConversationResultData(conversationKey)

      ' Enumerable.Max throws InvalidOperationException on an empty sequence, so the empty case is
      ' settled first. Count on an IEnumerable may walk the whole sequence, and Max then walks it
      ' again.
      If conversationData.Count > 0 Then
        ' Each entry's histogram reports its own figure within the same bounds, and the largest
        ' one wins. For example, three matching entries whose histograms return 3, 7 and 5 give a
        ' result of 7; a single entry returning 4 gives 4.
        result = conversationData.Max(Function(x) x.Value.ConversationHistogram.MaxUniqueIgnored(lower, upper))
      Else
        ' With no matching entries the result is 0. That 0 is cached like any other value, so
        ' later calls with this key also return 0 without another lookup.
        result = 0
      End If

      ' The update function ignores the old value and returns the new result, so if another caller
      ' stored this key in the meantime, the value computed here overwrites it. Two overlapping
      ' misses on one key both compute, and the number written last remains.
      MaxUniqueIgnoredResults.AddOrUpdate(conversationKey,
                                          result,
                                          Function(key, oldValue) result)
    End If
    Return result
  End Function

#End Region

#Region "MinUniqueIgnored"

  ''' <summary>
  ''' MinUniqueIgnored overloads take no bounds. Each passes lower 0 and upper Integer.MaxValue in
  ''' positions six and seven, and this parameterless form also leaves every filter at its default.
  ''' </summary>
  Public Function MinUniqueIgnored() As Integer
    Return MinUniqueIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp only. Positions two to five receive Nothing, Undefined, Nothing and Nothing.
  ''' </summary>
  Public Function MinUniqueIgnored(timeStamp As TimeStamp) As Integer
    Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function


  Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent) As Integer
    Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function


  ''' <summary>
  ''' Same naming as the Max forms: the parameter ConversationType means the argument here and goes
  ''' to position three.
  ''' </summary>
  Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                   ConversationType As ConversationType) As Integer
    Return MinUniqueIgnored(timeStamp, Nothing, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function

  Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                   skill As GeneralDefinitions.Struct_Skill) As Integer
    Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function


  ''' <summary>
  ''' Time stamp and language, with language in position five and skill left Nothing in position
  ''' four.
  ''' </summary>
  Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                   language As GeneralDefinitions.Struct_Language) As Integer
    Return MinUniqueIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   ConversationType As ConversationType) As Integer
    Return MinUniqueIgnored(timeStamp, agent, ConversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function


  ''' <summary>
  ''' Time stamp, agent and skill. Type stays Undefined and language stays Nothing.
  ''' </summary>
  Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   skill As GeneralDefinitions.Struct_Skill) As Integer
    Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp, agent, skill and language over the full range. Only the conversation type is left
  ''' unset.
  ''' </summary>
  Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   skill As GeneralDefinitions.Struct_Skill,
                                   language As GeneralDefinitions.Struct_Language) As Integer
    Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function


  ''' <summary>
  ''' Time stamp, agent and language. Skill is Nothing in position four.
  ''' </summary>
  Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   language As GeneralDefinitions.Struct_Language) As Integer

    Return MinUniqueIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Time stamp, agent, conversation type and skill, with language left Nothing and the full range
  ''' 0 to Integer.MaxValue.
  ''' </summary>
  Public Function MinUniqueIgnored(timeStamp As TimeStamp,
                                   agent As GeneralDefinitions.Struct_Agent,
                                   ConversationType As ConversationType,
                                   skill As GeneralDefinitions.Struct_Skill) As Integer

    Return MinUniqueIgnored(timeStamp, agent, ConversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function


#End Region


End Class
