Imports VellaTo.GeneralDefinitions
Imports ProtoBuf
Imports wellevex.CoreLib


Partial Public Class RealtimeAgentStatistics

#Region "MaxIgnored"

  ''' <summary>
  ''' Every overload in this region forwards to the seven-argument MaxIgnored(timeStamp, agent,
  ''' conversationType, skill, language, lower, upper). The overloads differ only in which of those
  ''' arguments the caller supplies. An omitted agent, skill or language is passed as Nothing, and
  ''' an omitted type is passed as ConversationType.Undefined. The bounds default to 0 and
  ''' Integer.MaxValue.
  ''' </summary>
  Public Function MaxIgnored(timeStamp As TimeStamp) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' With only a time stamp and an agent, type, skill and language are left unset. For example,
  ''' MaxIgnored(ts, a) forwards (ts, a, Undefined, Nothing, Nothing, 0, Integer.MaxValue).
  ''' </summary>
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, skill As Struct_Skill) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, language As Struct_Language) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' From here on, a time stamp is combined with two or more filters. Each unset position still
  ''' receives Nothing or ConversationType.Undefined in its own slot.
  ''' </summary>
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType) As Integer
    Return MaxIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
    Return MaxIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
    Return MaxIgnored(timeStamp, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' Overloads without a time stamp pass Nothing in its place, just as they do for an omitted
  ''' agent, skill or language. The full overload decides what a missing time stamp selects.
  ''' </summary>
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, skill As Struct_Skill) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, language As Struct_Language) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, skill, language, 0, Integer.MaxValue)
  End Function


  ''' <summary>
  ''' This group passes neither a time stamp nor an agent, so the first two forwarded arguments are
  ''' both Nothing.
  ''' </summary>
  Public Function MaxIgnored(conversationType As ConversationType, skill As Struct_Skill) As Integer
    Return MaxIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(conversationType As ConversationType, language As Struct_Language) As Integer
    Return MaxIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxIgnored(Nothing, Nothing, conversationType, skill, language, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(skill As Struct_Skill, language As Struct_Language) As Integer
    Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)
  End Function

  ''' <summary>
  ''' These overloads set exactly one filter, and the other four positions are left unset.
  ''' </summary>
  Public Function MaxIgnored(agent As Struct_Agent) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' A value typed as ConversationType binds to this overload. An Integer value binds to the
  ''' upper-bound overload below, because each takes the overload whose parameter type matches
  ''' exactly.
  ''' </summary>
  Public Function MaxIgnored(conversationType As ConversationType) As Integer
    Return MaxIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(skill As Struct_Skill) As Integer
    Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)
  End Function
  Public Function MaxIgnored(language As Struct_Language) As Integer
    Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)
  End Function
  ''' <summary>
  ''' A single Integer argument is the upper bound, and the lower bound stays 0. For example,
  ''' MaxIgnored(10) forwards (Nothing, Nothing, Undefined, Nothing, Nothing, 0, 10).
  ''' </summary>
  Public Function MaxIgnored(upper As Integer) As Integer
    Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' When a time stamp is followed by one Integer, that Integer is again the upper bound, never the
  ''' lower. For example, MaxIgnored(ts, 10) forwards (ts, Nothing, Undefined, Nothing, Nothing, 0,
  ''' 10).
  ''' </summary>
  Public Function MaxIgnored(timeStamp As TimeStamp, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' This overload and those after it add an upper bound to the filter combinations above, with the
  ''' same argument order and the same unset values.
  ''' </summary>
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  ''' <summary>
  ''' Skill and language are separate parameter types here, so both can be given in one call. Only
  ''' the type filter is left at Undefined.
  ''' </summary>
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, conversationType, Nothing, language, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, skill, language, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, Nothing, language, 0, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' These overloads take an agent and no time stamp, plus an upper bound. The lower bound is fixed
  ''' at 0.
  ''' </summary>
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, skill, language, 0, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, Nothing, language, 0, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, skill, language, 0, upper)
  End Function


  ''' <summary>
  ''' These overloads take neither a time stamp nor an agent, plus an upper bound. Only the filters
  ''' named in the signature are forwarded.
  ''' </summary>
  Public Function MaxIgnored(conversationType As ConversationType, skill As Struct_Skill, upper As Integer) As Integer
    Return MaxIgnored(Nothing, Nothing, conversationType, skill, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(conversationType As ConversationType, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(Nothing, Nothing, conversationType, Nothing, language, 0, upper)
  End Function
  Public Function MaxIgnored(conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(Nothing, Nothing, conversationType, skill, language, 0, upper)
  End Function
  Public Function MaxIgnored(skill As Struct_Skill, language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, skill, language, 0, upper)
  End Function

  ''' <summary>
  ''' A lone bound can only be the upper one. An overload (agent, lower) would have the same
  ''' parameter types as this (agent, upper) and could not be declared beside it. Any new overload
  ''' must likewise not repeat an existing sequence of parameter types.
  ''' </summary>
  Public Function MaxIgnored(agent As Struct_Agent, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(conversationType As ConversationType, upper As Integer) As Integer
    Return MaxIgnored(Nothing, Nothing, conversationType, Nothing, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(skill As Struct_Skill, upper As Integer) As Integer
    Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, skill, Nothing, 0, upper)
  End Function
  Public Function MaxIgnored(language As Struct_Language, upper As Integer) As Integer
    Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, language, 0, upper)
  End Function
  ''' <summary>
  ''' Two Integer arguments are read as lower, then upper. No overload takes only a lower bound. To
  ''' raise just the floor, pass Integer.MaxValue as upper, as in MaxIgnored(5, Integer.MaxValue).
  ''' </summary>
  Public Function MaxIgnored(lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(Nothing, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  ''' <summary>
  ''' A time stamp followed by two Integers forwards both bounds as given. For example,
  ''' MaxIgnored(ts, 2, 8) forwards (ts, Nothing, Undefined, Nothing, Nothing, 2, 8).
  ''' </summary>
  Public Function MaxIgnored(timeStamp As TimeStamp, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, Nothing, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  ''' <summary>
  ''' From here on, both bounds are combined with two or more filters. Every unset filter still
  ''' receives Nothing, or Undefined for the type.
  ''' </summary>
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, conversationType, skill, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, agent, conversationType, Nothing, language, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, skill, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, skill, language, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, conversationType, Nothing, language, lower, upper)
  End Function
  Public Function MaxIgnored(timeStamp As TimeStamp, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(timeStamp, Nothing, ConversationType.Undefined, skill, language, lower, upper)
  End Function
  ''' <summary>
  ''' These overloads take an agent and no time stamp, plus both bounds. The time stamp position is
  ''' forwarded as Nothing.
  ''' </summary>
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, Nothing, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, skill, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, Nothing, language, lower, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, skill As Struct_Skill, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, ConversationType.Undefined, skill, language, lower, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType, skill As Struct_Skill, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, skill, Nothing, lower, upper)
  End Function
  Public Function MaxIgnored(agent As Struct_Agent, conversationType As ConversationType, language As Struct_Language, lower As Integer, upper As Integer) As Integer
    Return MaxIgnored(Nothing, agent, conversationType, Nothing, language, lower, upper)
  End Function
#End Region
End Class
